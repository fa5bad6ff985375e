Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>
''' 013's till (CASSA mode) after a fiscal printer fault: the receipt is cancelled on the printer and in the database
''' and the steps are shown in the check list (frmCheckOperazioni). The printer is the Epson control's stand-in
''' (EPSON T90 F), out of paper the way the device reports it.
''' </summary>
<Collection("WinForms")>
Public Class TillChecksTests

    ''' <summary>The printer stops answering while the receipt is printed: the void on the printer fails (no retry), the
    ''' receipt is cancelled in the database on the operator's Yes, and the check list shows each step.</summary>
    <Fact>
    Public Sub AFiscalCancelEndsInTheCheckList()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Environment.SetEnvironmentVariable("EV_EPSON_JOURNAL_DIR", IO.Path.Combine(IO.Path.GetTempPath(), "ev013_" & Guid.NewGuid().ToString("N")))
        oConn.ExecuteNonQuery("update STAMPANTI set TIPO = 'FS', MODELLO = 'EPSON T90 F', PARAMETRI = 'COM=6;BAUDRATE=9600' where IDPRINT = 9140")
        ' no paper check: the status the till reads before each receipt stays good, the commands fail
        Dim p As New clsParameters(":pID", pc.ClientID)
        oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'CONTROLLO_CARTA'", p)
        oConn.ExecuteNonQuery("insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (:pID, 'CONTROLLO_CARTA', 'DISABILITATO')", p)
        Dim msgs As New List(Of String), checks As New List(Of String)
        ' No to a retry on the printer, Yes to everything else
        Dim tmr = Ui012.AnswerBoxes(Function(m) If(m.Contains("Riprovare"), DialogResult.No, DialogResult.Yes), msgs)
        TillTablesTests.WhenShown(Of EvBox.frmCheckOperazioni)(Sub(c)
                                                                   checks.AddRange(Ui012.Find(Of Panel)(c, Function(x) x.Name = "pnlItems").Controls.OfType(Of EvBox.frmCheckOperazioni.clsItemCheck).OrderBy(Function(i) i.Top).Select(Function(i) i.Descrizione))
                                                                   TillTablesTests.Btn(c, "btnOK").PerformClick()
                                                               End Sub)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                Till013.PressArticleKey(f)
                Assert.Equal(1, f.Documento.Righe.Count)
                Till013.EmitAndChoose(f, "CONTANTI CASSA")
                Dim nIdDoc As Long = f.Documento.IdDoc
                Assert.True(nIdDoc > 0)
                DirectCast(f.Printer, Printers.clsEpsonTM90F).EpsonPrinter.PaperEnd = True
                Till013.Tender(f, 5D)
                TillMenu013.Attendi(Function() checks.Count > 0, 10)
                Assert.Equal({"Annullo sulla stampante fiscale FALLITO", "Annullo transazione OK", "Annullo scontrino gestionale OK", "Annullo terminato con errori"}, checks)
                Assert.Contains(msgs, Function(m) m.Contains("Procedere comunque con l'annullo dello scontrino gestionale"))
                Assert.Null(Till013.Scalar(oConn, "select IDDOC from DOCUMENTI where IDDOC = :pIDDOC and IDSTATO = 0", nIdDoc))
                DirectCast(f.Printer, Printers.clsEpsonTM90F).EpsonPrinter.PaperEnd = False
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmr.Stop()
            TillTablesTests.StopDrivers()
            oConn.ExecuteNonQuery("delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'CONTROLLO_CARTA'", p)
            oConn.Close()
        End Try
    End Sub
End Class

''' <summary>
''' 013's daily goals (PROPRIETA_GENERALI OBIETTIVI_GIORNALIERI=ABILITATO): the till shows today's goals when it opens;
''' a day to compare with is added on its calendar and removed again from its list (OBIETTIVI_GIORNALIERI).
''' </summary>
<Collection("WinForms")>
Public Class TillGoalsTests

    <Fact>
    Public Sub AGoalIsAddedAndRemovedOnTheGoalsWindow()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Dim dConfronto As Date = Today.AddDays(-7)
        Dim cCount = "select count(*) from OBIETTIVI_GIORNALIERI where TRUNC(GIORNO) = TRUNC(SYSDATE) and TRUNC(GIORNO_CONFRONTO) = TRUNC(:pGIORNO)"
        Dim p As New clsParameters(":pGIORNO", dConfronto)
        oConn.ExecuteNonQuery("delete from OBIETTIVI_GIORNALIERI where TRUNC(GIORNO_CONFRONTO) = TRUNC(:pGIORNO)", p)
        oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'OBIETTIVI_GIORNALIERI'")
        oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('OBIETTIVI_GIORNALIERI', 'ABILITATO')")
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK)
        Dim nShown As Integer = 0
        ' first showing (the till opens): AGGIUNGI, the day on the calendar, CONFERMA
        TillTablesTests.WhenShown(Of EvBox.frmViewObiettivi)(
            Sub(w)
                nShown += 1
                If nShown = 1 Then
                    Dim btnAdd = Ui012.Find(Of Button)(w, Function(b) b.Text = "Aggiungi Obiettivo")
                    btnAdd.PerformClick()
                    Ui012.Find(Of MonthCalendar)(w).SetDate(dConfronto)
                    btnAdd.PerformClick()
                Else
                    ' the list shows the day under a title row: select it, ELIMINA
                    Dim oGrid = Ui012.Find(Of DataGridView)(w)
                    Dim oRow = oGrid.Rows.Cast(Of DataGridViewRow).First(Function(r) Not r.Frozen AndAlso CDate(r.Cells(0).Value).Date = dConfronto)
                    oGrid.ClearSelection()
                    oRow.Selected = True
                    Ui012.Find(Of Button)(w, Function(b) b.Text = "Elimina Obiettivo").PerformClick()
                End If
            End Sub)
        Try
            Dim f = Till013.Open(oConn, pc)
            Try
                TillMenu013.Attendi(Function() nShown = 1, 10)
                Assert.Equal(1D, Db009.Scalar(oConn, cCount, p))
                f.ShowViewObiettivi()
                Assert.Equal(2, nShown)
                Assert.Equal(0D, Db009.Scalar(oConn, cCount, p))
            Finally
                Till013.CloseTill(f)
            End Try
        Finally
            tmrBox.Stop()
            TillTablesTests.StopDrivers()
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'OBIETTIVI_GIORNALIERI'")
            oConn.Close()
        End Try
    End Sub
End Class
