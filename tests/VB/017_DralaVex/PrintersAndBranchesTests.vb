' Tests printers and keyboards per branch and zone against the database. The printer and branch
' forms are opened through SettingsTests.Drive, which hands a connection to the form factory and
' returns the message texts shown during the job. The printer test saves a network printer after a
' refused empty save. It then shows that delete is blocked while a workstation and document-type
' row references the printer. The branch test seeds a branch, zone and keyboard under fixed ids
' and checks the grid and the saved assignment. The copy test deselects a printer before choosing
' copy targets and checks STAMPANTI_COPY.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's printers (frmStampanti) and keyboards per branch and zone (frmTastiereFilialiZone).</summary>
<Collection("DralaVex")>
Public Class PrintersAndBranchesTests

    <Fact> Public Sub NetworkPrinterSavedAndDeletedOnlyWhenUnused()
        Dim oSeed = Db009.OpenChecked()
        ' Mapping rows go first because they reference the printer by IDPRINT and are found
        ' through its name.
        oSeed.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPRINT in (select IDPRINT from STAMPANTI where NOME = 'RETE 017')")
        oSeed.ExecuteNonQuery("delete from STAMPANTI where NOME = 'RETE 017'")
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmStampanti(c),
            Sub(f, c)
                Ui017.Click(f, "btnNEW")
                ' Saving before any name is entered must give the first expected message and write
                ' no row.
                Ui017.Click(f, "btnSAVE")
                SettingsTests.Ctl(Of TextBox)(f, "txtNome").Text = "RETE 017"
                Dim cmbTipo = SettingsTests.Ctl(Of ComboBox)(f, "cmbTipo")
                ' The type item is found by its description text rather than its position in the
                ' combo.
                cmbTipo.SelectedItem = cmbTipo.Items.Cast(Of Object).First(Function(i) i.ToString = Printers.mdlPrintDef.TipoStampanteDescrizione(Printers.mdlPrintDef.TipoStampante.NonFiscaleRete))
                SettingsTests.Ctl(Of ComboBox)(f, "cmbModello").SelectedItem = "CUSTOM KUBE RETE"
                SettingsTests.Ctl(Of TextBox)(f, "txtIPRete").Text = "127.0.0.1:9100"
                Ui017.Click(f, "btnSAVE")
                ' One query checks that name, type NR, model and the IP= parameter string were all
                ' stored. Null means the save wrote nothing matching.
                Dim nId = Db009.Scalar(c, "select IDPRINT from STAMPANTI where NOME = 'RETE 017' and TIPO = 'NR' and MODELLO = 'CUSTOM KUBE RETE' and PARAMETRI = 'IP=127.0.0.1:9100'")
                Assert.NotNull(nId)
                ' Links the printer to the lowest workstation id and the lowest document type id.
                ' The printer is then in use, so the next delete must be refused.
                c.ExecuteNonQuery("insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT) select min(IDPOSTAZIONE), (select min(IDTIP_DOC) from TIPO_DOCUMENTO), :pID from POSTAZIONI", New clsParameters(":pID", nId))
                Dim lst = SettingsTests.Ctl(Of ListView)(f, "lstPrint")
                lst.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "RETE 017").Selected = True
                ' First delete: refused with the second expected message, and the row survives.
                Ui017.Click(f, "btnDELETE")
                Assert.NotNull(Db009.Scalar(c, "select IDPRINT from STAMPANTI where NOME = 'RETE 017'"))
                ' Removing the mapping makes the printer unused, so the second delete removes it
                ' without any message.
                c.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPRINT = :pID", New clsParameters(":pID", nId))
                Ui017.Click(f, "btnDELETE")
                Assert.Null(Db009.Scalar(c, "select IDPRINT from STAMPANTI where NOME = 'RETE 017'"))
            End Sub)
        ' The exact sequence shows that only these two messages appeared: no delete confirmation,
        ' and the refusal text split by a CRLF.
        Assert.Equal({"Indicare una descrizione stampante valida.", "Questa stampante viene utilizzata da alcune casse." & vbCrLf & "Impossibile eliminarla."}, msgs.ToArray)
    End Sub

    <Fact> Public Sub KeyboardChosenForBranchZoneSaved()
        Dim oSeed = Db009.OpenChecked()
        ' Deletes in dependency order: assignments, then branch, registry row, keyboard and zone.
        ' The same list runs before seeding and again at the end of the job.
        Dim aClean = {"delete from TASTIERE_FILIALI where IDANAGRAFICA = 9174", "delete from FILIALI where IDANAGRAFICA = 9174",
                      "delete from ANAGRAFICA where IDANAGRAFICA = 9174", "delete from TASTIERE where IDTASTIERA = 9172",
                      "delete from ZONE_LOCALE where IDZONA = 9173"}
        ' The branch starts with IDTASTIERA 0 in FILIALI, so any assignment found later comes from
        ' the form.
        For Each cSql In aClean.Concat({"insert into ANAGRAFICA (IDANAGRAFICA, DESCR) values (9174, 'FILIALE 017')",
                          "insert into FILIALI (IDANAGRAFICA, ENABLED, IDTASTIERA) values (9174, 1, 0)",
                          "insert into TASTIERE (IDTASTIERA, DESCR, TIPO) values (9172, 'PROVA017 FILIALE', 0)",
                          "insert into ZONE_LOCALE (IDZONA, DESCR) values (9173, 'ZONA 017')"})
            oSeed.ExecuteNonQuery(cSql)
        Next
        ' Counted after seeding. The grid must show one row for branch 9174 per zone; for example,
        ' five zones give five rows.
        Dim nZone = CInt(Db009.Scalar(oSeed, "select count(*) from ZONE_LOCALE"))
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.frmTastiereFilialiZone(c),
            Sub(f, c)
                Dim grd = SettingsTests.Ctl(Of DataGridView)(f, "dgvFilialiZone")
                Dim rows = grd.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells("IDANAGRAFICA").Value = "9174").ToList
                Assert.Equal(nZone, rows.Count)
                ' The selected row picks the branch and zone pair the OK click saves.
                rows.First(Function(r) r.Cells("IDZONA").Value = "9173" AndAlso r.Cells("ZONA").Value = "ZONA 017").Selected = True
                Dim cmb = SettingsTests.Ctl(Of ComboBox)(f, "cmbTastiera")
                ' The combo holds clsItemComboStandard items, matched on the text of their Id.
                cmb.SelectedItem = cmb.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id.ToString = "9172")
                Ui017.Click(f, "btnOK")
                ' The expected value is written as Decimal to match the type Scalar returns for
                ' this column.
                Assert.Equal(9172D, Db009.Scalar(c, "select IDTASTIERA from TASTIERE_FILIALI where IDANAGRAFICA = 9174 and IDZONA = 9173"))
                ' Exactly one assignment for the branch, so saving one zone wrote no rows for the
                ' other zones.
                Assert.Equal(1, CInt(Db009.Scalar(c, "select count(*) from TASTIERE_FILIALI where IDANAGRAFICA = 9174")))
                ' Cleanup inside the job, while the connection from Drive is still open.
                For Each cSql In aClean
                    c.ExecuteNonQuery(cSql)
                Next
            End Sub)
        Assert.Empty(msgs)
    End Sub

    ''' <summary>A printer picked, the pick cleared by a click on empty list space, then Copy: the copy targets chosen there are
    ''' saved with the printer.</summary>
    <Fact> Public Sub CopyTargetsChosenAfterListSelectionCleared()
        Dim oConn = Db009.OpenChecked()
        ' Copy rows are deleted before their printers. The same deletes run again after the
        ' checks.
        Dim aClean = {"delete from STAMPANTI_COPY where IDPRINT in (9733, 9734)", "delete from STAMPANTI where IDPRINT in (9733, 9734)"}
        For Each cSql In aClean.Concat({"insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO, PARAMETRI) values (9733, 'COPIA 017 A', 'NR', 'CUSTOM KUBE RETE', 'IP=127.0.0.1:9100')",
                          "insert into STAMPANTI (IDPRINT, NOME, TIPO, MODELLO, PARAMETRI) values (9734, 'COPIA 017 B', 'NR', 'CUSTOM KUBE RETE', 'IP=127.0.0.1:9101')"})
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmMenuChecks", Sub(f)
                                  ' Only printer 9734 is checked in the targets dialog, found by
                                  ' its tag. The row saved for 9733 must point at it.
                                  Ui012.Find(Of ClassiInterfaccia.clsBoxCheckBox)(f, Function(x) "9734".Equals(x.Tag.ToString)).Checked = True
                                  Ui017.Click(f, "btnOK_c")
                              End Sub}}
        Try
            Dim msgs = Ui017.Dialogs(DialogResult.OK, h,
                Sub()
                    Using f As New DralaVex.frmStampanti(oConn)
                        f.Show()
                        Application.DoEvents()
                        Dim lst = SettingsTests.Ctl(Of ListView)(f, "lstPrint")
                        Dim it = lst.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "COPIA 017 A")
                        ' Selecting then deselecting leaves the list with no selected item, the
                        ' state the summary describes, before Copy is pressed.
                        it.Selected = True
                        it.Selected = False
                        Ui017.Click(f, "btnCOPY")
                        Ui017.Click(f, "btnSAVE")
                        ' The copy target stored for 9733 must be 9734.
                        Assert.Equal(9734D, Db009.Scalar(oConn, "select IDPRINT_COPY from STAMPANTI_COPY where IDPRINT = 9733"))
                        f.Close()
                    End Using
                End Sub)
            ' No message box appeared during Copy or Save.
            Assert.Empty(msgs)
            For Each cSql In aClean
                oConn.ExecuteNonQuery(cSql)
            Next
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
