' Clears EF_CODICI and EF_IVA, seeds an empty CONFIG_CODICE_SDI entry and the IVA code N4, then
' edits the form in two places: the SDI text box saved from the general panel, and the first VAT
' rate in the grid mapped to N4. Each save is checked in the database straight away.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's e-invoice codes (FrmEFConfig): a CONFIG_ value and a VAT rate mapping saved with Conferma and read back.</summary>
<Collection("DralaVex")>
Public Class EFConfigTests

    <Fact> Public Sub ConfigValueAndVatMappingSaveAndReadBack()
        Dim oSeed = Db009.OpenChecked()
        For Each cSql In {"delete from EF_CODICI", "delete from EF_IVA",
                          "insert into EF_CODICI (TABELLA, CODICE, DESCR) values ('CONFIG_CODICE_SDI', '', 'Codice SDI')",
                          "insert into EF_CODICI (TABELLA, CODICE, DESCR) values ('IVA', 'N4', 'Esenti')"}
            oSeed.ExecuteNonQuery(cSql)
        Next
        ' The lowest IDIVA, read before the form opens; the last check assumes grid row 0 is this
        ' rate.
        Dim nIdIva = CLng(Db009.Scalar(oSeed, "select min(IDIVA) from IVA"))
        oSeed.Close()
        Dim msgs = SettingsTests.Drive(Function(c) New DralaVex.FrmEFConfig(c),
            Sub(f, c)
                Dim pnlSdi = Ui012.Find(Of Panel)(f, Function(p) "CONFIG_CODICE_SDI".Equals(p.Tag))
                Ui012.Find(Of TextBox)(pnlSdi).Text = "ABC1234"
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(SettingsTests.Ctl(Of Panel)(f, "pnlGENERALI"), Function(b) "_SAVE_".Equals(b.Tag)).PerformClick()
                Assert.Equal("ABC1234", Db009.Scalar(c, "select CODICE from EF_CODICI where TABELLA = 'CONFIG_CODICE_SDI'").ToString)

                ' Ctl returns a Control, which has no PerformClick, so the method is found and
                ' invoked by reflection on the button's runtime type.
                SettingsTests.Ctl(Of Control)(f, "btnIVA").GetType.GetMethod("PerformClick").Invoke(SettingsTests.Ctl(Of Control)(f, "btnIVA"), Nothing)
                ' Lets the click's UI work finish before pnlGRIDS and its grid are looked up.
                Application.DoEvents()
                Dim pnlGrids = SettingsTests.Ctl(Of Panel)(f, "pnlGRIDS")
                Dim grd = Ui012.Find(Of DataGridView)(pnlGrids)
                Dim cmb = Ui012.Find(Of ComboBox)(pnlGrids, Function(x) x.Tag IsNot Nothing AndAlso x.Tag.ToString.StartsWith("_EDIT_"))
                ' Clearing first leaves row 0 as the only selected row when the mapping is saved.
                grd.ClearSelection()
                grd.Rows(0).Selected = True
                cmb.SelectedItem = cmb.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Id.ToString = "N4")
                Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(pnlGrids, Function(b) b.Tag IsNot Nothing AndAlso b.Tag.ToString.StartsWith("_SAVE_")).PerformClick()
                Assert.Equal("N4", Db009.Scalar(c, "select CODICE from EF_IVA where IDIVA = :pID", New clsParameters(":pID", nIdIva)).ToString)
            End Sub)
        Assert.Empty(msgs)
    End Sub
End Class
