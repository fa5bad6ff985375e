Imports System.Windows.Forms
Imports Priradex.Data
Imports RegiaEvBoxCassaCinema

''' <summary>
''' 025's job as 015 opens it (frmRegiaEvBoxCassaCinema("cinema", "evolution")) on the stand-in database: the
''' receipt codes of the cinema till with the bar articles behind them, listed, added, removed and saved.
''' </summary>
Public Class RegiaEvBoxCassaCinemaTests

    ''' <summary>Types the answers, one per InputBox, into the input boxes the screen asks.</summary>
    Private Shared Function AnswerInputBoxes(ParamArray answers As String()) As Timer
        Dim nNext = 0
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.Modal AndAlso x.Tag Is Nothing).ToList
                                     frm.Tag = "done"
                                     Dim txt = AllControls(frm).OfType(Of TextBox).First
                                     txt.Text = answers(nNext) : nNext += 1
                                     Dim btn = If(TryCast(frm.AcceptButton, Button), AllControls(frm).OfType(Of Button).First)
                                     btn.PerformClick()
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    Private Shared Function AllControls(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Function Rows(oConn As IConnection, cSql As String) As List(Of String)
        Dim dt As DataTable = oConn.ExecuteQuery(cSql)
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToList
    End Function

    ''' <summary>Empties EVO_CODE, sets EVOLUTION_GLASS_3D to ABILITATO, runs aSql on oCin, clears the article caches and shows the screen.</summary>
    Private Shared Function OpenScreen(oCin As IConnection, ParamArray aSql As String()) As frmRegiaEvBoxCassaCinema
        For Each cSql In {"delete from EVO_CODE", "delete from PARAMETRI_CASSA where PROPERTY_NAME = 'EVOLUTION_GLASS_3D'",
                          "insert into PARAMETRI_CASSA (PROPERTY_NAME, PROPERTY_VALUE) values ('EVOLUTION_GLASS_3D', 'ABILITATO')"}.Concat(aSql)
            oCin.ExecuteNonQuery(cSql)
        Next
        usrArticoliChecker.ResetListaArticoli()
        usrArticoliChecker.ResetListaTipoBiglietto()

        Dim oFrm As New frmRegiaEvBoxCassaCinema("cinema", "evolution")
        oFrm.Show()
        Return oFrm
    End Function

    <Fact>
    Public Sub TheTillsReceiptCodesAreListedAddedRemovedAndSavedWithTheirArticles()
        Dim oEvo = TestDb.Open("evolution"), oCin = TestDb.Open("cinema")
        For Each cSql In {"delete from ARTICOLI where IDARTICOLO in (925001, 925002)", "delete from ARTICOLI_CINEMA",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, IDSTATO) values (925001, 'T025 COLA', 0)",
                          "insert into ARTICOLI (IDARTICOLO, DESCR, IDSTATO) values (925002, 'T025 POPCORN', 0)",
                          "insert into ARTICOLI_CINEMA (IDARTICOLO, CODICE_CINEMA) values (925001, '925')"}
            oEvo.ExecuteNonQuery(cSql)
        Next
        Dim oFrm = OpenScreen(oCin, "insert into EVO_CODE (IDARTICOLO, DESCR, ORDINE, FLAG3D, IDTIPOBIGL, CODICE_GRUPPO) values (925, 'T025 MENU', 1, 0, 0, 0)")
        Dim pnl = Db008.Ctl(Of Panel)(oFrm, "pnlItemNormal")
        ' list: the stored code with its article ticked
        Dim oMenu = pnl.Controls.Cast(Of usrArticoliChecker).Single
        Assert.Equal("925", oMenu.Codice)
        Assert.Equal({925001L}, oMenu.ListaChecked.Keys.Cast(Of Long).ToArray)
        Assert.True(Db008.Ctl(Of CheckBox)(oFrm, "chkNormal").Checked)

        ' add: code and description through the two input boxes, then an article ticked
        Dim tmr = AnswerInputBoxes("926", "T025 BIBITA")
        Ui012.Invoke(oFrm, "btnAdd_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Dim oNew = pnl.Controls.Cast(Of usrArticoliChecker).Single(Function(c) c.Codice = "926")
        Dim lst = Db008.Ctl(Of CheckedListBox)(oNew, "chkList")
        lst.SetItemChecked(lst.Items.Cast(Of clsArticoloEvolution).ToList.FindIndex(Function(a) a.IdArticolo = 925002), True)

        ' remove: the ticked code goes
        Db008.Ctl(Of CheckBox)(oMenu, "chkTitle").Checked = True
        Ui012.Invoke(oFrm, "btnDel_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"926"}, pnl.Controls.Cast(Of usrArticoliChecker).Select(Function(c) c.Codice).ToArray)

        ' save
        Ui012.Invoke(oFrm, "btnOK_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"926|T025 BIBITA|1|0"}, Rows(oCin, "select IDARTICOLO, DESCR, ORDINE, FLAG3D from EVO_CODE"))
        Assert.Equal({"925002|926"}, Rows(oEvo, "select IDARTICOLO, CODICE_CINEMA from ARTICOLI_CINEMA"))
        Assert.Equal({"ABILITATO"}, Rows(oCin, "select PROPERTY_VALUE from PARAMETRI_CASSA where PROPERTY_NAME = 'EVOLUTION_GLASS_3D'"))
        Assert.Contains("UNO_SCONTRINO_PER_BIGLIETTO|DISABILITATO", Rows(oEvo, "select PROPERTY, VALUE from ARTICOLI_CINEMA_PARAMS"))
    End Sub

    ''' <summary>The article editor opened from the screen and closed: the screen reloads what is stored, and each stored
    ''' receipt code is listed and saved once.</summary>
    <Fact>
    Public Sub AfterTheArticleEditorEachStoredCodeIsListedAndSavedOnce()
        Dim oCin = TestDb.Open("cinema")
        Dim oFrm = OpenScreen(oCin, "insert into EVO_CODE (IDARTICOLO, DESCR, ORDINE, FLAG3D, IDTIPOBIGL, CODICE_GRUPPO) values (927, 'T025 MENU', 1, 0, 0, 0)")
        Db008.WhenShown(Of MelnoTia.frmMainArticoli)(Sub(f) f.Close())
        Ui012.Invoke(oFrm, "btnEditArticoli_Click", Nothing, EventArgs.Empty)
        Dim pnl = Db008.Ctl(Of Panel)(oFrm, "pnlItemNormal")
        Assert.Equal({"927"}, pnl.Controls.Cast(Of usrArticoliChecker).Select(Function(c) c.Codice).ToArray)
        Ui012.Invoke(oFrm, "btnOK_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"927|T025 MENU|1"}, Rows(oCin, "select IDARTICOLO, DESCR, ORDINE from EVO_CODE"))
    End Sub

    ''' <summary>Till settings saved with the EvBox command box left empty: the commands stored for the tills stay.</summary>
    <Fact>
    Public Sub AnEmptyTillCommandBoxKeepsTheStoredCommands()
        Dim oCin = TestDb.Open("cinema")
        Dim oFrm = OpenScreen(oCin, "delete from EVO_COMMAND",
                              "insert into CASSE (IDCASSA) select 925 from DUAL where not exists (select 1 from CASSE where IDCASSA = 925)",
                              "insert into EVO_COMMAND (IDCASSA, COMMAND) values (925, 7)")
        Db008.Ctl(Of CheckBox)(oFrm, "chkSaveCasse").Checked = True
        Db008.Ctl(Of TextBox)(oFrm, "TextBox5").Text = ""
        Ui012.Invoke(oFrm, "btnOK_Click", Nothing, EventArgs.Empty)
        Assert.Equal({"925|7"}, Rows(oCin, "select IDCASSA, COMMAND from EVO_COMMAND"))
    End Sub
End Class
