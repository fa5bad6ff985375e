' Tests of head-office-to-branch propagation between two connections, where the branch schema
' ("filiale") gives out ids of its own. Propaga drives one table the way a run does: it builds the
' table's id mappings from the source rows, validates and writes each row, then rereads the
' mappings into the clsDecodeFilialeAllTabs_Prt shared across tables, so a later table (ANAGRAFICA
' after IVA) can translate its foreign keys. The tests cover id remapping and updates in place,
' blobs of another length, keyboards that must fail as a whole, and the end time written to
' LISTA_PROPAGAZIONI.
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.mdlPropagazione

''' <summary>
''' The propagation engine (head office to a branch, mdlPropagazione): the stand-in branch is the
''' "filiale" database, whose ids start elsewhere, so DECODE_FILIALE has to map them.
''' </summary>
<Collection("Db009")>
Public Class PropagazioneTests

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query gives no rows, and
    ''' closes the record set before returning.
    ''' </summary>
    Private Shared Function Scalar(oConn As IConnection, cSql As String) As Object
        Dim rs As IRecordSet = oConn.ExecuteQuery(cSql)
        Scalar = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
    End Function

    ''' <summary>One table of EseguiPropagazione: mappings first, then each row, then the mappings reread.</summary>
    Private Shared Sub Propaga(oProp As clsPropagazione, oDecode As clsDecodeFilialeAllTabs_Prt, oTable As clsTable_Prp, cQuery As String)
        Dim rs As IRecordSet = oProp.SourceConnection.ExecuteQuery(cQuery)
        ' The mappings are made from the same record set that the rows are then read from, so the
        ' cursor is brought back to the first row before the loop.
        oTable.CreateDecodeFiliale(oProp.TargetConnection, rs, oProp)
        rs.MoveFirst()
        While Not rs.EOF
            ' Any result other than Nothing from Valid fails the test, so every row has to be
            ' accepted by the branch.
            Assert.Null(New clsRow_Prp(oTable, rs, oProp).Valid(oProp.TargetConnection, oProp, oDecode))
            rs.MoveNext()
        End While
        rs.Close()
        ' The mappings are reread after the rows are written, so ids created at the branch in this
        ' step are visible to the next table through the shared decode object.
        oTable.InitDecodeFiliale(oProp.TargetConnection, oDecode)
    End Sub

    ''' <summary>
    ''' IVA goes first because ANAGRAFICA.IDIVA is translated through "IVA.IDIVA", which only holds
    ''' a mapping once the IVA step has reread it. IDIVA is not among IVA's Search columns, since
    ''' the branch gives the row an id of its own.
    ''' </summary>
    Private Shared Sub PropagaIvaEAnagrafica(oProp As clsPropagazione)
        Dim oDecode As New clsDecodeFilialeAllTabs_Prt
        Dim oIva As New clsTable_Prp("IVA", oProp.TargetConnection, oProp)
        oIva.GetColumn("IDIVA").UseDecodeFiliale = "IVA.IDIVA"
        oIva.GetColumn("PERC").Search = True
        oIva.GetColumn("REPARTO").Search = True
        oIva.GetColumn("DESCR").Search = True
        oIva.GetColumn("DATA_INS").NoCompareForUpdate = True
        ' Only IVA 91 and customer 901 are sent, so the branch tables, emptied below, end up with
        ' one row each, which the counts after the second run rely on.
        Propaga(oProp, oDecode, oIva, "select * from IVA where IDIVA = 91")
        Dim oAna As New clsTable_Prp("ANAGRAFICA", oProp.TargetConnection, oProp)
        oAna.GetColumn("IDANAGRAFICA").UseDecodeFiliale = "ANAGRAFICA.IDANAGRAFICA"
        oAna.GetColumn("IDIVA").UseDecodeFiliale = "IVA.IDIVA"
        oAna.GetColumn("DESCR").Search = True
        oAna.GetColumn("DATA_INS").NoCompareForUpdate = True
        Propaga(oProp, oDecode, oAna, "select * from ANAGRAFICA where IDANAGRAFICA = 901")
    End Sub

    <Fact>
    Public Sub RowsReachTheBranchUnderItsOwnIdsOnceAndChangesFollow()
        Dim src = TestDb.Open(), tgt = TestDb.Open("filiale")
        ' The customer refers to IVA 91, so it is removed before the IVA row it points to.
        src.ExecuteNonQuery("delete from ANAGRAFICA where IDANAGRAFICA = 901")
        src.ExecuteNonQuery("delete from IVA where IDIVA = 91")
        src.ExecuteNonQuery("insert into IVA (IDIVA, DESCR, PERC, REPARTO, ARROTONDAMENTO, DATA_INS) values (91, 'IVA PROVA 4%', 4, '4', 2, SYSDATE)")
        src.ExecuteNonQuery("insert into ANAGRAFICA (IDANAGRAFICA, DESCR, RAG_SOC, IDIVA) values (901, 'CLIENTE PROVA', 'CLIENTE PROVA SRL', 91)")
        ' DECODE_FILIALE is emptied along with the data, so no mapping left by an earlier run
        ' makes IVA 91 look as already sent.
        For Each cTable In {"DECODE_FILIALE", "ANAGRAFICA", "IVA"}
            tgt.ExecuteNonQuery("delete from " & cTable)
        Next
        Dim oProp As New clsPropagazione(src, 5) With {.TargetConnection = tgt}

        PropagaIvaEAnagrafica(oProp)
        Dim nIdIva As Long = CLng(Scalar(tgt, "select IDIVA from IVA where DESCR = 'IVA PROVA 4%'"))
        ' The branch id has to be at least 100, so it cannot be the head office's 91 carried over
        ' unchanged.
        Assert.True(nIdIva >= 100)
        Assert.Equal(nIdIva, clsTable_Prp.GetDecodeFiliale(tgt, "IVA", "IDIVA", 91))
        ' The numeric column reads back as Decimal while nIdIva is a Long, hence CDec; the
        ' customer's IDIVA must hold the branch id, not 91.
        Assert.Equal(CDec(nIdIva), Scalar(tgt, "select IDIVA from ANAGRAFICA where DESCR = 'CLIENTE PROVA'"))
        ' An id that was never propagated (92) has no mapping and gives -1.
        Assert.Equal(-1L, clsTable_Prp.GetDecodeFiliale(tgt, "IVA", "IDIVA", 92))

        ' A second run after a change at the head office must update the branch row in place: the
        ' counts stay at 1 and ARROTONDAMENTO becomes 3.
        src.ExecuteNonQuery("update IVA set ARROTONDAMENTO = 3 where IDIVA = 91")
        PropagaIvaEAnagrafica(oProp)
        Assert.Equal(1D, Scalar(tgt, "select count(*) from IVA"))
        Assert.Equal(1D, Scalar(tgt, "select count(*) from ANAGRAFICA"))
        Assert.Equal(3D, Scalar(tgt, "select ARROTONDAMENTO from IVA"))
        Assert.True(oProp.Optimizer.WriteSomething)
        src.Close() : tgt.Close()
    End Sub

    ''' <summary>A branch blob shorter or longer than the head office's is a change: the row is copied again.</summary>
    <Fact>
    Public Sub ABranchBlobOfAnotherLengthIsCopiedAgain()
        Dim src = TestDb.Open(), tgt = TestDb.Open("filiale")
        src.ExecuteNonQuery("delete from PROMO_DESC_SCONTRINO where IDPROMO = 9040")
        tgt.ExecuteNonQuery("delete from PROMO_DESC_SCONTRINO where IDPROMO = 9040")
        src.ExecuteNonQuery("insert into PROMO_DESC_SCONTRINO (IDPROMO, ENABLED, TESTO_SCONTRINO) values (9040, 1, :pT)", New clsParameters(":pT", New Byte() {1, 2, 3}))
        Dim oProp As New clsPropagazione(src, 5) With {.TargetConnection = tgt}
        ' No column is decoded here, so the branch row is found by its unchanged IDPROMO.
        Dim oPromo As New clsTable_Prp("PROMO_DESC_SCONTRINO", tgt, oProp)
        oPromo.GetColumn("IDPROMO").Search = True
        Propaga(oProp, New clsDecodeFilialeAllTabs_Prt, oPromo, "select * from PROMO_DESC_SCONTRINO where IDPROMO = 9040")
        ' The branch blob is set once to 2 bytes and once to 4 bytes against the head office's 3;
        ' the 4-byte one starts with 1, 2, 3, so a comparison stopping at the shorter length would
        ' take it as unchanged. After each run the branch must hold 1, 2, 3 again.
        For Each aBranch In {New Byte() {1, 2}, New Byte() {1, 2, 3, 4}}
            tgt.ExecuteNonQuery("update PROMO_DESC_SCONTRINO set TESTO_SCONTRINO = :pT where IDPROMO = 9040", New clsParameters(":pT", aBranch))
            Propaga(oProp, New clsDecodeFilialeAllTabs_Prt, oPromo, "select * from PROMO_DESC_SCONTRINO where IDPROMO = 9040")
            Assert.Equal(New Byte() {1, 2, 3}, CType(Scalar(tgt, "select TESTO_SCONTRINO from PROMO_DESC_SCONTRINO where IDPROMO = 9040"), Byte()))
        Next
        src.ExecuteNonQuery("delete from PROMO_DESC_SCONTRINO where IDPROMO = 9040")
        tgt.ExecuteNonQuery("delete from PROMO_DESC_SCONTRINO where IDPROMO = 9040")
        src.Close() : tgt.Close()
    End Sub

    ''' <summary>A keyboard the branch can't take (the id its sequence gives next is taken there already) fails the
    ''' keyboards' step, which leaves nothing of it at the branch.</summary>
    <Fact>
    Public Sub AKeyboardTheBranchCannotTakeFailsTheKeyboardsStep()
        Dim src = TestDb.Open(), tgt = TestDb.Open("filiale")
        For Each cSql In {"delete from FILIALI where IDANAGRAFICA = 9042", "delete from TASTIERE_UPDATES_REQUEST where IDTASTIERA = 9042", "delete from TASTIERE where IDTASTIERA = 9042",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE) values (9042, 'TASTIERA BAR', 0, 800, 600, 0)",
                          "insert into FILIALI (IDANAGRAFICA, ENABLED, IDTASTIERA) values (9042, 1, 9042)"}
            src.ExecuteNonQuery(cSql)
        Next
        ' Without this mapping the keyboard 9042 counts as never sent, so the run has to insert
        ' it.
        tgt.ExecuteNonQuery("delete from DECODE_FILIALE where TABLE_NAME = 'TASTIERE' and IDSOURCE = 9042")
        ' Reading NEXTVAL uses up one value, so the propagation's insert draws the following one;
        ' if NEXTVAL here gives 57, the branch row takes 58, the id the keyboard will then be
        ' given.
        Dim nNext = CLng(Scalar(tgt, "select SEQ_TASTIERE.NEXTVAL from DUAL")) + 1
        tgt.ExecuteNonQuery("insert into TASTIERE (IDTASTIERA, DESCR) values (:pId, 'TASTIERA DELLA FILIALE')", New clsParameters(":pId", nNext))
        ' The second argument is the branch's IDANAGRAFICA in FILIALI, whose IDTASTIERA row 9042
        ' names the keyboard to send.
        Assert.False(New clsPropagazione(src, 9042) With {.TargetConnection = tgt}.PropagazioneTastiere())
        ' -1 means no mapping was written for the keyboard, so a later run will try to send it
        ' again.
        Assert.Equal(-1L, clsTable_Prp.GetDecodeFiliale(tgt, "TASTIERE", "IDTASTIERA", 9042))
        tgt.ExecuteNonQuery("delete from TASTIERE where IDTASTIERA = :pId", New clsParameters(":pId", nNext))
        src.ExecuteNonQuery("delete from FILIALI where IDANAGRAFICA = 9042")
        src.Close() : tgt.Close()
    End Sub

    ''' <summary>A keyboard with a button for an article the branch doesn't have yet fails the keyboards' step, and
    ''' leaves nothing of it at the branch (no half-made keyboard that a later run takes as sent).</summary>
    <Fact>
    Public Sub AKeyboardWithAnArticleTheBranchLacksIsNotSentInPart()
        Dim src = TestDb.Open(), tgt = TestDb.Open("filiale")
        For Each cSql In {"delete from FILIALI where IDANAGRAFICA = 9044", "delete from NODI_TASTIERA where IDTASTIERA = 9044", "delete from TASTIERE where IDTASTIERA = 9044",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO, SCREEN_WIDTH, SCREEN_HEIGHT, SCREEN_MODE) values (9044, 'TASTIERA CASSA', 0, 800, 600, 0)",
                          "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO) values (9044, 1, 0, 'BEVANDE', 0)",
                          "insert into NODI_TASTIERA (IDTASTIERA, IDNODO, IDNODO_PADRE, DESCR, TIPO, IDARTICOLO) values (9044, 2, 1, 'ACQUA', 1, 9101)",
                          "insert into FILIALI (IDANAGRAFICA, ENABLED, IDTASTIERA) values (9044, 1, 9044)"}
            src.ExecuteNonQuery(cSql)
        Next
        ' With the mapping for article 9101 gone the branch does not know the article of the
        ' "ACQUA" button, and with the keyboard's mapping gone the keyboard counts as unsent.
        tgt.ExecuteNonQuery("delete from DECODE_FILIALE where (TABLE_NAME = 'TASTIERE' and IDSOURCE = 9044) or (TABLE_NAME = 'ARTICOLI' and IDSOURCE = 9101)")
        Assert.False(New clsPropagazione(src, 9044) With {.TargetConnection = tgt}.PropagazioneTastiere())
        Assert.Equal(-1L, clsTable_Prp.GetDecodeFiliale(tgt, "TASTIERE", "IDTASTIERA", 9044))
        src.ExecuteNonQuery("delete from FILIALI where IDANAGRAFICA = 9044")
        src.Close() : tgt.Close()
    End Sub

    ''' <summary>A run ends with its end time, also when its branch can't be reached (here: no FILIALI row).</summary>
    <Fact>
    Public Sub ARunGetsItsEndTime()
        Dim src = TestDb.Open()
        src.ExecuteNonQuery("delete from LISTA_PROPAGAZIONI where IDANAGRAFICA = 9041")
        ' No FILIALI row exists for 9041, so the run cannot reach a branch and returns False.
        Assert.False(New clsPropagazione(src, 9041).Propaga())
        ' The delete above made the count start from zero, so exactly one row with FINE set shows
        ' the failed run still closed its entry.
        Assert.Equal(1D, Scalar(src, "select count(*) from LISTA_PROPAGAZIONI where IDANAGRAFICA = 9041 and FINE is not null"))
        src.ExecuteNonQuery("delete from LISTA_PROPAGAZIONI where IDANAGRAFICA = 9041")
        src.Close()
    End Sub

End Class
