' Drives 017's workstation form against seeded database rows. Each test deletes the rows a
' previous run may have left, inserts the printer, keyboard, zone, till or payment rows it needs
' on its own connection, and closes that connection. Only then does it run the form through
' SettingsTests.Drive. Inside the job, it checks the stored rows through the form's connection and
' runs the same deletes again before Drive closes that connection. If an assertion fails first,
' those deletes are skipped, and the deletes at the start of the next run clear the leftovers
' instead.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's workstations (frmPostazioni): a new till with its keyboard, cash drawer, receipt printer and billing of other
''' workstations' orders, every setting after them saved too, and the checks before the save.</summary>
<Collection("DralaVex")>
Public Class WorkstationsTests

    <Fact> Public Sub NewTillSavesKeyboardAndReceiptPrinter()
        Dim oSeed = Db009.OpenChecked()
        ' The child tables come first. Their rows are found through the till's description, so
        ' once the POSTAZIONI row is gone they could no longer be reached. The fixed ids 9171 to
        ' 9173 keep the seeded printer, keyboard and zone apart from other data.
        Dim aClean = {"delete from STAMPA_ORDINI_ALTRE_POSTAZIONI where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017')",
                      "delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017')",
                      "delete from TASTIERE_POSTAZIONI where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017')",
                      "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017')",
                      "delete from POSTAZIONI where DESCR = 'CASSA 017'",
                      "delete from STAMPANTI where IDPRINT = 9171", "delete from TASTIERE where IDTASTIERA = 9172", "delete from ZONE_LOCALE where IDZONA = 9173"}
        ' Concat runs every delete before the inserts, so a second run does not fail on ids that
        ' already exist.
        For Each cSql In aClean.Concat({"insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO, PARAMETRI) values (9171, 'STAMPANTE 017', 'FS', 'DEMO FISCALE', '')",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO) values (9172, 'PROVA017 CASSA', 0)",
                          "insert into ZONE_LOCALE (IDZONA, DESCR) values (9173, 'ZONA 017')"})
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmPostazioni(c),
            Sub(f, c)
                Ui017.Click(f, "btnNew")
                ' Saving right after New, with no description, must give the first expected
                ' message, "Inserire la descrizione della cassa".
                Ui017.Click(f, "btnSaveCassa")
                SettingsTests.Ctl(Of TextBox)(f, "txtDESCR").Text = "CASSA 017"
                Dim cmbTipo = SettingsTests.Ctl(Of ComboBox)(f, "cmbTipoIdentificativo")
                cmbTipo.SelectedIndex = 0
                SettingsTests.Ctl(Of TextBox)(f, "txtIDSecurity").Text = "PC017"
                Dim cmbZona = SettingsTests.Ctl(Of ComboBox)(f, "cmbZona")
                ' The zone entry is matched through the text form of its Id, against the seeded id
                ' 9173.
                cmbZona.SelectedItem = cmbZona.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id.ToString = "9173")
                Dim cmbTas = SettingsTests.Ctl(Of ComboBox)(f, "cmbTastiere")
                ' The keyboard items are read as Object and their ID through late binding, then
                ' matched to the seeded keyboard 9172.
                cmbTas.SelectedItem = cmbTas.Items.Cast(Of Object).First(Function(i) CLng(i.ID) = 9172)
                Dim cmbCash = SettingsTests.Ctl(Of ComboBox)(f, "cmbCashDrawer")
                ' Only the drawer entry is chosen here. The saved value checked below also carries
                ' COM=4, BAUDRATE=9600 and the other serial settings, which the test never sets,
                ' so they come from the form.
                cmbCash.SelectedItem = cmbCash.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id.ToString = "IBM_CASH_DRAWER")
                SettingsTests.Ctl(Of CheckBox)(f, "chkTipDocSCONTRINO").Checked = True
                Dim cmbPrn = SettingsTests.Ctl(Of ComboBox)(f, "cmbPrinterSCONTRINO")
                ' The receipt document type is ticked but has no printer. The save must be refused
                ' with the second expected message, and no POSTAZIONI row may exist yet.
                cmbPrn.SelectedItem = Nothing
                Ui017.Click(f, "btnSaveCassa")
                Assert.Null(Db009.Scalar(c, "select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017'"))
                cmbPrn.SelectedItem = cmbPrn.Items.Cast(Of Printers.mdlPrintDef.clsPrinter).First(Function(p) p.IdPrint = 9171)
                ' Ticking this box must produce a row in STAMPA_ORDINI_ALTRE_POSTAZIONI, checked
                ' below as IDTIP_DOC 10.
                SettingsTests.Ctl(Of CheckBox)(f, "chkFATTURA_OrdiniAltri").Checked = True
                Ui017.Click(f, "btnSaveCassa")
                ' The new till's id is read back once and bound as :pID for every check that
                ' follows.
                Dim par As New clsParameters(":pID", Db009.Scalar(c, "select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017'"))
                ' The expected values are Decimal literals, so each check passes only if Scalar
                ' returns the number as a Decimal equal to the seeded id.
                Assert.Equal(9172D, Db009.Scalar(c, "select IDTASTIERA from TASTIERE_POSTAZIONI where IDPOSTAZIONE = :pID", par))
                Assert.Equal("IBM_CASH_DRAWER:COM=4;BAUDRATE=9600;PARITY=NONE;STOPBITS=ONE;DATABITS=8;",
                             Db009.Scalar(c, "select VALORE from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'CASH_DRAWER'", par))
                ' The receipt document type's id comes from the SCONTR enum value and is joined
                ' into the SQL text.
                Assert.Equal(9171D, Db009.Scalar(c, "select IDPRINT from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC = " &
                                                 CLng(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.SCONTR), par))
                Assert.Equal(10D, Db009.Scalar(c, "select IDTIP_DOC from STAMPA_ORDINI_ALTRE_POSTAZIONI where IDPOSTAZIONE = :pID", par))
                ' the settings saved after that row: start mode, paper check, display message
                Assert.Equal("CASSA", Db009.Scalar(c, "select VALORE from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA = 'MODALITA_AVVIO'", par))
                ' Exactly three rows must exist across these three property names. This shows the
                ' save went on past the printer rows to the later settings.
                Assert.Equal(3D, Db009.Scalar(c, "select count(*) from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = :pID and PROPRIETA in ('CONTROLLO_CARTA', 'MESSAGGIO_DISPLAY', 'VENDITE_ESTERNE')", par))
                ' These deletes run on the form's connection inside the job, before Drive closes
                ' that connection.
                For Each cSql In aClean
                    c.ExecuteNonQuery(cSql)
                Next
            End Sub)
        ' Exactly the two refusals are expected, in this order. The successful third save raises
        ' no message box.
        Assert.Equal({"Inserire la descrizione della cassa", "Selezionare una stampante per gli Scontrini fiscali."}, msgs.ToArray)
    End Sub

    ''' <summary>The receipt printer chosen for a new till is deleted (from the printers screen) before Salva: the printer
    ''' can't be stored, and the save says so.</summary>
    <Fact> Public Sub TillSaveWhosePrinterCannotBeStoredReportsTheError()
        Dim oSeed = Db009.OpenChecked()
        Dim aClean = {"delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017 P')",
                      "delete from TASTIERE_POSTAZIONI where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017 P')",
                      "delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE in (select IDPOSTAZIONE from POSTAZIONI where DESCR = 'CASSA 017 P')",
                      "delete from POSTAZIONI where DESCR = 'CASSA 017 P'",
                      "delete from STAMPANTI where IDPRINT = 9175", "delete from TASTIERE where IDTASTIERA = 9177", "delete from ZONE_LOCALE where IDZONA = 9176"}
        For Each cSql In aClean.Concat({"insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO, PARAMETRI) values (9175, 'STAMPANTE 017 P', 'FS', 'DEMO FISCALE', '')",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO) values (9177, 'PROVA017 CASSA P', 0)",
                          "insert into ZONE_LOCALE (IDZONA, DESCR) values (9176, 'ZONA 017 P')"})
            ' The same order as in the first test applies: deletes of a previous run's rows, then
            ' the seeded printer 9175, keyboard 9177 and zone 9176.
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmPostazioni(c),
            Sub(f, c)
                Ui017.Click(f, "btnNew")
                SettingsTests.Ctl(Of TextBox)(f, "txtDESCR").Text = "CASSA 017 P"
                SettingsTests.Ctl(Of ComboBox)(f, "cmbTipoIdentificativo").SelectedIndex = 0
                SettingsTests.Ctl(Of TextBox)(f, "txtIDSecurity").Text = "PC017P"
                Dim cmbZona = SettingsTests.Ctl(Of ComboBox)(f, "cmbZona")
                cmbZona.SelectedItem = cmbZona.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id.ToString = "9176")
                Dim cmbTas = SettingsTests.Ctl(Of ComboBox)(f, "cmbTastiere")
                cmbTas.SelectedItem = cmbTas.Items.Cast(Of Object).First(Function(i) CLng(i.ID) = 9177)
                SettingsTests.Ctl(Of CheckBox)(f, "chkTipDocSCONTRINO").Checked = True
                Dim cmbPrn = SettingsTests.Ctl(Of ComboBox)(f, "cmbPrinterSCONTRINO")
                cmbPrn.SelectedItem = cmbPrn.Items.Cast(Of Printers.mdlPrintDef.clsPrinter).First(Function(p) p.IdPrint = 9175)
                ' The printer row is deleted after it was picked. The combo still holds it, but
                ' its row no longer exists when the till is saved.
                c.ExecuteNonQuery("delete from STAMPANTI where IDPRINT = 9175")
                Ui017.Click(f, "btnSaveCassa")
                For Each cSql In aClean
                    c.ExecuteNonQuery(cSql)
                Next
            End Sub)
        ' The only message box must be the save error. The form raises no other box before or
        ' after it.
        Assert.Single(msgs)
        Assert.StartsWith("Errore durante il salvataggio della cassa", msgs(0))
    End Sub

    ''' <summary>A till with no zone whose stored payment list is '97311': picking it loads its settings, and of the methods
    ''' 9731 and 97311 only 97311 is ticked.</summary>
    <Fact> Public Sub TillWithoutZoneLoadsOnlyItsPaymentMethods()
        Dim oSeed = Db009.OpenChecked()
        ' The stored payment list is '97311', which contains 9731 as text. Ticking only 97311
        ' therefore shows that loading matches whole ids, not substrings.
        Dim aClean = {"delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = 9732", "delete from POSTAZIONI where IDPOSTAZIONE = 9732",
                      "delete from MOD_PAG where IDMOD_PAG in (9731, 97311)"}
        ' IDZONA is NULL, so loading must cope with a till that has no zone. TIPO 1 and the
        ' STRINGID give the till the data it needs to appear in cmbCASSE.
        For Each cSql In aClean.Concat({"insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID, TIPO, IDZONA) values (9732, 'CASSA 017 SENZA ZONA', 'PC017Z', 1, NULL)",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9732, 'LOGIN_OPERATORE', 'ABILITATO')",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9732, 'MODALITA_PAGAMENTO_PREVISTE', '97311')",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO) values (9731, 'PAGAMENTO 017 A', 'C', 0, 0)",
                          "insert into MOD_PAG (IDMOD_PAG, DESCR, TIPO, PERCENTUALE, IDSTATO) values (97311, 'PAGAMENTO 017 B', 'V', 0, 0)"})
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmPostazioni(c),
            Sub(f, c)
                Dim cmbCasse = SettingsTests.Ctl(Of ComboBox)(f, "cmbCASSE")
                ' Choosing the till in the combo is what loads its settings into the form.
                cmbCasse.SelectedItem = cmbCasse.Items.Cast(Of ClassiInterfaccia.ClientPC).First(Function(p) p.ClientID = 9732)
                ' The stored LOGIN_OPERATORE value 'ABILITATO' must show up as the ticked login
                ' box.
                Assert.True(SettingsTests.Ctl(Of CheckBox)(f, "chkLOGIN").Checked)
                Assert.True(SettingsTests.Ctl(Of TextBox)(f, "txtDESCR").Enabled)
                Dim lst = SettingsTests.Ctl(Of CheckedListBox)(f, "CheckedListBoxModPag")
                ' Only the two seeded methods are looked at, by their description prefix. Other
                ' payment methods in the database therefore do not affect the result.
                Dim aTicked = lst.CheckedItems.Cast(Of Object).Select(Function(i) i.ToString).Where(Function(d) d.StartsWith("PAGAMENTO 017")).ToArray
                Assert.Equal({"PAGAMENTO 017 B"}, aTicked)
                For Each cSql In aClean
                    c.ExecuteNonQuery(cSql)
                Next
            End Sub)
        ' Loading must complete without any message box.
        Assert.Empty(msgs)
    End Sub

    ''' <summary>A till whose stored opacity is not a number: picking it says that its settings could not be loaded.</summary>
    <Fact> Public Sub TillWhoseSettingsCannotBeLoadedSaysSo()
        Dim oSeed = Db009.OpenChecked()
        Dim aClean = {"delete from POSTAZIONI_PROPRIETA where IDPOSTAZIONE = 9733", "delete from POSTAZIONI where IDPOSTAZIONE = 9733"}
        ' 'ALTA' is not a number, so loading the OPACITY_EVBOX setting fails for this till.
        For Each cSql In aClean.Concat({"insert into POSTAZIONI (IDPOSTAZIONE, DESCR, STRINGID, TIPO, IDZONA) values (9733, 'CASSA 017 OPACITA', 'PC017O', 1, NULL)",
                          "insert into POSTAZIONI_PROPRIETA (IDPOSTAZIONE, PROPRIETA, VALORE) values (9733, 'OPACITY_EVBOX', 'ALTA')"})
            oSeed.ExecuteNonQuery(cSql)
        Next
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmPostazioni(c),
            Sub(f, c)
                Dim cmbCasse = SettingsTests.Ctl(Of ComboBox)(f, "cmbCASSE")
                ' Selecting the till starts the load that is expected to fail. The single message
                ' is checked after Drive returns.
                cmbCasse.SelectedItem = cmbCasse.Items.Cast(Of ClassiInterfaccia.ClientPC).First(Function(p) p.ClientID = 9733)
                For Each cSql In aClean
                    c.ExecuteNonQuery(cSql)
                Next
            End Sub)
        Assert.Single(msgs)
        Assert.StartsWith("Errore durante il caricamento della cassa", msgs(0))
    End Sub
End Class
