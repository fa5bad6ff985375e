' Drives the article manager's WinForms screens against a live connection: each test seeds its
' rows, shows a form and pumps Application.DoEvents so the form's loading work runs, then checks
' what the UI shows or what the form wrote. Modal dialogs are answered by timers that tick on the
' UI thread while the form's own modal loop runs. Each timer is started before the blocking call
' and stopped after it. The xUnit collection "WinForms" keeps these tests from running in parallel
' with others of the same collection.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>The article manager as Sub Main opens it, and the screens its menus open.</summary>
<Collection("WinForms")>
Public Class MainArticoliTests

    <Fact>
    Public Sub MainWindowListsTheArticlesOfACategory()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Using f As New frmMainArticoli(oConn)
            f.Show()
            Application.DoEvents()
            ' Find searches depth-first through nested controls and returns the first
            ' usrListaArticoli, or Nothing if there is none.
            Dim oLista = Ui012.Find(Of usrListaArticoli)(f)
            oLista.IdCategoriaSelected = 9100
            oLista.LoadArticoli()
            Dim cItems As New List(Of String)
            ' The articles may appear only after later message pumping, so the loop pumps and
            ' re-reads for up to 20 seconds and stops as soon as FETTA DI LIMONE is listed.
            Dim tEnd = Now.AddSeconds(20)
            Do While Now < tEnd AndAlso Not cItems.Contains("FETTA DI LIMONE")
                Application.DoEvents()
                Threading.Thread.Sleep(50)
                ' Skips empty lists and any list whose first row is BEVANDE, so the texts come
                ' from the list of articles.
                Dim lv = Ui012.Find(Of ListView)(oLista, Function(l) l.Items.Count > 0 AndAlso l.Items(0).Text <> "BEVANDE")
                ' The texts are rebuilt on each pass. The check below joins them with "|" and
                ' turns commas into dots, so a price shown as 2,50 under a comma-decimal culture
                ' still matches.
                If lv IsNot Nothing Then cItems = (From i As ListViewItem In lv.Items Select i.Text).ToList
            Loop
            ' each article with its name and current price
            Assert.Contains("ACQUA FRIZZANTE 50CL 2.50", String.Join("|", cItems).Replace(",", "."))
            Assert.Contains("FETTA DI LIMONE", cItems)
        End Using
        oConn.Close()
    End Sub

    ''' <summary>Every screen of the manager opens (its resources are there) on the stand-in.</summary>
    <Fact>
    Public Sub EveryScreenOpens()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' The article 9101 is loaded once and shared by every screen constructor that takes an
        ' article.
        Dim oArt As New clsArticolo(9101, oConn)
        ' Each screen is a factory, so its constructor runs inside the Try below and a failure is
        ' recorded for that screen instead of ending the loop.
        Dim screens As New List(Of Func(Of Form)) From {
            Function() New frmEditArticolo(9101, oConn), Function() New frmEditArticolo(0, oConn),
            Function() New frmAltriContenutiArticolo(oConn, 9101), Function() New frmCodiciScontoArticoli(oConn),
            Function() New frmCodiciScontoArticolo(oArt), Function() New frmDistintaBase(oConn, oArt),
            Function() New frmDettaglioCogsArticolo(oConn, oArt, 0, 0), Function() New frmEditCodiciFunzioni(oConn),
            Function() New frmEditCodiciScontiArticoli(oConn), Function() New frmEditFornitoriAbituali(oConn),
            Function() New frmEditFornitoriAbitualiFilter(), Function() New frmEditListinoArticolo(oConn, oArt, Now),
            Function() New frmEditSettoriInventarioOffline(oConn), Function() New frmEditTipoListino(oConn),
            Function() New frmGalleriaArticolo(oConn, 9101, New SortedList), Function() New frmGiacenze(oConn, oArt),
            Function() New frmGridLiistini(oConn, 0, -1, -1, 9101), Function() New frmGridLiistini(oConn),
            Function() New frmInventario(oConn, clsDocumento.DefTipiDocumento.DocumentoINVENTARIO, 0, Today),
            Function() New frmLinkFunzioniArticoli(oConn), Function() New frmListaDerivati(),
            Function() New LorlaVio.frmLoginUserChangePsw(oConn, 1), Function() New frmLoginUserMelnoTia(oConn, "EDIT_PROMOZIONI"),
            Function() New frmMenuListini(oConn), Function() New frmModArticoliVariantiVendita(oConn, 9100, 9101),
            Function() New frmModelliMain(oConn, "LISTINI"), Function() New frmNomiModelli(oConn, "ARTICOLI"),
            Function() New frmNomiProprieta(oConn, "ARTICOLI"), Function() New frmNomiProprieta(oConn, "VARIANTI"),
            Function() New frmPromozioni(oConn), Function() New frmSelectFilialiArticolo(oConn, oArt),
            Function() New frmSelectTipoListino(oConn),
            Function() New frmTipoListino(oConn), Function() New frmValiditaOggetto(), Function() New frmVariantiArticolo(oConn),
            Function() New libMultiCalendLISTINO.frmEditPrezziArticolo(oConn, 9101),
            Function() New frmCombinazioniProprietaArticolo(oConn, New List(Of clsNomeProprietaBase), 9101)}
        ' Any message box a screen raises while loading is answered with OK. AnswerBoxes also
        ' stops the answerer an earlier test left running.
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK)
        Dim errs As New List(Of String)
        For Each fNew In screens
            Try
                Using f = fNew()
                    f.Show()
                    Application.DoEvents()
                    f.Close()
                End Using
            Catch ex As Exception
                ' The stack trace is kept with the message so the failing screen and call show in
                ' the report.
                errs.Add(ex.Message & ex.StackTrace)
            End Try
        Next
        tmr.Stop()
        oConn.Close()
        ' The assertion comes after the loop and the cleanup, so all failing screens are reported
        ' together.
        Assert.Empty(errs)
    End Sub

    ''' <summary>Courtesy receipts, "Associazione": the grid of articles by receipt model; enabling a model for an article links them.</summary>
    <Fact>
    Public Sub CourtesyReceiptModelIsLinkedToAnArticle()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' The deletes clear links of article 9101 or model 9120 and the model itself before it is
        ' re-created, so the test can run again.
        For Each cSql In {"delete from ARTICOLI_SCONTRINI_CORTESIA where IDARTICOLO = 9101 or IDCORTESIA = 9120", "delete from MODELLI_SCONTRINI_CORTESIA where IDCORTESIA = 9120",
                          "insert into MODELLI_SCONTRINI_CORTESIA (IDCORTESIA, DESCR) values (9120, 'CORTESIA REGALO')"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' The dialog here is a grid, not a message box, so a local timer drives it instead of
        ' AnswerBoxes.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 ' ToList takes a copy because pressing OK closes the form and
                                 ' changes Application.OpenForms.
                                 For Each g In Application.OpenForms.OfType(Of ClassiInterfaccia.frmGridEditDataTable).Where(Function(x) x.Visible).ToList
                                     ' Select(...)(0) throws if the grid has no row for article
                                     ' 9101.
                                     g.TableData.Select("IDARTICOLO = 9101")(0)("CORTESIA_9120") = "ABILITATO"
                                     ' Pressing OK ends the modal grid, which lets the reflective
                                     ' call below return.
                                     Ui012.Find(Of Button)(g, Function(b) b.Name = "btnOK").PerformClick()
                                 Next
                             End Sub
        Try
            tmr.Start()
            Using f As New frmMainArticoli(oConn)
                ' The call blocks inside the modal grid until the timer edits it and presses OK.
                Ui012.Invoke(f, "LinkScontriniCortesiaArticoli")
            End Using
        Finally
            ' Stopping the timer in Finally keeps it from ticking into later tests when the call
            ' throws.
            tmr.Stop()
        End Try
        ' Assert.Equal compares the Decimal 1 with the value Scalar returns, so exactly one link
        ' row must exist.
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from ARTICOLI_SCONTRINI_CORTESIA where IDARTICOLO = 9101 and IDCORTESIA = 9120"))
        oConn.Close()
    End Sub

End Class
