Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>
''' The till's Chiusura Giornata on the Epson printer (the control's stand-in) with FLG_READMEMFISCALE_CHIUSURA on: the
''' day's electronic journal is read into MEMORIA_FISCALE_POSTAZIONE and 006's journal check, opened after it, lists the
''' receipt whose sale was altered in the database after printing and not the other. With the setting off nothing is read.
''' </summary>
<Collection("WinForms")>
Public Class TillJournalCheckTests

    <Fact>
    Public Sub DayCloseKeepsTheJournalAndTheCheckListsTheAlteredReceipt()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim pc = Till013.Setup(oConn)
        Environment.SetEnvironmentVariable("EV_EPSON_JOURNAL_DIR", IO.Path.Combine(IO.Path.GetTempPath(), "ev013_" & Guid.NewGuid().ToString("N")))
        Dim p As New clsParameters(":pID", pc.ClientID)
        For Each cSql In {"update STAMPANTI set TIPO = 'FS', MODELLO = 'EPSON T90 F', PARAMETRI = 'COM=7;BAUDRATE=9600' where IDPRINT = 9140",
                          "delete from PROPRIETA_GENERALI where PROPRIETA in ('FLG_READMEMFISCALE_CHIUSURA', 'FLG_TRANS_FISCALI')",
                          "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FLG_READMEMFISCALE_CHIUSURA', 'ABILITATO')",
                          "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FLG_TRANS_FISCALI', 'ABILITATO')",
                          "delete from MEMORIA_FISCALE_POSTAZIONE where IDPOSTAZIONE = :pID"}
            If cSql.Contains(":pID") Then oConn.ExecuteNonQuery(cSql, p) Else oConn.ExecuteNonQuery(cSql)
        Next
        ' an Italian desktop, as the journal's amounts are read
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("it-IT")
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.DefaultThreadCurrentCulture
        Dim msgs As New List(Of String), listed As List(Of Long) = Nothing, lNoErrors As Boolean = False, nChecks As Integer = 0
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        ' the menu presses the requested key on its first activation
        TillTablesTests.WhenShown(Of EvBox.frmMenuFunzioni)(Sub(m) Ui012.Invoke(m, "OnActivated", EventArgs.Empty))
        ' the check window, once its check has run: the documents it lists, then closed
        TillTablesTests.WhenShown(Of CheckGiornaleDiFondo.frmMainCheckGiornale)(
            Sub(w)
                nChecks += 1
                Dim oGrid = Ui012.Find(Of DataGridView)(w, Function(g) g.Name = "dgvDocNonValidi")
                listed = If(oGrid.DataSource Is Nothing, New List(Of Long), CType(oGrid.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) CLng(r("IDDOC"))).ToList)
                lNoErrors = Ui012.Find(Of Control)(w, Function(c) c.Name = "FinalMessage").Visible
                w.Close()
            End Sub,
            Function(w)
                Dim oThread = CType(Ui012.Field(w, "oThread"), Threading.Thread)
                Return oThread IsNot Nothing AndAlso Not oThread.IsAlive
            End Function)
        Dim cLog = "select count(*) from MEMORIA_FISCALE_POSTAZIONE where IDPOSTAZIONE = :pID and TRUNC(GIORNO) = TRUNC(SYSDATE) and LOG is not null"
        Try
            Dim nIdDoc(1) As Long
            Dim f = Till013.Open(oConn, Till013.NewPc(oConn))
            Try
                For i = 0 To 1
                    Till013.PressArticleKey(f)
                    Till013.EmitAndChoose(f, "CONTANTI CASSA")
                    nIdDoc(i) = f.Documento.IdDoc
                    Till013.Tender(f, 5D)
                Next
                ' the second receipt's sale changed afterwards: 2.00 in the database, 2.50 on the paper
                oConn.ExecuteNonQuery("update VENDITE set IMPORTO_SCONTATO = 2 where IDDOC = :pIDDOC", New clsParameters(":pIDDOC", nIdDoc(1)))
                Ui012.Invoke(f, "OpenMenuFunzioni", True, "FUNZ_SERVIZIO_CHIUSURA_GIORNATA")
                TillMenu013.Attendi(Function() nChecks > 0)
            Finally
                Till013.CloseTill(f)
            End Try
            Assert.Equal(1D, Db009.Scalar(oConn, cLog, p))
            Assert.Equal({nIdDoc(1)}, listed)
            Assert.False(lNoErrors)

            ' setting off: the close reads nothing and opens no check
            oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = 'DISABILITATO' where PROPRIETA = 'FLG_READMEMFISCALE_CHIUSURA'")
            oConn.ExecuteNonQuery("delete from MEMORIA_FISCALE_POSTAZIONE where IDPOSTAZIONE = :pID", p)
            Dim m = TillMenu013.Menu(oConn, TillMenu013.Postazione(oConn), New SortedList From {{"FISCALE", 9140L}}, "FUNZ_SERVIZIO_CHIUSURA_GIORNATA")
            TillMenu013.Attendi(Function() m.IsDisposed)
            Assert.True(m.IsDisposed)
            Assert.Equal(0D, Db009.Scalar(oConn, cLog, p))
            Assert.Equal(1, nChecks)
            Assert.Empty(msgs)
        Finally
            tmrBox.Stop()
            TillTablesTests.StopDrivers()
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA in ('FLG_READMEMFISCALE_CHIUSURA', 'FLG_TRANS_FISCALI')")
            oConn.Close()
        End Try
    End Sub

End Class
