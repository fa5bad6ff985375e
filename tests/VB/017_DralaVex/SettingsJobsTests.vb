' Exercises the general settings form one job at a time. Settings opens the form on a new
' connection inside Ui017.Dialogs, runs the job with the form and that connection, closes the form
' and returns the message texts. SaveWithCompany fills the required company fields and presses OK.
' Pick selects a list or combo item by a predicate through late binding. Each test seeds or clears
' its rows on its own connection before the form opens. It checks the database from inside the
' job, then cleans up in the job or in a Finally block.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's general settings (frmImpostazioni), one job each: VAT, payments, price list bands, currency,
''' receipt texts, document mail, article coding, units of measure.</summary>
<Collection("DralaVex")>
Public Class SettingsJobsTests

    ''' <summary>Opens the settings on a checked connection; dialogs go to handlers, message boxes get answer.</summary>
    Private Shared Function Settings(answer As DialogResult, job As Action(Of Form, IConnection),
                                     Optional handlers As Dictionary(Of String, Action(Of Form)) = Nothing) As List(Of String)
        ' Closed in Finally, so the connection is released even when the job's asserts throw.
        Dim oConn = Db009.OpenChecked()
        Try
            ' A missing handler dictionary becomes an empty one, so tests without dialogs can omit
            ' it.
            Return Ui017.Dialogs(answer, If(handlers, New Dictionary(Of String, Action(Of Form))),
                Sub()
                    Using f As New DralaVex.frmImpostazioni(oConn)
                        f.Show()
                        Application.DoEvents()
                        ' The job runs while the form is shown and before Close, so it can press
                        ' controls and query through the same connection.
                        job(f, oConn)
                        f.Close()
                    End Using
                End Sub)
        Finally
            oConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Shorthand so this file's tests can drop the SettingsTests prefix.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(f As Control, cName As String) As T
        Return SettingsTests.Ctl(Of T)(f, cName)
    End Function

    ''' <summary>The company fields that OK requires.</summary>
    Private Shared Sub SaveWithCompany(f As Form)
        ' Only blank fields are set to X, so company data already saved is kept.
        For Each n In {"txtMiaAzienda", "txtPIazienda", "txtIndirizzo", "txtCivico", "txtLocalita", "txtCap", "txtProvincia", "txtNazione"}
            If Ctl(Of TextBox)(f, n).Text.Trim = "" Then Ctl(Of TextBox)(f, n).Text = "X"
        Next
        Ctl(Of Button)(f, "btnOK").PerformClick()
        ' Asserting OK catches a save that the form refused.
        Assert.Equal(DialogResult.OK, f.DialogResult)
    End Sub

    Private Shared Sub Pick(lst As Object, test As Func(Of Object, Boolean))
        ' lst is late bound, so ComboBox and ListBox both work. First throws when no item matches,
        ' which fails the test.
        lst.SelectedItem = CType(lst.Items, IEnumerable).Cast(Of Object).First(test)
    End Sub

    <Fact> Public Sub VatRateNeedsDepartmentThenSavesWithExternalCodeDeletedOnlyWhenUnused()
        Dim oConn = Db009.OpenChecked()
        ' The test article is seeded first. Deleting VAT id 1 is expected to be refused as in use.
        Db009.ArticoloDiProva(oConn)
        ' The external code rows go before the rate they refer to.
        oConn.ExecuteNonQuery("delete from DECODE_IVA where COD_EXTERN = 'E17'")
        oConn.ExecuteNonQuery("delete from IVA where DESCR = 'IVA 017'")
        oConn.Close()
        Dim msgs = Settings(DialogResult.Yes,
            Sub(f, c)
                Ui017.Click(f, "btnNewIVA")
                Ctl(Of TextBox)(f, "txtDescrIva").Text = "IVA 017"
                Ctl(Of NumericUpDown)(f, "txtPercIva").Value = 4
                Ctl(Of TextBox)(f, "txtCodExternIVA").Text = "E17"
                ' No department is set yet, so this save gives 'Indicare un reparto.' and writes
                ' no row.
                Ui017.Click(f, "btnSaveIVA")
                Assert.Null(Db009.Scalar(c, "select IDIVA from IVA where DESCR = 'IVA 017'"))
                Ctl(Of ComboBox)(f, "cmbRepartoIVA").SelectedItem = "07"
                ' With department 07, the save writes both the rate and its external code.
                Ui017.Click(f, "btnSaveIVA")
                Assert.Equal("07", Db009.Scalar(c, "select REPARTO from IVA where DESCR = 'IVA 017' and PERC = 4"))
                Assert.Equal("E17", Db009.Scalar(c, "select COD_EXTERN from DECODE_IVA where IDIVA = (select IDIVA from IVA where DESCR = 'IVA 017')"))
                ' The new rate is deleted after a confirmation answered Yes. Id 1 is refused as in
                ' use, and the message list shows no confirmation is asked for it.
                For Each nId In {CLng(Db009.Scalar(c, "select IDIVA from IVA where DESCR = 'IVA 017'")), 1L}
                    Pick(Ctl(Of ComboBox)(f, "cmbIVA"), Function(i) i.IdIva = nId)
                    Ui017.Click(f, "btnDelIVA")
                Next
                Assert.Null(Db009.Scalar(c, "select IDIVA from IVA where DESCR = 'IVA 017'"))
                Assert.NotNull(Db009.Scalar(c, "select IDIVA from IVA where IDIVA = 1"))
            End Sub)
        Assert.Equal({"Indicare un reparto.", "Eliminare l'aliquota IVA IVA 017 ?", "Aliquota IVA utilizzata. Impossibile eliminarla."}, msgs.ToArray)
    End Sub

    <Fact> Public Sub PaymentMethodAddedThenDeletedOnConfirm()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from MOD_PAG where DESCR = 'BANCOMAT 017'")
        oConn.Close()
        Dim msgs = Settings(DialogResult.Yes,
            Sub(f, c)
                Ui017.Click(f, "btnNewModPag")
                Ctl(Of TextBox)(f, "txtDescrModPag").Text = "BANCOMAT 017"
                Ctl(Of TextBox)(f, "txtModPagExt").Text = "B17"
                Ui017.Click(f, "btnSaveModPag")
                ' TIPO V is what the form wrote for this new method. The query also checks the
                ' external code.
                Assert.Equal("V", Db009.Scalar(c, "select TIPO from MOD_PAG where DESCR = 'BANCOMAT 017' and CODICE_ESTERNO = 'B17'"))
                Pick(Ctl(Of ComboBox)(f, "cmbModPag"), Function(m) m.Descr = "BANCOMAT 017")
                ' Delete asks for confirmation, answered by the Yes passed to Settings.
                Ui017.Click(f, "btnDelModPag")
                Assert.Null(Db009.Scalar(c, "select IDMOD_PAG from MOD_PAG where DESCR = 'BANCOMAT 017'"))
            End Sub)
        Assert.Equal({"Eliminare la modalità di pagamento BANCOMAT 017 ?"}, msgs.ToArray)
    End Sub

    <Fact> Public Sub PriceListBandsSaveAndReadBackOverlapRefused()
        Try
            Dim msgs = Settings(DialogResult.OK,
                Sub(f, c)
                    Dim lstBox = Ctl(Of ListView)(f, "lstTipoListinoBox")
                    ' Both band lists are emptied, so leftover bands cannot affect the overlap
                    ' check or the read-back.
                    lstBox.Items.Clear()
                    Ctl(Of ListView)(f, "lstTipoListinoOrd").Items.Clear()
                    ' 11:00-13:00 overlaps 08:00-12:00. It is refused without a message box,
                    ' leaving one till band.
                    For Each cOra In {"08:00-12:00", "11:00-13:00"}
                        Ctl(Of Button)(f, "btnNewTipListinoBox").PerformClick()
                        ' Start and end come from either side of the dash, on a fixed date.
                        Ctl(Of DateTimePicker)(f, "dInizio").Value = Date.Parse("2000-01-01 " & cOra.Split("-"c)(0))
                        Ctl(Of DateTimePicker)(f, "dFine").Value = Date.Parse("2000-01-01 " & cOra.Split("-"c)(1))
                        Ctl(Of Button)(f, "btnOKEditTipoListino").PerformClick()
                    Next
                    Assert.Equal(1, lstBox.Items.Count)
                    ' Leaves the band editor before the order band is started.
                    Ctl(Of Button)(f, "btnExitEditTipoListino").PerformClick()
                    Ctl(Of Button)(f, "btnNewTipListinoOrd").PerformClick()
                    Ctl(Of DateTimePicker)(f, "dInizio").Value = #1/1/2000 7:00:00 PM#
                    Ctl(Of DateTimePicker)(f, "dFine").Value = #1/1/2000 11:00:00 PM#
                    ' The order band gets the first cover entry. The till band test below clears
                    ' this choice instead.
                    Ctl(Of ComboBox)(f, "cmbCoperto").SelectedIndex = 0
                    Ctl(Of Button)(f, "btnOKEditTipoListino").PerformClick()
                    SaveWithCompany(f)
                End Sub)
            ' Opening the form a second time reads the saved bands back. Times are listed with a
            ' dot, as 08.00.
            msgs.AddRange(Settings(DialogResult.OK,
                Sub(f, c)
                    Assert.Equal({"08.00", "12.00"}, Ctl(Of ListView)(f, "lstTipoListinoBox").Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).Single.Split(" "c))
                    Assert.Equal("19.00", Ctl(Of ListView)(f, "lstTipoListinoOrd").Items.Cast(Of ListViewItem).Single.Text)
                End Sub))
            Assert.Empty(msgs)
        Finally
            ' the bands would reach the till (013 adds the order band's cover article)
            Dim oConn = Db009.OpenChecked()
            ' Both band properties are deleted in Finally, so a failed run does not leave them in
            ' PROPRIETA_GENERALI.
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA in ('FASCE_TIPO_LISTINO_BOX', 'FASCE_TIPO_LISTINO_ORDINI')")
            oConn.Close()
        End Try
    End Sub

    <Fact> Public Sub ExchangeCurrencySaved()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from VALUTA where IDVALUTA = 'XTS'")
        ' Seeds currency XTS with rounding 2 and a fixed rate of 1.
        oConn.ExecuteNonQuery("insert into VALUTA (IDVALUTA, DESCR, SIMBOLO, ARROTONDAMENTO, CAMBIO_FISSO) values ('XTS', 'PROVA', 'X', 2, 1)")
        oConn.Close()
        Dim msgs = Settings(DialogResult.OK,
            Sub(f, c)
                Pick(Ctl(Of ComboBox)(f, "cmbValutaCambio"), Function(v) v.ToString.Contains("XTS"))
                SaveWithCompany(f)
                ' The stored property equals the combo's display text, and that text must contain
                ' XTS.
                Assert.Equal(Ctl(Of ComboBox)(f, "cmbValutaCambio").Text, Db009.Scalar(c, "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'CODICE_VALUTA_CHANGE'"))
                Assert.Contains("XTS", Ctl(Of ComboBox)(f, "cmbValutaCambio").Text)
                c.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'CODICE_VALUTA_CHANGE'")
                c.ExecuteNonQuery("delete from VALUTA where IDVALUTA = 'XTS'")
            End Sub)
        Assert.Empty(msgs)
    End Sub

    <Fact> Public Sub ReceiptTextAddedForDocumentType()
        Dim oConn = Db009.OpenChecked()
        ' Rows for document type id -1 are cleared, so the check below finds only the new one.
        oConn.ExecuteNonQuery("delete from TEXT_INFO_SCONTRINO where IDTIP_DOC = -1")
        oConn.Close()
        ' The menus are answered + then X. An empty queue afterwards shows both appeared.
        Dim menus As New Queue(Of String)({"+", "X"})
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmBoxMenu", Sub(f)
                               Dim cOpt = menus.Dequeue
                               Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) cOpt.Equals(b.Tag)).PerformClick()
                           End Sub},
            {"frmBase", Sub(f)
                            ' Each text prompt gets the same text when it has a text box; a dialog
                            ' without one is only confirmed.
                            Dim txt = Ui012.Find(Of TextBox)(f)
                            If txt IsNot Nothing Then txt.Text = "TESTO 017"
                            Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                        End Sub}}
        ' Yes answers all three questions, so header, footer and end of validity are all set.
        Dim msgs = Settings(DialogResult.Yes,
            Sub(f, c)
                Pick(Ctl(Of ListBox)(f, "lstTipDocSendMail"), Function(t) t.IdTipDoc = -1)
                Ui017.Click(f, "btnTextInfoScontrino")
                Dim rs As IRecordSet = c.ExecuteQuery("select DESCR, ENABLED, TEXT_HEADER, TEXT_FOOTER, FINE_VALIDITA from TEXT_INFO_SCONTRINO where IDTIP_DOC = -1")
                Assert.Equal("TESTO 017", rs.Fields("DESCR").Value)
                ' Header and footer are stored as bytes and decoded as UTF-8.
                Assert.Equal("TESTO 017", Text.Encoding.UTF8.GetString(rs.Fields("TEXT_HEADER").Value))
                Assert.Equal("TESTO 017", Text.Encoding.UTF8.GetString(rs.Fields("TEXT_FOOTER").Value))
                Assert.False(rs.Fields("FINE_VALIDITA").IsNull)
                rs.Close()
            End Sub, h)
        Assert.Equal(0, menus.Count)
        Assert.Equal({"Inserire testo prima dei prodotti ?", "Inserire testo dopo i prodotti ?", "Inserire fine validita' ?"}, msgs.ToArray)
    End Sub

    <Fact> Public Sub DocumentMailSavedAndTestMailSent()
        Dim msgs = Settings(DialogResult.OK,
            Sub(f, c)
                Pick(Ctl(Of ListBox)(f, "lstTipDocSendMail"), Function(t) t.IdTipDoc = -2)
                Ctl(Of TextBox)(f, "txtTipDocSendMail_MITT").Text = "cassa@prova017.it"
                Ctl(Of TextBox)(f, "txtTipDocSendMail_DEST").Text = "ufficio@prova017.it"
                Ctl(Of TextBox)(f, "txtTipDocSendMail_SMTP").Text = "127.0.0.1"
                ' EV_MAIL_PORT when set, otherwise 8025: the concatenation adds 8025 only when the
                ' variable is missing.
                Ctl(Of TextBox)(f, "txtTipDocSendMail_PORT").Text = Environment.GetEnvironmentVariable("EV_MAIL_PORT") & If(Environment.GetEnvironmentVariable("EV_MAIL_PORT") Is Nothing, "8025", "")
                ' The test mail is sent before saving. Its success text is the only expected
                ' message.
                Ui017.Click(f, "btnTipDocSendMail_TEST")
                SaveWithCompany(f)
                Assert.Equal("ufficio@prova017.it", Db009.Scalar(c, "select MAIL_DEST from TIPDOC_SEND_MAIL where IDTIP_DOC = -2 and SMTP_SERVER = '127.0.0.1'"))
                c.ExecuteNonQuery("delete from TIPDOC_SEND_MAIL where IDTIP_DOC = -2")
            End Sub)
        Assert.Equal({"Spedizione avvenuta. Verificare presso i destinatari."}, msgs.ToArray)
    End Sub

    <Fact> Public Sub ArticlesWithoutCodeGetTheCounterCode()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from ARTICOLI where IDARTICOLO = 9176")
        ' Article 9176 is inserted without CODICE, so the update must give it one.
        oConn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, DESCR, NOME, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9176, 'SENZA CODICE 017', 'SENZA CODICE 017', 1, 0, 0, 0, 0, 0, 0, 0, 0)")
        oConn.ExecuteNonQuery("delete from CODART_CONTATORI where CODICE = 'T17'")
        ' Counter T17 with length 4 and value 0.
        oConn.ExecuteNonQuery("insert into CODART_CONTATORI (CODICE, DESCR, LUNGHEZZA, CONTATORE, DATA_INS, DATA_AGG) values ('T17', 'PROVA 017', 4, 0, SYSDATE, SYSDATE)")
        oConn.Close()
        Dim msgs = Settings(DialogResult.OK,
            Sub(f, c)
                Ctl(Of ComboBox)(f, "cmbTipoCodArt").SelectedItem = "T17"
                ' Fills missing article codes from the chosen counter, so the code must start with
                ' T17.
                Ui017.Click(f, "btnUpdateArticoliNULL")
                Assert.StartsWith("T17", Db009.Scalar(c, "select CODICE from ARTICOLI where IDARTICOLO = 9176").ToString)
                c.ExecuteNonQuery("delete from ARTICOLI where IDARTICOLO = 9176")
            End Sub)
        ' One message, starting 'Aggiornati ', reports the update.
        Assert.Single(msgs)
        Assert.StartsWith("Aggiornati ", msgs(0))
    End Sub

    <Fact> Public Sub UnitExternalCodeSaved()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from DECODE_UDM where IDUDM = 1 and SCALA_UDM = 0")
        oConn.Close()
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmUDM", Sub(f)
                           Dim grd = Ctl(Of DataGridView)(f, "dgvUDM")
                           ' Selection is cleared first, so OK applies only to unit 1, scale 0.
                           grd.ClearSelection()
                           grd.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "1" AndAlso r.Cells(1).Value = "0").Selected = True
                           Ctl(Of TextBox)(f, "txtCodExtern").Text = "PZ17"
                           ' OK saves the code, then Exit closes the dialog so control returns to
                           ' the job.
                           Ui017.Click(f, "btnOK")
                           Ui017.Click(f, "btnExit")
                       End Sub}}
        Dim msgs = Settings(DialogResult.OK,
            Sub(f, c)
                Ui017.Click(f, "btnUDMTable")
                Assert.Equal("PZ17", Db009.Scalar(c, "select COD_EXTERN from DECODE_UDM where IDUDM = 1 and SCALA_UDM = 0"))
                c.ExecuteNonQuery("delete from DECODE_UDM where IDUDM = 1 and SCALA_UDM = 0")
            End Sub, h)
        Assert.Empty(msgs)
    End Sub

    <Fact> Public Sub TillBandEditedWithoutCoverChargeChoice()
        Dim msgs = Settings(DialogResult.OK,
            Sub(f, c)
                Dim lstBox = Ctl(Of ListView)(f, "lstTipoListinoBox")
                lstBox.Items.Clear()
                Ctl(Of Button)(f, "btnNewTipListinoBox").PerformClick()
                Ctl(Of DateTimePicker)(f, "dInizio").Value = #1/1/2000 8:00:00 AM#
                Ctl(Of DateTimePicker)(f, "dFine").Value = #1/1/2000 12:00:00 PM#
                Ctl(Of Button)(f, "btnOKEditTipoListino").PerformClick()
                lstBox.Items(0).Selected = True
                ' OnClick is called directly so the form handles the selected item as it would a
                ' user click.
                Ui012.Invoke(lstBox, "OnClick", EventArgs.Empty)
                Ctl(Of Button)(f, "btnUpdTipListinoBox").PerformClick()
                ' The cover choice is cleared: a till band edit must save without one.
                Ctl(Of ComboBox)(f, "cmbCoperto").SelectedItem = Nothing
                Ctl(Of DateTimePicker)(f, "dFine").Value = #1/1/2000 1:00:00 PM#
                Ctl(Of Button)(f, "btnOKEditTipoListino").PerformClick()
                ' A single item reading 08.00 13.00 shows the band was updated in place rather
                ' than added.
                Assert.Equal("08.00 13.00", lstBox.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).Single)
            End Sub)
        Assert.Empty(msgs)
    End Sub

    <Fact> Public Sub SettingsSavedWithBothVariantBoxesUnchecked()
        Try
            Dim msgs = Settings(DialogResult.OK,
                Sub(f, c)
                    Ctl(Of CheckBox)(f, "chkVariantiPAGA").Checked = False
                    Ctl(Of CheckBox)(f, "chkVARIANTI_GRATIS").Checked = False
                    SaveWithCompany(f)
                    ' NVL turns a null VALORE into GRATIS, so a stored null or GRATIS both pass. A
                    ' missing row gives null and fails.
                    Assert.Equal("GRATIS", Db009.Scalar(c, "select NVL(VALORE, 'GRATIS') from PROPRIETA_GENERALI where PROPRIETA = 'VARIANTI_A_PAGAMENTO'"))
                End Sub)
            Assert.Empty(msgs)
        Finally
            Dim oConn = Db009.OpenChecked()
            ' Removed in Finally, so a failed run does not leave the variant setting changed.
            oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'VARIANTI_A_PAGAMENTO'")
            oConn.Close()
        End Try
    End Sub
End Class
