' Drives the table-service order screen frmVendita end to end against the database, acting as a
' user would through its buttons and the dialogs that follow. Postazione, Articolo,
' TastieraEStampante and TastieraConImmagine first delete and then insert fixed-id rows, so each
' run starts from the same data. Vendita builds the screen on the workstation's root place, and
' tests select tables on its map and click its buttons. Dialogs opened by a click are answered by
' timers registered beforehand with WhenShown, which share the oDrivers list until StopDrivers
' stops them. Results are read back from OCCUPAZIONE and VENDITE.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiGestionePosti
Imports Stato = ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione

''' <summary>
''' 013's table service (MODALITA_AVVIO ORDINI): the order screen frmVendita over a room of this test's
''' own workstation: a table locked and unlocked, and occupied with an order sent to the order printer, through the screen's buttons.
''' </summary>
<Collection("WinForms")>
Public Class TillTablesTests

    ''' <summary>
    ''' Ids of the workstation, room, table type and tables T1 and T2. The SQL in Postazione writes
    ''' these numbers as literals, so changing a constant means changing the matching literals too.
    ''' </summary>
    Friend Const ID_PC As Long = 9131, ID_SALA As Long = 9132, ID_TIPO As Long = 9133, ID_T1 As Long = 9134, ID_T2 As Long = 9135

    ''' <summary>This test's workstation in ORDINI mode starting at its room with two tables of 4.</summary>
    Friend Shared Function Postazione(oConn As IConnection) As ClassiInterfaccia.ClientPC
        ' The deletes run before the inserts, so a rerun or an earlier failed run never meets
        ' duplicate rows. Rows that point at the tables and the workstation are deleted before the
        ' tables and the workstation themselves. The final "commit" is sent as a statement like
        ' the others.
        For Each cSql In {"delete from OCCUPAZIONE where IDUBICAZIONE in (9134, 9135)",
                          "delete from UBICAZIONE where IDUBICAZIONE between 9132 and 9135",
                          "delete from TIPO_UBICAZIONE where IDTIPO_UBICAZIONE = 9133",
                          "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = 9131",
                          "delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = 9131",
                          "delete from POSTAZIONI where IDPOSTAZIONE = 9131",
                          "insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID, TIPO, IDZONA) values (9131, 'Sala 013', 'TILL013TAVOLI', 0, 0)",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9131, 'MODALITA_AVVIO', 'ORDINI')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9131, 'UBICAZIONE_AVVIO', '9132')",
                          "insert into TIPO_UBICAZIONE (IDTIPO_UBICAZIONE, DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values (9133, 'TAVOLO 013', 0, 4, 'Tahoma', 10, 1, 0, 0, -16777216, 80, 60)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (9132, 0, 0, 1, 0, 'SALA 013', 1, 0, 1, 0, 0, 0, 0, -1)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (9134, 9132, 9133, 0, 4, 'T1', 1, 0, 1, 10, 20, 0, 0, 0)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (9135, 9132, 9133, 0, 4, 'T2', 1, 0, 2, 10, 120, 0, 0, 0)",
                          "commit"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' The workstation object is built only after the rows above are committed.
        Dim oPc As New ClassiInterfaccia.ClientPC(oConn, ID_PC)
        Return oPc
    End Function

    ''' <summary>The order screen as the start opens it in ORDINI mode (mdlMainBox.Main), on its root place.</summary>
    Friend Shared Function Vendita(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC) As EvBox.frmVendita
        ' Sets the module's shared connection, so code that reads MdlMainBox.oConnection uses this
        ' test's connection.
        EvBox.MdlMainBox.oConnection = oConn
        Dim oVendita As New EvBox.frmVendita(oConn, oPc, New EvBox.clsOperatoreBox(1, oConn))
        ' Calls the non-public shared GetUbicazioneInVenditaRoot by reflection. If it is renamed,
        ' GetMethod returns Nothing and the Invoke call throws NullReferenceException.
        Dim oRoot = GetType(EvBox.MdlMainBox).GetMethod("GetUbicazioneInVenditaRoot", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {oPc})
        oVendita.VenditaUbicazioni.UbicazioneRoot = CType(oRoot, clsUbicazioneInVendita)
        Return oVendita
    End Function

    ''' <summary>
    ''' Returns the map button of the table with id nId. First throws when no button has that id,
    ''' and Cast throws when an item is not a clsButtonVenditaUbicazione.
    ''' </summary>
    Friend Shared Function Tavolo(oVendita As EvBox.frmVendita, nId As Long) As clsButtonVenditaUbicazione
        Return oVendita.VenditaUbicazioni.Ubicazioni.Cast(Of clsButtonVenditaUbicazione).First(Function(b) b.UbicazioneInvendita.IdUbicazione = nId)
    End Function

    ''' <summary>
    ''' Looks up a clsBoxButton by control name through Find, starting at oForm.
    ''' </summary>
    Friend Shared Function Btn(oForm As Control, cName As String) As ClassiInterfaccia.clsBoxButton
        Return Find(Of ClassiInterfaccia.clsBoxButton)(oForm, Function(b) b.Name = cName)
    End Function

    ''' <summary>
    ''' Timers started by WhenShown. The list is shared by every test in the class, so each test
    ''' must end with StopDrivers, or its drivers go on acting on later tests' windows.
    ''' </summary>
    Private Shared oDrivers As New List(Of Timer)

    ''' <summary>Drives each window of type F once it shows (given ready, once ready tells it has done its Shown work),
    ''' as the user would; StopDrivers ends them.</summary>
    Friend Shared Sub WhenShown(Of F As Form)(act As Action(Of F), Optional ready As Func(Of F, Boolean) = Nothing)
        ' Remembers the forms already driven, so act runs once per form instance even though the
        ' timer keeps ticking while that form stays open.
        Dim oDone As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside a modal dialog's own loop or DoEvents. That is how it can reach a dialog opened
        ' from a blocking PerformClick.
        Dim tmr As New Timer With {.Interval = 150}
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a snapshot before act runs, because act may open
                                 ' or close forms and change the set being enumerated.
                                 For Each oForm In Ui012.OpenFormsNow().OfType(Of F).Where(Function(x) x.Visible AndAlso Not oDone.Contains(x) AndAlso (ready Is Nothing OrElse ready(x))).ToList
                                     oDone.Add(oForm)
                                     act(oForm)
                                 Next
                             End Sub
        oDrivers.Add(tmr)
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Stops and forgets every timer from WhenShown.
    ''' </summary>
    Friend Shared Sub StopDrivers()
        For Each tmr In oDrivers
            tmr.Stop()
        Next
        oDrivers.Clear()
    End Sub

    ''' <summary>This class's own article 9136 (category 9137), sold at 2.50 under price list type 0.</summary>
    Friend Shared Sub Articolo(oConn As IConnection)
        ' Deletes dependent rows first, then inserts category 9137, article 9136, a price-list row
        ' 9138 for type 0 in EUR, and price 9139 of 2.50 (2.05 + 0.45).
        For Each cSql In {"delete from LISTINO where IDLISTINO = 9138", "delete from LISTINI_ARTICOLI where IDARTICOLO = 9136",
                          "delete from ARTICOLI where IDARTICOLO = 9136", "delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9137",
                          "insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9137, 'CUCINA 013', 0, 0, 0)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9136, 'PIZZA 013', 'PIZZA 013', 'PZ013', 1, 0, 9137, 0, 0, 0, 0, 0, 0)",
                          "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9138, 9136, 0, 0, 0, 'EUR')",
                          "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9139, 9138, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                          "commit"}
            oConn.ExecuteNonQuery(cSql)
        Next
    End Sub

    ''' <summary>A keyboard of the order screen and the workstation's order printer (document type 16), DEMO NON FISCALE.</summary>
    Friend Shared Function TastieraEStampante(oConn As IConnection) As Long
        ' Makes sure article 9136 exists before the keyboard that orders it.
        Articolo(oConn)
        ' The keyboard is inserted only when none has this description. When there are several,
        ' the last statement returns the highest IDTASTIERA.
        If Db009.Scalar(oConn, "select count(*) from TASTIERE where DESCR = 'Tastiera ordini 013'") = 0 Then
            oConn.ExecuteNonQuery("insert into TASTIERE (DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE) values ('Tastiera ordini 013', 0, 0, 0, 0)")
        End If
        Dim oPrinter As New Printers.mdlPrintDef.clsPrinter("Ordini 013", Printers.mdlPrintDef.TipoStampante.NonFiscaleRete, "DEMO NON FISCALE", "", oConn)
        ' SaveStampante must succeed to give the printer the IdPrint used below.
        Assert.True(oPrinter.SaveStampante())
        ' Replaces the workstation's printer rows, so document type 16 points only at the printer
        ' just saved.
        oConn.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = 9131")
        oConn.ExecuteNonQuery("insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT) values (9131, 16, :pID)", New clsParameters(":pID", oPrinter.IdPrint), False)
        oConn.ExecuteNonQuery("commit")
        Return CLng(Db009.Scalar(oConn, "select max(IDTASTIERA) from TASTIERE where DESCR = 'Tastiera ordini 013'"))
    End Function

    ''' <summary>On the till with the table keyboard, occupy table T1 for 2 covers; lHandlers sets what answers the
    ''' screens that follow the covers.</summary>
    Private Shared Sub OccupaT1(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC, lHandlers As Action)
        ' The keyboard and printer are set up before the screen opens, so the screen is given the
        ' keyboard id before it is shown.
        Dim nIdTastiera = TastieraEStampante(oConn)
        Using oVendita = Vendita(oConn, oPc)
            oVendita.IdTastiera = nIdTastiera
            oVendita.Show()
            ' Lets the freshly shown screen process its pending messages before the test selects a
            ' table.
            Application.DoEvents()
            ' AnswerBoxes returns a timer that answers message boxes with OK. It is stopped in the
            ' Finally block together with the drivers.
            Dim tmrBoxes = AnswerBoxes(DialogResult.OK)
            Try
                ' The covers dialog gets 2 covers and OK. This is registered before the click,
                ' because the click does not return until its whole flow ends.
                WhenShown(Of EvBox.frmCoperti)(Sub(f)
                                                   f.NumeroCoperti = 2
                                                   Btn(f, "btnOK").PerformClick()
                                               End Sub)
                ' The caller's drivers for the screens after the covers are added here, before the
                ' click that opens them.
                lHandlers()
                Tavolo(oVendita, ID_T1).Selected = True
                ' Everything from the covers to the order runs inside this click. Once it returns,
                ' the Finally block stops every driver.
                Btn(oVendita, "btnOccupa").PerformClick()
            Finally
                tmrBoxes.Stop()
                StopDrivers()
            End Try
            oVendita.Close()
        End Using
    End Sub

    ''' <summary>On the order screen: occupy table T1 for 2 covers, order the article, send it (its state button) and
    ''' confirm. Returns the order (OCCUPAZIONE.IDPRENOTA of T1); lPrinted tells whether the order printer printed.</summary>
    Friend Shared Function OrdinaSulTavolo(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC, ByRef lPrinted As Boolean) As Object
        ' A local is used because VB does not allow a ByRef parameter such as lPrinted inside a
        ' lambda. Its value is copied out once OccupaT1 returns.
        Dim lDone As Boolean = False
        OccupaT1(oConn, oPc, Sub()
                             WhenShown(Of EvBox.frmOrdine)(Sub(f)
                                                               ' Calls the order form's CaptureArticoloClicked by
                                                               ' name with article 9136, adding a line as the
                                                               ' article key would.
                                                               Invoke(f, "CaptureArticoloClicked", New ClassiArticolo.ClassiArticoli.clsArticolo(9136, oConn))
                                                               ' Clicks the state button of the order line, which
                                                               ' sends it. Then btnSAVE saves the order.
                                                               Btn(Find(Of EvBox.usrRigaOrdine)(f), "btnStato").PerformClick()
                                                               Btn(f, "btnSAVE").PerformClick()
                                                           End Sub)
                             ' The demo printer's window showing means the printer was reached.
                             ' Setting DialogResult on a modal form closes it.
                             WhenShown(Of Printers.frmDemoPrinter)(Sub(f)
                                                                       lDone = True
                                                                       f.DialogResult = DialogResult.OK
                                                                   End Sub)
                             End Sub)
        lPrinted = lDone
        ' Returns IDPRENOTA of T1's occupation in state 300, the value the tests treat as the
        ' order id.
        Return Db009.Scalar(oConn, "select IDPRENOTA from OCCUPAZIONE where IDUBICAZIONE = 9134 and IDSTATO = 300")
    End Function

    <Fact>
    Public Sub OccupyATableAndSendAnOrder()
        ' Postazione resets the workstation and tables before the order is placed.
        Dim oConn = Db009.OpenChecked()
        Dim lPrinted As Boolean = False
        Dim nIdDoc = OrdinaSulTavolo(oConn, Postazione(oConn), lPrinted)
        Assert.NotNull(nIdDoc)
        ' Compares with the Decimal 1D, so this passes only when the count comes back as a Decimal
        ' with value 1, meaning exactly one line of 9136 in that document.
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from VENDITE where IDDOC = :pID and IDARTICOLO = 9136", New clsParameters(":pID", nIdDoc)))
        Assert.True(lPrinted)
    End Sub

    ''' <summary>On a new table order, the keypad's key of article 9136, which has no variants: the line it adds is selected
    ''' on the keypad's receipt and the variants area stays disabled.</summary>
    <Fact>
    Public Sub AnArticleWithoutVariantsLeavesTheVariantsAreaDisabled()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        ' Stays Nothing if the keypad driver never ran. Comparing with False therefore tells "not
        ' shown" apart from "enabled".
        Dim lEnabled As Boolean? = Nothing
        OccupaT1(oConn, oPc, Sub()
                             WhenShown(Of EvBox.frmTastieraOrdine)(Sub(f)
                                                                       ' Runs the keypad's OnActivated by name before its
                                                                       ' controls are read.
                                                                       Invoke(f, "OnActivated", EventArgs.Empty)
                                                                       Dim u = Till013.TillCtl(f, "UsrTastieraORDINE")
                                                                       Invoke(u, "CaptureArticoloPressed", New ClassiArticolo.ClassiArticoli.clsArticolo(9136, oConn), Nothing)
                                                                       ' The variants title button is read before btnOK
                                                                       ' closes the keypad.
                                                                       lEnabled = Btn(Till013.TillCtl(u, "usrVarianti"), "btnTitleVarianti").Enabled
                                                                       Btn(u, "btnOK").PerformClick()
                                                                   End Sub)
                             WhenShown(Of EvBox.frmOrdine)(Sub(f)
                                                               ' Back on the order form, btnAdd and then btnExit
                                                               ' leave the order without saving it.
                                                               Btn(f, "btnAdd").PerformClick()
                                                               Btn(f, "btnExit").PerformClick()
                                                           End Sub)
                             End Sub)
        Assert.Equal(New Boolean?(False), lEnabled)
    End Sub

    ''' <summary>The table occupied with an order is listed under Occupati, the free one is not.</summary>
    <Fact>
    Public Sub AnOccupiedTableShowsUnderOccupati()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        ' A literal False passed to the ByRef parameter goes through a temporary, so the printed
        ' flag is simply discarded.
        Assert.NotNull(OrdinaSulTavolo(oConn, oPc, False))
        Using oVendita = Vendita(oConn, oPc)
            oVendita.Show()
            Application.DoEvents()
            ' The Occupati filter reloads the map's buttons. The assertion then needs exactly one
            ' button, T1; T2, still free, must be absent.
            Btn(oVendita, "btnTavoliOCC").PerformClick()
            Assert.Equal({ID_T1}, oVendita.VenditaUbicazioni.Ubicazioni.Cast(Of clsButtonVenditaUbicazione).Select(Function(b) b.UbicazioneInvendita.IdUbicazione))
            oVendita.Close()
        End Using
    End Sub

    ''' <summary>With the bill request on (ORDINE_CONTO_RICHIESTA), CONTO on the table's order asks for the bill
    ''' (RichiestaConto); the map then still offers ORDINA on that table.</summary>
    <Fact>
    Public Sub ATableWhoseBillIsRequestedCanStillOrder()
        Dim oConn = Db009.OpenChecked()
        ' The property is deleted and then inserted, so the test holds only its own value. The
        ' outer Finally removes it again, even when an assertion fails.
        oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'ORDINE_CONTO_RICHIESTA'")
        oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('ORDINE_CONTO_RICHIESTA', 'ABILITATO')")
        oConn.ExecuteNonQuery("commit")
        Try
            Dim oPc = Postazione(oConn)
            ' The table must first hold an order, so the second pass on the same table shows the
            ' order screen with btnConto.
            Assert.NotNull(OrdinaSulTavolo(oConn, oPc, False))
            Using oVendita = Vendita(oConn, oPc)
                oVendita.IdTastiera = TastieraEStampante(oConn)
                oVendita.Show()
                Application.DoEvents()
                ' Registered before the click, because the click blocks while frmOrdine is open.
                WhenShown(Of EvBox.frmOrdine)(Sub(f) Btn(f, "btnConto").PerformClick())
                Tavolo(oVendita, ID_T1).Selected = True
                Btn(oVendita, "btnOccupa").PerformClick()
                ' Stops the CONTO driver at once, so it cannot act on any order form opened later
                ' in this test.
                StopDrivers()
                ' The enum value is converted to Decimal so that it matches the Decimal read from
                ' IDSTATO.
                Assert.Equal(CDec(Stato.RichiestaConto), Db009.Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDUBICAZIONE = 9134"))
                ' T1 is selected again and the messages are pumped, so the button row reflects the
                ' new state before it is checked.
                Tavolo(oVendita, ID_T1).Selected = True
                Application.DoEvents()
                Assert.True(Btn(oVendita, "btnOccupa").Visible)
                Assert.Equal("ORDINA", Btn(oVendita, "btnOccupa").Text)
                oVendita.Close()
            End Using
        Finally
            StopDrivers()
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'ORDINE_CONTO_RICHIESTA'")
            oConn.ExecuteNonQuery("commit")
        End Try
    End Sub

    <Fact>
    Public Sub LockUnlockATable()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Using oVendita = Vendita(oConn, oPc)
            oVendita.Show()
            Application.DoEvents()
            ' T1 must be selected and the messages pumped before btnLOCK is shown for it.
            Dim oT1 = Tavolo(oVendita, ID_T1)
            oT1.Selected = True
            Application.DoEvents()
            Dim btnLock = Btn(oVendita, "btnLOCK")
            Assert.True(btnLock.Visible)
            btnLock.PerformClick()
            ' Locking writes an OCCUPAZIONE row for T1 with the Bloccato state.
            Assert.Equal(CDec(Stato.Bloccato), Db009.Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDUBICAZIONE = 9134"))
            ' T1's button is looked up again by id instead of reusing oT1, so the test works on
            ' the button the map shows now.
            oT1 = Tavolo(oVendita, ID_T1)
            oT1.Selected = True
            Application.DoEvents()
            Btn(oVendita, "btnUNLOCK").PerformClick()
            ' After unlock, no IDSTATO is read back for T1.
            Assert.Null(Db009.Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDUBICAZIONE = 9134"))
            oVendita.Close()
        End Using
    End Sub

    ''' <summary>With a cover article (FASCE_TIPO_LISTINO_ORDINI), an order of 3 covers on tables T1 and T2 saved from the
    ''' order screen occupies 3 seats (2 + 1), not one per table per pass (2 + 2).</summary>
    <Fact>
    Public Sub ThreeCoversOnTwoTablesOccupyThreeSeats()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdTastiera = TastieraEStampante(oConn)
        oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FASCE_TIPO_LISTINO_ORDINI'")
        ' COPERTO=9136 makes article 9136 the cover article, with price type 0, EUR and VAT id 1.
        ' This is the same article and price that Articolo sets up.
        oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FASCE_TIPO_LISTINO_ORDINI', 'INIZIO=01-01-2000 00.00#FINE=23.59#TIPOLISTINO=0#VALUTA=EUR#IVA=1#COPERTO=9136')")
        oConn.ExecuteNonQuery("commit")
        Try
            Using oVendita = Vendita(oConn, oPc)
                oVendita.IdTastiera = nIdTastiera
                oVendita.Show()
                Application.DoEvents()
                Dim tmrBoxes = AnswerBoxes(DialogResult.OK)
                Try
                    WhenShown(Of EvBox.frmCoperti)(Sub(f)
                                                       ' 3 covers for two tables of capacity 4 each.
                                                       f.NumeroCoperti = 3
                                                       Btn(f, "btnOK").PerformClick()
                                                   End Sub)
                    WhenShown(Of EvBox.frmOrdine)(Sub(f) Btn(f, "btnSAVE").PerformClick())
                    WhenShown(Of Printers.frmDemoPrinter)(Sub(f) f.DialogResult = DialogResult.OK)
                    ' Both tables are selected before one click, so a single order covers T1 and
                    ' T2.
                    Tavolo(oVendita, ID_T1).Selected = True
                    Tavolo(oVendita, ID_T2).Selected = True
                    Btn(oVendita, "btnOccupa").PerformClick()
                Finally
                    tmrBoxes.Stop()
                    StopDrivers()
                End Try
                oVendita.Close()
            End Using
        Finally
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FASCE_TIPO_LISTINO_ORDINI'")
            oConn.ExecuteNonQuery("commit")
        End Try
        ' Read after the property is removed. The expected 3 is the 2 + 1 split from the summary;
        ' 4 would mean the covers were counted on each table in turn.
        Assert.Equal(3D, Db009.Scalar(oConn, "select sum(QTA) from OCCUPAZIONE where IDUBICAZIONE in (9134, 9135) and IDSTATO = 300"))
    End Sub

    ''' <summary>Keyboard 9321: ten categories (11..20) under the root, each with a key of article 9136 (21..30) that
    ''' has an image.</summary>
    Private Shared Function TastieraConImmagine(oConn As IConnection) As Long
        ' Keys point at article 9136, so the article must exist first.
        Articolo(oConn)
        Dim oPng As New IO.MemoryStream
        ' An 8x8 bitmap saved as PNG. Its bytes become each key's SMALL_IMAGE.
        Using oBmp As New Drawing.Bitmap(8, 8)
            oBmp.Save(oPng, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim cNodo = "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO, AUTOSIZE, BACKCOLOR, FORECOLOR, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_UNDERLINE, FONT_ITALIC, TEXT_ALIGN, IMAGE_ALIGN, TEXT_IMAGE_RELATION, TOP, LEFT, WIDTH, HEIGHT, BACKGROUND_IMAGE_LAYOUT, GRID_WIDTH, IMAGE_ENABLED, SMALL_IMAGE) values (9321, :pN, :pP, 'TASTO', :pT, :pA, 0, -1250856, -16777216, 'DejaVu Sans', 9, 1, 0, 0, 32, 32, 0, 0, :pN, 75, 40, 1, 0, 1, :pI)"
        oConn.ExecuteNonQuery("delete from NODI_TASTIERA where IDTASTIERA = 9321")
        oConn.ExecuteNonQuery("delete from TASTIERE where IDTASTIERA = 9321")
        oConn.ExecuteNonQuery("insert into TASTIERE (IDTASTIERA, DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE) values (9321, 'Tastiera immagini 013', 0, 0, 0, 0)")
        ' n = 1 is the root (parent 0, type 0). n = 2..20 are type 1 under node 1. n = 21..30 are
        ' type 3 keys of 9136 under n - 10, with the image. For example, n = 25 is a key under
        ' category 15. Categories 2..10 therefore have no keys.
        For n = 1 To 30
            Dim p As New clsParameters(":pN", n)
            p.Add(":pP", If(n = 1, 0, If(n <= 20, 1, n - 10))) : p.Add(":pT", If(n = 1, 0, If(n <= 20, 1, 3))) : p.Add(":pA", If(n <= 20, 0, 9136))
            ' CObj gives If a common type, Object, for the Byte() and DBNull.Value branches.
            p.Add(":pI", If(n > 20, CObj(oPng.ToArray), DBNull.Value))
            oConn.ExecuteNonQuery(cNodo, p)
        Next
        oConn.ExecuteNonQuery("commit")
        ' The id is fixed at 9321, unlike TastieraEStampante, which reads the id back.
        Return 9321
    End Function

    ''' <summary>The order screen closed while its keyboard's image loader waits to put an image on a key (an order has
    ''' shown the keyboard; the screen's thread is busy meanwhile): the loader ends and the screen closes, no hang.</summary>
    <Fact>
    Public Sub ClosingTheOrderScreenWhileKeyImagesLoadDoesNotHang()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Dim nIdTastiera = TastieraConImmagine(oConn)
        Using oVendita = Vendita(oConn, oPc)
            oVendita.Show()
            oVendita.IdTastiera = nIdTastiera
            ' Reads the screen's private keyboard form by field name.
            Dim oFrmTastiera As Form = Till013.TillCtl(oVendita, "oFrmTastieraOrdine")
            oFrmTastiera.Show() ' as an order shows it, while the keys still load
            oFrmTastiera.Hide()
            ' Sleeping blocks the UI thread, so a loader that waits on an Invoke onto it cannot go
            ' on.
            Threading.Thread.Sleep(2000) ' the screen's thread busy: the loader waits in its Invoke
            ' The loader thread is read from the keyboard control's private field.
            Dim oLoader As Threading.Thread = Field(Till013.TillCtl(oFrmTastiera, "UsrTastieraORDINE"), "oThreadImagesTastiera")
            ' a hang is broken after 10 seconds, so that the test fails instead of waiting
            Dim oWatch As New Threading.Thread(Sub()
                                                   ' Joins for up to 10 s and then interrupts the
                                                   ' loader. The screen's Close can then come back even
                                                   ' if it waits on the loader.
                                                   If Not oLoader.Join(10000) Then oLoader.Interrupt()
                                               End Sub)
            oWatch.Start()
            Dim t0 = Now
            oVendita.Close()
            ' 8 s is under the watchdog's 10 s, so a close that only ends because of the watchdog
            ' still fails here.
            Assert.True((Now - t0).TotalSeconds < 8)
        End Using
    End Sub

    ''' <summary>An order holding courses 2, 5 and 9: "Invia altre Portate" of its reprint menu lists all three.</summary>
    <Fact>
    Public Sub EveryHeldCourseIsListedForSending()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = Postazione(oConn)
        Articolo(oConn)
        ' Document 9139 is cleared before and after the test, so only these three lines are in it.
        oConn.ExecuteNonQuery("delete from VENDITE where IDDOC = 9139")
        For Each nGruppo In {2, 5, 9}
            ' One line per course: NUM_RIGA and IDGRUPPO both take the course number, and all
            ' three lines share the same progress state 36.
            oConn.ExecuteNonQuery("insert into VENDITE (IDSTATO, DATA_INS, IDDOC, NUM_RIGA, SUB_RIGA, IDGRUPPO, IDSTATO_AVANZAMENTO, IDARTICOLO, QTA, IDUDM, SCALA_UDM) values (0, SYSDATE, 9139, :pG, 0, :pG, 36, 9136, 1, 1, 0)", New clsParameters(":pG", nGruppo))
        Next
        Dim oPortate As New List(Of String)
        ' first menu: "Invia altre Portate"; second menu: the courses it lists are kept, then Abbandona
        WhenShown(Of ClassiInterfaccia.frmBoxMenu)(Sub(m)
                                                       ' Only the first menu has the ALTRI_GRUPPI_SOSPESI
                                                       ' button. Its absence marks the second menu, the one
                                                       ' listing courses.
                                                       Dim btnAltre = Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "ALTRI_GRUPPI_SOSPESI".Equals(b.Tag))
                                                       If btnAltre Is Nothing Then
                                                           Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b)
                                                                                                          ' The predicate always returns False, so the search
                                                                                                          ' never stops early and the tag of every button is
                                                                                                          ' seen. Only numeric tags, the courses, are kept.
                                                                                                          If IsNumeric(b.Tag) Then oPortate.Add(CStr(b.Tag))
                                                                                                          Return False
                                                                                                      End Function)
                                                           Find(Of ClassiInterfaccia.clsBoxButton)(m, Function(b) "EXIT".Equals(b.Tag)).PerformClick()
                                                       Else
                                                           btnAltre.PerformClick()
                                                       End If
                                                   End Sub)
        Try
            Using oVendita = Vendita(oConn, oPc)
                ' Calls RistampaOrdine by name with a Long id. The menus it opens are answered by
                ' the driver registered above.
                Invoke(oVendita, "RistampaOrdine", 9139L)
            End Using
        Finally
            StopDrivers()
            oConn.ExecuteNonQuery("delete from VENDITE where IDDOC = 9139")
            oConn.ExecuteNonQuery("commit")
        End Try
        ' Sorted by number, so the order in which the menu lists the courses does not matter.
        Assert.Equal({"2", "5", "9"}, oPortate.OrderBy(Function(c) CInt(c)))
    End Sub
End Class
