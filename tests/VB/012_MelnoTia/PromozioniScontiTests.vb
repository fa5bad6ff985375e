' Exercises the promotions screen, the discount-code editor and the operator login by setting
' their controls and pressing their buttons. It then checks the message-box texts collected by
' Ui012.AnswerBoxes and the rows written to the database. Each test first deletes what its names
' or fixed ids could have left, so it can run again. Press is the route for every button click: it
' finds a clsBoxButton by name anywhere in the form, then pumps messages so the click's work runs
' before the next step.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>The manager's promotions (frmPromozioni) and discount codes (frmEditCodiciScontiArticoli), as its menu opens them.</summary>
<Collection("WinForms")>
Public Class PromozioniScontiTests

    Private Shared Sub Press(f As Form, cButton As String)
        ' Find returns Nothing when no button has that name, so a renamed button fails here with a
        ' null reference.
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = cButton).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>A promotion without a group is refused; with a group of a category, a minimum and a discount it is saved.</summary>
    <Fact>
    Public Sub PromotionIsSavedOnlyWithAGroup()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' Groups and details are found through the promotion's name, so they are deleted before
        ' the PROMO_NOMI row. Discount code 9110 is re-created with 10 percent.
        For Each cSql In {"delete from PROMO_GRUPPI where IDPROMO in (select IDPROMO from PROMO_NOMI where DESCR = 'PROMO BIBITE')",
                          "delete from PROMO_DETTAGLI where IDPROMO in (select IDPROMO from PROMO_NOMI where DESCR = 'PROMO BIBITE')",
                          "delete from PROMO_NOMI where DESCR = 'PROMO BIBITE'", "delete from CODICI_SCONTO where IDSCONTO = 9110",
                          "insert into CODICI_SCONTO (IDSCONTO, DESCR, PERC, FLAG_RIGHE, QTA_MIN, QTA_SCONTATA) values (9110, 'SCONTO BIBITE', 10, 0, 0, 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        ' msgs receives the text of every box answered, in the order they appear.
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Using f As New frmPromozioni(oConn)
            f.Show()
            Application.DoEvents()
            Press(f, "btnAdd")
            Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDESCR").Text = "PROMO BIBITE"
            ' Saving before any group exists must raise the box that the next line looks for.
            Press(f, "btnSave")
            Assert.Contains("almeno un gruppo", String.Join("|", msgs))
            Press(f, "btnAddGRUPPO")
            ' the category as the category chooser adds it to the selected group
            Dim oGruppo = CType(Ui012.Field(f, "oCurrentPromo"), clsPromo).Gruppi(1)
            ' The category is put straight into the group's lists, as the category chooser would,
            ' because that chooser is not driven here.
            oGruppo.Categorie.Add(9100)
            oGruppo.DescCategorie.Add(9100, "BEVANDE")
            ' The first NumericUpDown on the form is set to 2. It reappears as QTA_MIN in the
            ' final query.
            Ui012.Find(Of NumericUpDown)(f).Value = 2
            ' The minimum-check combo is recognised by its three items starting with "Nessuna".
            ' Index 1 is stored as MOD_CHECK_QTA_MIN = 1.
            Dim cmbQta = Ui012.Find(Of ComboBox)(f, Function(c) c.Items.Count = 3 AndAlso c.Items(0).ToString = "Nessuna")
            cmbQta.SelectedIndex = 1
            Dim cmbSconto = Ui012.Find(Of ComboBox)(f, Function(c) c.Items.Count > 1 AndAlso c.Items(0).ToString = "Nessuno")
            ' First throws if "SCONTO BIBITE" is not among the items, that is, if the screen did
            ' not load the code inserted above.
            cmbSconto.SelectedItem = cmbSconto.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Text = "SCONTO BIBITE")
            Press(f, "btnSave")
        End Using
        tmr.Stop()
        ' The query concatenates the group's minimum, discount, check mode and the detail's
        ' category. The values 2, 9110, 1 and 9100 come from the steps above, and the promotion
        ' must also be ENABLED = 1.
        Assert.Equal("2|9110|1|9100", Db009.Scalar(oConn, "select G.QTA_MIN || '|' || G.IDSCONTO || '|' || G.MOD_CHECK_QTA_MIN || '|' || D.IDCATEGORIA " &
                                                   "from PROMO_NOMI N, PROMO_GRUPPI G, PROMO_DETTAGLI D where N.DESCR = 'PROMO BIBITE' and N.ENABLED = 1 " &
                                                   "and G.IDPROMO = N.IDPROMO and D.IDPROMO = N.IDPROMO and D.GRUPPO_PROMO = G.GRUPPO_PROMO"))
        oConn.Close()
    End Sub

    ''' <summary>A group with a percentage discount whose application mode is set to "Nessuno" is refused, and nothing is saved.</summary>
    <Fact>
    Public Sub PercentageDiscountWithoutAModeIsRefused()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        ' The cleanup follows the same order as the test above, using its own name and discount id
        ' 9111.
        For Each cSql In {"delete from PROMO_GRUPPI where IDPROMO in (select IDPROMO from PROMO_NOMI where DESCR = 'PROMO SENZA MODO')",
                          "delete from PROMO_DETTAGLI where IDPROMO in (select IDPROMO from PROMO_NOMI where DESCR = 'PROMO SENZA MODO')",
                          "delete from PROMO_NOMI where DESCR = 'PROMO SENZA MODO'", "delete from CODICI_SCONTO where IDSCONTO = 9111",
                          "insert into CODICI_SCONTO (IDSCONTO, DESCR, PERC, FLAG_RIGHE, QTA_MIN, QTA_SCONTATA) values (9111, 'SCONTO SENZA MODO', 10, 0, 0, 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim msgs As New List(Of String)
        Dim tmr = Ui012.AnswerBoxes(DialogResult.OK, msgs)
        Using f As New frmPromozioni(oConn)
            f.Show()
            Application.DoEvents()
            Press(f, "btnAdd")
            Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDESCR").Text = "PROMO SENZA MODO"
            Press(f, "btnAddGRUPPO")
            Dim oGruppo = CType(Ui012.Field(f, "oCurrentPromo"), clsPromo).Gruppi(1)
            oGruppo.Categorie.Add(9100)
            oGruppo.DescCategorie.Add(9100, "BEVANDE")
            Ui012.Find(Of NumericUpDown)(f).Value = 2
            Ui012.Find(Of ComboBox)(f, Function(c) c.Items.Count = 3 AndAlso c.Items(0).ToString = "Nessuna").SelectedIndex = 1
            Dim cmbSconto = Ui012.Find(Of ComboBox)(f, Function(c) c.Items.Count > 1 AndAlso c.Items(0).ToString = "Nessuno")
            cmbSconto.SelectedItem = cmbSconto.Items.Cast(Of ClassiInterfaccia.clsItemComboStandard).First(Function(i) i.Text = "SCONTO SENZA MODO")
            ' The discount combo's Tag holds its mode combo, and index 0 is "Nessuno", which the
            ' percentage discount does not accept.
            CType(cmbSconto.Tag, ComboBox).SelectedIndex = 0 ' the mode: "Nessuno"
            Press(f, "btnSave")
        End Using
        tmr.Stop()
        ' The message names group 1, the only group added.
        Assert.Contains("Indicare la modalità corretta di applicazione dello sconto per il gruppo 1", msgs)
        ' No PROMO_NOMI row means the refusal came before anything was written.
        Assert.Null(Db009.Scalar(oConn, "select IDPROMO from PROMO_NOMI where DESCR = 'PROMO SENZA MODO'"))
        oConn.Close()
    End Sub

    ''' <summary>A new discount code is saved and the discounted-prices view gets its column.</summary>
    <Fact>
    Public Sub NewDiscountCodeIsSavedWithItsViewColumn()
        Dim oConn As IConnection = Db009.OpenChecked()
        ' Only the description identifies the code; its id is assigned when the form saves.
        oConn.ExecuteNonQuery("delete from CODICI_SCONTO where DESCR = 'SCONTO DIPENDENTI'")
        Using f As New frmEditCodiciScontiArticoli(oConn)
            f.Show()
            Application.DoEvents()
            Press(f, "btnADD")
            Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDescr").Text = "SCONTO DIPENDENTI"
            Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtCodice").Text = "DIP15"
            Ui012.Find(Of NumericUpDown)(f, Function(n) n.Name = "numPerc").Value = 15
            Press(f, "btnSave")
        End Using
        ' The typed code must land in ID_EVO_DISCOUNT, and no start of validity may be set.
        Dim nId = Db009.Scalar(oConn, "select IDSCONTO from CODICI_SCONTO where DESCR = 'SCONTO DIPENDENTI' and PERC = 15 and ID_EVO_DISCOUNT = 'DIP15' and INIZIO_VALIDITA is null")
        Assert.NotNull(nId)
        ' The column name is built from the new id, so an id of 9150 means the view must have
        ' SCONTO_9150. USER_TAB_COLUMNS is Oracle's dictionary view of the current user's columns.
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from USER_TAB_COLUMNS where TABLE_NAME = 'V_ARTICOLI_SCONTI' and COLUMN_NAME = :pCOL", New clsParameters(":pCOL", "SCONTO_" & nId.ToString)))
        oConn.Close()
    End Sub

    ''' <summary>The operator login that guards promotions and discount codes: a wrong password is refused on the form, an
    ''' operator whose group holds EDIT_PROMOZIONI gets in.</summary>
    <Fact>
    Public Sub OperatorWithThePermissionLogsIn()
        Dim oConn As IConnection = Db009.OpenChecked()
        ClasseOperatore.clsOperatore.CheckDatabase(oConn, True) ' the operator tables, as the suite's start (015) makes them before any login
        ' Child rows go before OPERATORI. The inserts give operator 9140 (login t012) a group 9141
        ' that holds EDIT_PROMOZIONI, and store the password as an upper-case MD5 hash.
        For Each cSql In {"delete from PWD_OPERATORI where IDOPERATORE = 9140", "delete from GRUPPI_OPERATORI_LINK where IDOPERATORE = 9140",
                          "delete from OPERAZIONI_ABILITATE_GRUPPI where IDGRUPPO = 9141", "delete from OPERATORI where IDOPERATORE = 9140",
                          "insert into OPERATORI (IDOPERATORE, LOGIN, PASSWORD, NOME, IDSTATO_RIGA) values (9140, 't012', 'segreta', 'CASSIERE PROMO', 0)",
                          "insert into PWD_OPERATORI (IDOPERATORE, PASSWORD, DATA_INS) values (9140, UPPER(MD5('segreta')), SYSDATE)",
                          "insert into GRUPPI_OPERATORI_LINK (IDGRUPPO, IDOPERATORE) values (9141, 9140)",
                          "insert into OPERAZIONI_ABILITATE_GRUPPI (IDOPERAZIONE, IDGRUPPO) values ('EDIT_PROMOZIONI', 9141)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Using f As New frmLoginUserMelnoTia(oConn, "EDIT_PROMOZIONI")
            f.Show()
            Application.DoEvents()
            ' The wrong password is tried first on the same open form, then the right one.
            For Each cPsw In {"sbagliata", "segreta"}
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtLOGIN").Text = "t012"
                Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtPASSWORD").Text = cPsw
                Press(f, "btnOK")
                ' A refused login leaves DialogResult at None and the form open; the accepted one
                ' sets OK.
                Assert.Equal(If(cPsw = "segreta", DialogResult.OK, DialogResult.None), f.DialogResult)
            Next
            ' After the accepted login the form exposes the operator who logged in, with
            ' IdOperatore compared as a Long.
            Assert.Equal(9140L, f.Operatore.IdOperatore)
        End Using
        oConn.Close()
    End Sub

End Class
