' Tests place management on seeded rows. Seed rebuilds IDs 3410 to 3419 (two place types, a room
' and two tables) and returns an open connection that each test closes. Editor tests load a room's
' children, rename, add or deactivate them, save the tree and reload it. Sale tests wrap the room
' for sale, load its tables for a time window keyed by place and occupancy row, and drive a table
' from lock through occupancy to close, checking OCCUPAZIONE.IDSTATO after each step. Two more
' tests check flow-layout positions and a stored font style.
Imports Priradex.Data
Imports ClassiGestionePosti
Imports Stato = ClassiGestionePosti.clsUbicazioneInVendita.StatoRigaUbicazione

''' <summary>
''' 034's jobs on the stand-in database: a room with two tables (type TAVOLO, 4 seats) as the editor
''' (011) loads and saves it, and a table in sale (013) going through its occupancy states.
''' </summary>
<Collection("Db009")>
Public Class GestionePostiTests

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query finds no row, which the
    ''' tests use to show a row is gone; the record set is closed before returning.
    ''' </summary>
    Private Shared Function Scalar(oConn As IConnection, cSql As String) As Object
        Dim rs As IRecordSet = oConn.ExecuteQuery(cSql)
        Scalar = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
    End Function

    ''' <summary>Room 3410 (type SALA) holding tables 3411 T1 and 3412 T2 (type TAVOLO).</summary>
    Private Shared Function Seed() As IConnection
        Dim oConn = Db009.OpenChecked()
        ' Deletes run first, occupancy then places then types, so a rerun after a failed test
        ' starts from the same rows; IDPRENOTA 3477 also clears occupancy left by the sale tests,
        ' and LEFT is quoted because it is an SQL keyword.
        For Each cSql In {"delete from OCCUPAZIONE where IDUBICAZIONE between 3410 and 3419 or IDPRENOTA = 3477",
                          "delete from UBICAZIONE where IDUBICAZIONE between 3410 and 3419 or IDPARENT = 3410",
                          "delete from TIPO_UBICAZIONE where IDTIPO_UBICAZIONE in (3401, 3402)",
                          "insert into TIPO_UBICAZIONE (IDTIPO_UBICAZIONE, DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values (3401, 'TAVOLO', 0, 4, 'Tahoma', 10, 1, 0, 0, -16777216, 80, 60)",
                          "insert into TIPO_UBICAZIONE (IDTIPO_UBICAZIONE, DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values (3402, 'SALA', 1, 0, 'Tahoma', 10, 0, 0, 0, -16777216, 100, 100)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (3410, 0, 3402, 1, 0, 'SALA ROSSA', 1, 0, 1, 0, 0, 0, 0, -1)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (3411, 3410, 3401, 0, 4, 'T1', 1, 0, 1, 10, 20, 0, 0, 0)",
                          "insert into UBICAZIONE (IDUBICAZIONE, IDPARENT, IDTIPO_UBICAZIONE, POSTI, CAPACITA, NOME, ENABLED, IDANAGRAFICA, ORDINE, TOP, ""LEFT"", WIDTH, HEIGHT, LAYOUT) values (3412, 3410, 3401, 0, 4, 'T2', 1, 0, 2, 10, 120, 0, 0, 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Return oConn
    End Function

    <Fact>
    Public Sub APlaceTreeIsLoadedEditedAndSaved()
        Dim oConn = Seed()
        Dim oSala As New clsUbicazione(3410, oConn)
        oSala.LoadChild(True)
        ' Sorting by Ordine makes the check independent of the order the children are held in.
        Assert.Equal({"T1", "T2"}, oSala.GetChildsList().OrderBy(Function(u) u.Ordine).Select(Function(u) u.Nome))
        oSala.GetLastChild().Nome = "T2 FINESTRA"
        ' T3 takes the order after the last child, which is why it comes third after reload.
        oSala.AddUbicazioneChild(New clsUbicazione(3401, "T3", oSala.GetNewChildOrder(), oSala, oConn))
        Assert.True(oSala.Changed)
        Assert.True(oSala.SaveTree())

        ' A fresh object reads from the database, so these checks see what SaveTree stored and not
        ' the edited instance.
        Dim oLetta As New clsUbicazione(3410, oConn)
        oLetta.LoadChild(True)
        Assert.Equal({"T1", "T2 FINESTRA", "T3"}, oLetta.GetChildsList().OrderBy(Function(u) u.Ordine).Select(Function(u) u.Nome))
        ' No capacity was passed for T3, so the 4 comes from its type 3401.
        Assert.Equal(4L, oLetta.GetLastChild().Capacita)
        ' a table taken away is deactivated, and is no longer loaded
        Assert.True(oLetta.GetFirstChild().DeactivateMe())
        oLetta.LoadChild(True)
        ' Three saved children minus the deactivated one leaves two.
        Assert.Equal(2, oLetta.Childs.Count)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ATableInSaleGoesThroughItsStates()
        Dim oConn = Seed()
        Dim oSala As New clsUbicazioneInVendita(New clsUbicazione(3410, oConn), oConn)
        Dim dDa As Date = Now.AddHours(-1), dA As Date = Now.AddHours(1)
        ' Ordini loads the tables as they stand for orders in the window from one hour ago to one
        ' hour ahead.
        Dim oTavoli As Collection = oSala.LoadChildsGiornoFasciaOraria(dDa, dA, clsUbicazioneInVendita.DefTypeLoadChild.Ordini)
        Assert.Equal(2, oTavoli.Count)
        ' Keys are place ID, underscore, occupancy row ID; a free table has no row and uses 0.
        Dim oT1 As clsUbicazioneInVendita = oTavoli("3411_0")
        Assert.Equal(Stato.Libero, oT1.IdStato)
        Assert.Equal("TAVOLO", oT1.TipoUbicazione.Descr)
        Assert.True(oT1.TipoUbicazione.Font.Bold)
        ' The 80 by 60 size comes from WIDTH and HEIGHT of type 3401, and Bold from its FONT_BOLD
        ' of 1.
        Assert.Equal(New System.Drawing.Size(80, 60), oT1.TipoUbicazione.Size)

        ' locked, then unlocked: the row goes again
        Assert.True(oT1.Blocca())
        Assert.Equal(100D, Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDRIGA = " & oT1.IdRiga))
        Assert.True(oT1.Sblocca())
        Assert.Null(Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDUBICAZIONE = 3411"))

        ' occupied by order 3477 for 3, then 5 covers
        Assert.True(oT1.Occupa(3477, 3411, 3))
        ' The second call on the same order stores 5 covers on the same row, as the single place
        ' listed for order 3477 confirms.
        Assert.True(oT1.Occupa(3477, 3411, 5))
        ' Rereading the row makes IdStato, Qta and IdPrenota show what was stored.
        Assert.True(oT1.RefreshRigaUbicazione())
        Assert.Equal(Stato.Occupato, oT1.IdStato)
        Assert.Equal(5L, oT1.Qta)
        Assert.Equal(3477L, oT1.IdPrenota)
        Assert.Equal(1, clsUbicazioneInVendita.GetUbicazioniInVenditaIdPrenota(oConn, 3477).Count)
        ' only a locked table can be unlocked
        Assert.False(oT1.Sblocca())

        ' Each pair is a step and the state it must leave, checked on the object and in IDSTATO,
        ' which stores the enum's numeric value.
        For Each oPasso In {New KeyValuePair(Of Func(Of Boolean), Stato)(Function() oT1.RichiestaConto(), Stato.RichiestaConto),
                            New KeyValuePair(Of Func(Of Boolean), Stato)(Function() oT1.InConto(), Stato.Conto),
                            New KeyValuePair(Of Func(Of Boolean), Stato)(Function() oT1.InPagamento(), Stato.Pagamento)}
            Assert.True(oPasso.Key.Invoke())
            Assert.Equal(oPasso.Value, oT1.IdStato)
            Assert.Equal(CDec(oPasso.Value), Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDRIGA = " & oT1.IdRiga))
        Next
        Dim nIdRiga As Long = oT1.IdRiga
        ' Closing keeps the occupancy row with IDSTATO 400 and an end time, but sets the object's
        ' row ID to 0 so the table is free.
        Assert.True(oT1.Chiudi())
        Assert.Equal(0L, oT1.IdRiga)
        Assert.Equal(400D, Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDRIGA = " & nIdRiga))
        Assert.NotNull(Scalar(oConn, "select FINE from OCCUPAZIONE where IDRIGA = " & nIdRiga))

        ' a closed table is free again in sale and listed for invoicing
        oTavoli = oSala.LoadChildsGiornoFasciaOraria(dDa, dA, clsUbicazioneInVendita.DefTypeLoadChild.Ordini)
        Assert.Equal(Stato.Libero, CType(oTavoli("3411_0"), clsUbicazioneInVendita).IdStato)
        ' Fatturazione lists the closed row under its own row ID instead of 0.
        oTavoli = oSala.LoadChildsGiornoFasciaOraria(dDa, dA, clsUbicazioneInVendita.DefTypeLoadChild.Fatturazione)
        Assert.Equal(Stato.Chiuso, CType(oTavoli("3411_" & nIdRiga), clsUbicazioneInVendita).IdStato)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub AFlowPanelStartsEachRowBelowTheTallestPlaceOfTheRowAbove()
        ' The form is shown before IsFlow is set, so the panel lays out inside the 250-pixel
        ' client area.
        Using oForm As New Windows.Forms.Form With {.ClientSize = New System.Drawing.Size(250, 400)}
            Dim pnl As New clsPanelContainerUbicazioni
            oForm.Controls.Add(pnl)
            ' a tall place, then short ones: two a row in 250 pixels, with margins of 3
            For Each nHeight In {100, 20, 20, 20, 20}
                pnl.Controls.Add(New Windows.Forms.Button With {.Size = New System.Drawing.Size(100, nHeight)})
            Next
            oForm.Show()
            pnl.IsFlow = True
            ' Two 100-wide buttons fit in a row. Row 1 is at the margin of 3, row 2 at 3 + 100 + 3
            ' = 106 below the tall button, and row 3 at 106 + 20 + 3 = 129.
            Assert.Equal({3, 3, 106, 106, 129}, pnl.Controls.Cast(Of Windows.Forms.Control).Select(Function(c) c.Top))
        End Using
    End Sub

    <Fact>
    Public Sub ALayoutKeepsEveryStoredFontStyle()
        Dim oConn = Seed()
        oConn.ExecuteNonQuery("delete from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = 3401")
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE_LAYOUT (IDTIPO_UBICAZIONE, NAME_VISIBLE, NAME_FONT_NAME, NAME_FONT_SIZE, NAME_FONT_BOLD, NAME_FONT_ITALIC, NAME_FONT_UNDERLINE) values (3401, 1, 'Tahoma', 12, 1, 0, 1)")
        ' The bold and underline flags of 1 combine into one FontStyle; italic 0 adds nothing.
        Assert.Equal(System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, New clsTipoUbicazioneLayout(3401, oConn).Name.Font.Style)
        oConn.ExecuteNonQuery("delete from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = 3401")
        oConn.Close()
    End Sub

    <Fact>
    Public Sub SavingARoomWithANewTableKeepsTheCustomerOfItsTablesAndClearsItsChanges()
        Dim oConn = Seed()
        ' Customer 77 is set directly in the table, so the check below shows that saving the room
        ' leaves this column of an existing table as stored.
        oConn.ExecuteNonQuery("update UBICAZIONE set IDANAGRAFICA = 77 where IDUBICAZIONE = 3411")
        Dim oSala As New clsUbicazione(3410, oConn)
        oSala.LoadChild(True)
        oSala.AddUbicazioneChild(New clsUbicazione(3401, "T3", oSala.GetNewChildOrder(), oSala, oConn))
        Assert.True(oSala.SaveTree())
        ' After a successful save the room reports no pending changes.
        Assert.False(oSala.Changed)
        Assert.Equal(77D, Scalar(oConn, "select IDANAGRAFICA from UBICAZIONE where IDUBICAZIONE = 3411"))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ATableMadeWithoutItsRoomIsSavedUnderTheRoomItIsAddedTo()
        Dim oConn = Seed()
        Dim oSala As New clsUbicazione(3410, oConn)
        oSala.LoadChild(True)
        ' Unlike the earlier tests, this constructor takes no parent; the room comes only from
        ' AddUbicazioneChild.
        oSala.AddUbicazioneChild(New clsUbicazione(3401, "T3", oSala.GetNewChildOrder(), oConn))
        ' The save runs on a worker task with a 30-second wait, so a save that blocks fails the
        ' test instead of hanging it.
        Dim oSave = Threading.Tasks.Task.Run(Function() oSala.SaveTree())
        Assert.True(oSave.Wait(30000) AndAlso oSave.Result)
        ' Exactly one T3 row must be stored under room 3410.
        Assert.Equal(1D, Scalar(oConn, "select count(*) from UBICAZIONE where IDPARENT = 3410 and NOME = 'T3'"))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ChoosingTheLayoutARoomHasKeepsItsPendingEdits()
        Dim oConn = Seed()
        Dim oSala As New clsUbicazione(3410, oConn)
        oSala.LoadChild(True)
        oSala.GetFirstChild().Nome = "T1 BIS"
        ' what the editor's free-layout button sets, on a room already in free layout
        oSala.Layout = System.Windows.Forms.FlowDirection.LeftToRight
        oSala.IsLayoutFlow = False
        ' Changed stays true, so the rename made before the layout setting is still pending.
        Assert.True(oSala.Changed)
        oConn.Close()
    End Sub

    <Fact>
    Public Sub OccupyingAReservedTableStoresItOccupied()
        Dim oConn = Seed()
        Dim oSala As New clsUbicazioneInVendita(New clsUbicazione(3410, oConn), oConn)
        Dim oT1 As clsUbicazioneInVendita = oSala.LoadChildsGiornoFasciaOraria(Now.AddHours(-1), Now.AddHours(1), clsUbicazioneInVendita.DefTypeLoadChild.Ordini)("3411_0")
        ' The table is reserved for order 3477 first; occupying it must then store the Occupato
        ' state for that same order and place.
        Assert.True(oT1.Prenota(3477, 3411, Now, Nothing, 2))
        Assert.True(oT1.Occupa(3477, 3411, 4))
        Assert.Equal(CDec(Stato.Occupato), Scalar(oConn, "select IDSTATO from OCCUPAZIONE where IDPRENOTA = 3477 and IDUBICAZIONE = 3411"))
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ATableClosedWithNoStartIsBilledWithItsOrderAndCovers()
        Dim oConn = Seed()
        ' A closed row (400) with a null INIZIO and 3 covers is inserted directly, so IDRIGA is
        ' read back from the database.
        oConn.ExecuteNonQuery("insert into OCCUPAZIONE (IDPRENOTA, IDUBICAZIONE, IDSTATO, INIZIO, QTA) values (3477, 3411, 400, null, 3)")
        Dim nIdRiga = Scalar(oConn, "select IDRIGA from OCCUPAZIONE where IDUBICAZIONE = 3411")
        Dim oSala As New clsUbicazioneInVendita(New clsUbicazione(3410, oConn), oConn)
        ' Even with a null start and a Now-to-Now window, Fatturazione finds the row under its own
        ' row ID.
        Dim oT1 As clsUbicazioneInVendita = oSala.LoadChildsGiornoFasciaOraria(Now, Now, clsUbicazioneInVendita.DefTypeLoadChild.Fatturazione)("3411_" & nIdRiga.ToString)
        Assert.Equal(3477L, oT1.IdPrenota)
        Assert.Equal(3L, oT1.Qta)
        oConn.Close()
    End Sub

End Class
