' Drives the operator-management forms from code on the CINEMA schema and checks what each form
' leaves in the database. The constructor prepares the tables and records the current value of
' each setting the tests may change, from both parametri_cassa and evolution.proprieta_generali.
' It also starts a timer that closes each message box and keeps its text in aMessages for later
' assertions. Tests register the operators and groups they create in aOperatori and aGruppi.
' Dispose restores the recorded settings, empties and deletes the groups, deletes the operators'
' rows and closes the connection. Dialogs that a button opens modally are answered by timers armed
' before the click.
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports ClasseOperatore
Imports GestioneOperatori
Imports Microsoft.Data.Sqlite
Imports Priradex.Data

''' <summary>
''' 028's screens driven from code on the CINEMA schema, as an operator manager uses them after the
''' start code (clsOperatore.CheckDatabase); a timer answers each modal dialog as a user would.
''' </summary>
<Collection("Operatori CINEMA")>
Public Class GestioneOperatoriTests
    Implements IDisposable

    ''' <summary>
    ''' One connection per test instance. Every form built in the tests uses it, and Dispose closes
    ''' it.
    ''' </summary>
    Private ReadOnly oConn As Priradex.Data.oracle.CConnectionOracle = TestDb.Open("cinema")
    ''' <summary>
    ''' The first 8 hex digits of a GUID. It is appended to logins, passwords, group names and
    ''' codes, so rows made by one instance do not collide with rows from other runs.
    ''' </summary>
    Private ReadOnly cTag As String = Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' Keys are "table|setting", e.g. "parametri_cassa|HIERARCHY_USERS". The value is Nothing when
    ''' the setting had no row, and Dispose then leaves it deleted.
    ''' </summary>
    Private ReadOnly oSaved As New Dictionary(Of String, Object)
    ''' <summary>Where the settings stand: table, name column, value column.</summary>
    Private Shared ReadOnly aParametri As String()() = {New String() {"parametri_cassa", "property_name", "property_value"}, New String() {"evolution.proprieta_generali", "proprieta", "valore"}}
    ''' <summary>
    ''' Ids of operators whose rows Dispose deletes from every operator table.
    ''' </summary>
    Private ReadOnly aOperatori As New List(Of Long)
    ''' <summary>
    ''' Groups that Dispose empties and deletes.
    ''' </summary>
    Private ReadOnly aGruppi As New List(Of clsGruppoOperatori)
    ''' <summary>
    ''' The text of every message box the timer closed, in the order they were closed.
    ''' </summary>
    Private ReadOnly aMessages As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks only while a message loop runs, as it does inside a modal
    ''' message box, so it can close boxes the forms raise.
    ''' </summary>
    Private ReadOnly tmrBoxes As New Timer With {.Interval = 100}

    Public Sub New()
        OperatoriTests.Negozio().Close()
        ' The table checks run before any setting is read, so the tables the tests query exist.
        clsOperatore.CheckDatabase(oConn, False)
        clsOperazione.CheckTableOperazioni(oConn)
        ' the settings, and the shop's copies of them that the settings screen writes (EVOLUTION_ENABLED)
        For Each cName As String In {"CECHK_AND_CAMBIO_PASSWORD", "GG_SCADENZA_PASSWORD", "DAY_ASK_CHG_PWD", "HM_STORICAL_PWD_COMP", "MINLENGHT_PWD_POLICY", "HIERARCHY_USERS", "PRELIEVO_CASH_MANAGER", "CONCESSION_ENABLED", "CONCESSION_NCR"}
            For Each cTab In aParametri
                ' The table and column names come from aParametri and are concatenated into the
                ' SQL; only the setting name is a bind parameter.
                Dim rs As IRecordSet = oConn.ExecuteQuery("select " & cTab(2) & " from " & cTab(0) & " where " & cTab(1) & " = :pN", New clsParameters(":pN", cName))
                ' EOF means the setting has no row. Nothing is stored so that Dispose deletes the
                ' setting without reinserting it.
                oSaved(cTab(0) & "|" & cName) = If(rs.EOF, Nothing, rs.Fields(0).Value)
            Next
        Next
        ' every message box the screens raise is closed and its text kept
        AddHandler tmrBoxes.Tick, Sub()
                                 ' ToList copies the open forms first, because closing one changes
                                 ' Application.OpenForms during the loop. Forms are matched by the
                                 ' type name MessageBoxForm, and their text is read by reflection
                                 ' from the non-public field msgbox_text, so this depends on the
                                 ' Windows Forms implementation in use having that type and field.
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.GetType.Name = "MessageBoxForm").ToList
                                     aMessages.Add(CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)))
                                     f.Close()
                                 Next
                             End Sub
        tmrBoxes.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops it, so no further boxes are closed while cleanup runs.
        tmrBoxes.Dispose()
        ' Each recorded setting is deleted, then reinserted only if it had a non-null value.
        For Each kv In oSaved
            Dim cTab = aParametri.First(Function(t) kv.Key.StartsWith(t(0) & "|"))
            ' The setting name is the part of the key after "table|".
            Dim oPars As New clsParameters(":pN", kv.Key.Substring(cTab(0).Length + 1))
            oConn.ExecuteNonQuery("delete from " & cTab(0) & " where " & cTab(1) & " = :pN", oPars)
            If kv.Value IsNot Nothing AndAlso Not IsDBNull(kv.Value) Then
                oPars.Add(":pV", kv.Value)
                oConn.ExecuteNonQuery("insert into " & cTab(0) & " (" & cTab(1) & ", " & cTab(2) & ") values (:pN, :pV)", oPars)
            End If
        Next
        ' Each group's operator list is cleared and saved before the group is deleted.
        For Each oGruppo In aGruppi
            oGruppo.Operatori.Clear()
            oGruppo.Save(0)
            oGruppo.Delete()
        Next
        For Each nId In aOperatori
            ' Groups go first, then each operator's rows from every table in
            ' OperatoriTests.aTabelleOperatore.
            For Each cTab As String In OperatoriTests.aTabelleOperatore
                oConn.ExecuteNonQuery("delete from " & cTab & " where idoperatore = :pID", New clsParameters(":pID", nId))
            Next
        Next
        oConn.Close()
    End Sub

    ''' <summary>
    ''' Saves a new operator with a tagged login and password and registers its id for cleanup. If
    ''' SaveOperatore(False) fails, the assertion shows LastErrorSave.
    ''' </summary>
    Private Function NewOperatore() As Long
        Dim oOp As New clsOperatore(oConn, 0)
        oOp.Login = "t028_" & cTag
        oOp.Password = "Pwd" & cTag
        oOp.Nome = "Anna"
        oOp.Cognome = "Bianchi"
        Assert.True(oOp.SaveOperatore(False), oOp.LastErrorSave)
        aOperatori.Add(oOp.IdOperatore)
        Return oOp.IdOperatore
    End Function

    ''' <summary>
    ''' Saves a group named cNome plus the tag, adding each named operation to Operazioni keyed by
    ''' its name, and registers the group for cleanup.
    ''' </summary>
    Private Function NewGruppo(cNome As String, ParamArray aOperazioni() As String) As clsGruppoOperatori
        Dim oGruppo As New clsGruppoOperatori(oConn, 0, cNome & " " & cTag)
        For Each cOp In aOperazioni
            oGruppo.Operazioni.Add(New clsOperazione(oConn, cOp, True), cOp)
        Next
        Assert.True(oGruppo.Save(0))
        aGruppi.Add(oGruppo)
        Return oGruppo
    End Function

    ''' <summary>
    ''' Returns Nothing when the setting has no row.
    ''' </summary>
    Private Function Parametro(cName As String) As String
        Dim rs As IRecordSet = oConn.ExecuteQuery("select property_value from parametri_cassa where property_name = :pN", New clsParameters(":pN", cName))
        Return If(rs.EOF, Nothing, rs.Fields("property_value").Value.ToString)
    End Function

    ''' <summary>
    ''' Delete, then insert, so exactly one row holds the setting afterwards whether or not it
    ''' existed before.
    ''' </summary>
    Private Sub SetParametro(cName As String, cValue As String)
        oConn.ExecuteNonQuery("delete from parametri_cassa where property_name = :pN", New clsParameters(":pN", cName))
        Dim oPars As New clsParameters(":pN", cName)
        oPars.Add(":pV", cValue)
        oConn.ExecuteNonQuery("insert into parametri_cassa (property_name, property_value) values (:pN, :pV)", oPars)
    End Sub

    ''' <summary>
    ''' Finds a control by name anywhere in the tree. A missing name throws at a(0), and a control
    ''' of another type throws on the cast.
    ''' </summary>
    Private Shared Function Ctl(Of C As Control)(root As Control, cName As String) As C
        Dim a = root.Controls.Find(cName, True)
        Return DirectCast(a(0), C)
    End Function

    ''' <summary>
    ''' Flattens the control tree depth-first, each control before its children.
    ''' </summary>
    Private Shared Function All(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>Runs act once on the first visible form that test picks.</summary>
    Private Shared Sub WhenShown(test As Func(Of Form, Boolean), act As Action(Of Form))
        ' Polls every 100 ms. The timer is stopped before act runs, so act runs once even if it
        ' opens or shows more forms.
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso test(x))
                                 ' No matching visible form yet: this tick does nothing and the
                                 ' next one tries again.
                                 If f Is Nothing Then Return
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Types login (if shown) and password into the login dialog and presses OK.</summary>
    Private Shared Sub TypeLogin(f As Form, cLogin As String, cPassword As String)
        ' Passing Nothing skips the login box, for dialogs that ask only for a password.
        If cLogin IsNot Nothing Then Ctl(Of TextBox)(f, "txtLOGIN").Text = cLogin
        Ctl(Of TextBox)(f, "txtPASSWORD").Text = cPassword
        ' PerformClick runs OK's handler at once, so the dialog's fields can be read right after
        ' it.
        Ctl(Of Button)(f, "btnOK").PerformClick()
    End Sub

    <Fact>
    Public Sub LoginDialogRefusesAWrongPasswordAndReturnsTheOperator()
        Dim cHelp As String = Nothing
        ' One dialog is tried twice. The wrong password's refusal is read from lblHelp before the
        ' correct try closes the dialog.
        Db008.WhenShown(Of frmLogin)(Sub(f)
                                   TypeLogin(f, "admin", "sbagliata")
                                   cHelp = Ctl(Of Label)(f, "lblHelp").Text
                                   TypeLogin(f, "admin", "admin")
                               End Sub)
        Dim oOp = clsMakeLogin.GetOperatore(oConn, New clsOperazione(oConn, "USER_MANAGER", False), "Gestione Operatori", clsMakeLogin.TypeLoginDefine.NAME_AND_PASSWORD)
        Assert.Equal(1L, oOp.IdOperatore)
        Assert.Equal("Accesso negato.", cHelp)
        ' btnEXIT cancels the login, and GetOperatore then returns Nothing.
        Db008.WhenShown(Of frmLogin)(Sub(f) Ctl(Of Button)(f, "btnEXIT").PerformClick())
        Assert.Null(clsMakeLogin.GetOperatore(oConn, "Accesso"))
    End Sub

    ''' <summary>Two operators made here (frmOperatore as the operators' list opens it for a new one), one put in SUPERUSER:
    ''' both reach the shop's till (013's login for a sale, on EVOLUTION), which lets the SUPERUSER one in and refuses the
    ''' other the sale (SALE_CONCESSION).</summary>
    <Fact>
    Public Sub OperatorsMadeHereLogInAtTheShopsTill()
        ' Collects each till login's DialogResult and help text, in the order capo, then cassa.
        Dim aHelp As New List(Of String)
        Dim oShop As IConnection = OperatoriTests.Negozio()
        Try
            For Each cNome In {"capo", "cassa"}
                ' An id of 0 opens the form for a new operator.
                Using f As New frmOperatore(oConn, 0, 1)
                    f.Show()
                    Ctl(Of TextBox)(f, "txtLOGIN").Text = cNome & cTag
                    Ctl(Of TextBox)(f, "txtPASSWORD").Text = "Pwd" & cNome & cTag
                    Ctl(Of TextBox)(f, "txtNOME").Text = cNome
                    Ctl(Of TextBox)(f, "txtCOGNOME").Text = "T028"
                    If cNome = "capo" Then
                        ' Armed before btnAdd, so SUPERUSER is selected in the group picker the
                        ' click opens.
                        Db008.WhenShown(Of frmScegliGruppo)(Sub(g)
                                                                Dim lst = Ctl(Of ListBox)(g, "lstGruppi")
                                                                lst.SelectedItem = lst.Items.Cast(Of clsGruppoOperatori).Single(Function(x) x.Nome = "SUPERUSER")
                                                            End Sub)
                        Ctl(Of Button)(f, "btnAdd").PerformClick()
                    End If
                    Ctl(Of Button)(f, "btnSave").PerformClick()
                End Using
                ' The saved operator's id is read back by its tagged login and registered for
                ' cleanup.
                aOperatori.Add(CLng(oConn.ExecuteQuery("select idoperatore from operatori where login = '" & cNome & cTag & "'").Rows(0)(0)))
            Next
            ' No message box may have appeared while either operator was saved.
            Assert.Empty(aMessages)
            ' The till session must log in before the per-operator dialogs are used.
            Dim pc = Till013.NewPc(oShop)
            Assert.True(pc.Login())
            For Each cNome In {"capo", "cassa"}
                Using f As New EvBox.frmLoginUser(oShop, pc, 0, "SALE_CONCESSION")
                    f.Show()
                    ' The activation handler is called directly, before the fields are filled and
                    ' OK is pressed.
                    Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
                    CType(Till013.TillCtl(f, "txtLOGIN"), TextBox).Text = cNome & cTag
                    CType(Till013.TillCtl(f, "txtPASSWORD"), TextBox).Text = "Pwd" & cNome & cTag
                    Ui012.Invoke(f, "btnOK_Click", Nothing, Nothing)
                    ' Each entry is the dialog result, a space, then the help text. capo gives "OK
                    ' " with empty help, and cassa gives "None Operazione non consentita.".
                    aHelp.Add(f.DialogResult.ToString & " " & CType(Till013.TillCtl(f, "lblHelp"), Control).Text)
                End Using
            Next
        Finally
            oShop.Close()
        End Try
        Assert.Equal({"OK ", "None Operazione non consentita."}, aHelp)
    End Sub

    <Fact>
    Public Sub ExportWritesTheOperatorsToOperatoriXml()
        Dim cFile As String = Path.Combine(Path.GetTempPath(), "t028_" & cTag & ".xml")
        Dim cDefault As String = Nothing
        Using f As New frmMainGestioneOperatori(oConn, 1)
            f.Show()
            ' the save dialog: the proposed name is read, then the file name typed and Save pressed
            WhenShown(Function(x) x.GetType.Namespace = "System.Windows.Forms" AndAlso x.GetType.Name <> "MessageBoxForm" AndAlso Not TypeOf x Is frmMainGestioneOperatori,
                      Sub(d)
                          ' The file name box is the editable drop-down combo. Its text before
                          ' typing is the proposed name, checked below as Operatori.xml.
                          Dim oName = All(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                          cDefault = oName.Text
                          oName.Text = cFile
                          ' "&" is removed so a mnemonic marker in the button text does not stop
                          ' the match.
                          All(d).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                      End Sub)
            ' The click shows the save dialog modally; the timer armed above answers it.
            Ctl(Of Button)(f, "btnExport").PerformClick()
        End Using
        Assert.Equal("Operatori.xml", cDefault)
        Dim oXml = XDocument.Load(cFile)
        File.Delete(cFile)
        ' Attributes are read with the XML "@" axis. Operator 1 must be exported with the surname
        ' Operatori and the first name Amministratore.
        Dim oAdmin = oXml.Root.Elements("OPERATORE").Single(Function(x) x.@CODICE = "1")
        Assert.Equal("Operatori", oAdmin.@COGNOME)
        Assert.Equal("Amministratore", oAdmin.@NOME)
        ' There must be one OPERATORE element for each row of operatori, counting every operator,
        ' not only the ones this test made.
        Assert.Equal(oConn.ExecuteQuery("select idoperatore from operatori").Rows.Count, oXml.Root.Elements("OPERATORE").Count)
    End Sub

    ''' <summary>Gestione gruppi from the main menu: a group is added, given an operation and an operator, saved; the
    ''' screen, maximized in the main window, settles (Mono's MDI layout looped forever on it docked) and its Chiudi gives
    ''' the menu back.</summary>
    <Fact>
    Public Sub GroupsAreCreatedAndGivenOperationsAndOperators()
        Dim nId As Long = NewOperatore()
        Dim cNome As String = "T028 gruppo " & cTag
        Using f As New frmMainGestioneOperatori(oConn, 0)
            f.Show()
            Ctl(Of Button)(f, "btnGruppi").PerformClick()
            ' btnGruppi opens frmGruppi as an MDI child of the main form, and exactly one must
            ' exist.
            Dim g = f.MdiChildren.OfType(Of frmGruppi).Single
            ' Counts Layout events while messages are pumped for up to 3 seconds. Reaching 1000
            ' ends the wait early and fails the assertion.
            Dim nLayouts As Integer = 0
            AddHandler g.Layout, Sub() nLayouts += 1
            Dim dEnd = Date.Now.AddSeconds(3)
            Do While Date.Now < dEnd AndAlso nLayouts < 1000
                Application.DoEvents()
            Loop
            Assert.True(nLayouts < 1000, "the groups screen is laid out without end")
            Ctl(Of Button)(g, "btnADD").PerformClick()
            Ctl(Of TextBox)(g, "txtNome").Text = cNome
            Ctl(Of Button)(g, "btnSave").PerformClick()
            Dim lst = Ctl(Of ListBox)(g, "lstGruppi")
            ' The saved group is picked from the list by name, and the list's own object is
            ' registered for cleanup.
            lst.SelectedItem = lst.Items.Cast(Of clsGruppoOperatori).Single(Function(x) x.Nome = cNome)
            aGruppi.Add(CType(lst.SelectedItem, clsGruppoOperatori))
            ' The operation shown as "Cassa" is ticked; the assertion at the end expects it stored
            ' as BOXOFFICE.
            Ctl(Of ListView)(g, "ListViewOperazioni").Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Cassa").Checked = True
            ' Selects the new operator in the picker that btnAddOperatore opens.
            Db008.WhenShown(Of frmScegliOperatore)(Sub(s)
                                                       Dim l = Ctl(Of ListBox)(s, "lstOperatori")
                                                       l.SelectedItem = l.Items.Cast(Of clsOperatore).Single(Function(o) o.IdOperatore = nId)
                                                   End Sub)
            Ctl(Of Button)(g, "btnAddOperatore").PerformClick()
            Ctl(Of Button)(g, "btnSave").PerformClick()
            Ctl(Of Button)(g, "btnExit").PerformClick()
            ' After btnExit, the main menu panel must be enabled again.
            Assert.True(Ctl(Of Panel)(f, "PanelMenu").Enabled)
        End Using
        Dim nGruppo = CLng(oConn.ExecuteQuery("select idgruppo from gruppi_operatori where nome = :pN", New clsParameters(":pN", cNome)).Rows(0)(0))
        ' Single() requires exactly one enabled operation here and exactly one linked operator
        ' below.
        Assert.Equal("BOXOFFICE", oConn.ExecuteQuery("select idoperazione from operazioni_abilitate_gruppi where idgruppo = " & nGruppo).Rows.Cast(Of DataRow).Single()(0).ToString)
        Assert.Equal(nId, CLng(oConn.ExecuteQuery("select idoperatore from gruppi_operatori_link where idgruppo = " & nGruppo).Rows.Cast(Of DataRow).Single()(0)))
    End Sub

    <Fact>
    Public Sub SettingsSavePolicyDaysFlagsAndTheGroupHierarchy()
        Dim oPadre = NewGruppo("T028 padre")
        Dim oFiglio = NewGruppo("T028 figlio")
        Using f As New frmUsersSettings(oConn)
            f.Show()
            ' These four inputs become the four settings asserted after the save: ABILITATO, 60,
            ' 7, ABILITATO.
            Ctl(Of CheckBox)(f, "chkCambioPassword").Checked = True
            Ctl(Of NumericUpDown)(f, "NumScadenza").Value = 60
            Ctl(Of NumericUpDown)(f, "numAvviso").Value = 7
            Ctl(Of CheckBox)(f, "chkGerarchia").Checked = True
            ' hierarchy: the child group gets the parent group as its upper group
            ' the form fills its grid on Shown (with DoEvents): act once it is filled and enabled
            WhenShown(Function(x) TypeOf x Is frmGerarchie AndAlso Ctl(Of DataGridView)(x, "dgvGruppi").Enabled AndAlso Ctl(Of DataGridView)(x, "dgvGruppi").Rows.Count > 0,
                      Sub(g)
                                           ' In the hierarchy form, the child group's row is
                                           ' selected, the parent is chosen in cmbGruppo by its
                                           ' display text, and the form's save is pressed.
                                           Dim dgv = Ctl(Of DataGridView)(g, "dgvGruppi")
                                           dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) CLng(r.Cells("IDGRUPPO").Value) = oFiglio.IdGruppo).Selected = True
                                           Dim cmb = Ctl(Of ComboBox)(g, "cmbGruppo")
                                           cmb.SelectedItem = cmb.Items.Cast(Of Object).Single(Function(i) i.ToString = oPadre.Nome)
                                           Ctl(Of Button)(g, "btnSAVE").PerformClick()
                                       End Sub)
            ' btnGerarchia opens the hierarchy form answered above. The settings form's btnSAVE
            ' runs after that form returns.
            Ctl(Of Button)(f, "btnGerarchia").PerformClick()
            Ctl(Of Button)(f, "btnSAVE").PerformClick()
        End Using
        ' The child group's idparent must now be the parent group's id.
        Assert.Equal(oPadre.IdGruppo, CLng(oConn.ExecuteQuery("select idparent from gruppi_operatori where idgruppo = " & oFiglio.IdGruppo).Rows(0)(0)))
        Assert.Equal({"ABILITATO", "60", "7", "ABILITATO"}, {Parametro("CECHK_AND_CAMBIO_PASSWORD"), Parametro("GG_SCADENZA_PASSWORD"), Parametro("DAY_ASK_CHG_PWD"), Parametro("HIERARCHY_USERS")})
        ' read back; turning the hierarchy off puts every group back at the root
        Using f As New frmUsersSettings(oConn)
            f.Show()
            ' 60D because NumericUpDown.Value is a Decimal.
            Assert.Equal(60D, Ctl(Of NumericUpDown)(f, "NumScadenza").Value)
            Assert.True(Ctl(Of CheckBox)(f, "chkGerarchia").Checked)
            ' Saving with the hierarchy off must set the child's idparent back to 0 and store
            ' DISABILITATO.
            Ctl(Of CheckBox)(f, "chkGerarchia").Checked = False
            Ctl(Of Button)(f, "btnSAVE").PerformClick()
        End Using
        Assert.Equal(0L, CLng(oConn.ExecuteQuery("select idparent from gruppi_operatori where idgruppo = " & oFiglio.IdGruppo).Rows(0)(0)))
        Assert.Equal("DISABILITATO", Parametro("HIERARCHY_USERS"))
    End Sub

    <Fact>
    Public Sub OperatorCodesAreSavedWithTheOperator()
        Dim nId As Long = NewOperatore()
        ' An existing operator is opened by its id.
        Using f As New frmOperatore(oConn, nId, 1)
            f.Show()
            Db008.WhenShown(Of frmCodiciOperatore)(Sub(c)
                                                 ' Type index 0 gets the barcode and index 1 the
                                                 ' magnetic stripe, both in one dialog before its
                                                 ' save. The assertions show index 0 maps to bar_code
                                                 ' and index 1 to banda_magnetica.
                                                 Dim cmb = Ctl(Of ComboBox)(c, "cmbTipoCodice")
                                                 cmb.SelectedIndex = 0
                                                 Ctl(Of TextBox)(c, "txtCodice").Text = "BC" & cTag
                                                 cmb.SelectedIndex = 1
                                                 Ctl(Of TextBox)(c, "txtCodice").Text = "MB" & cTag
                                                 Ctl(Of Button)(c, "btnSave").PerformClick()
                                             End Sub)
            Ctl(Of Button)(f, "btnCodici").PerformClick()
            ' The codes reach codici_operatori only through the operator's save.
            Ctl(Of Button)(f, "btnSave").PerformClick()
        End Using
        Dim oRow = oConn.ExecuteQuery("select bar_code, banda_magnetica from codici_operatori where idoperatore = " & nId).Rows(0)
        Assert.Equal("BC" & cTag, oRow("bar_code").ToString)
        Assert.Equal("MB" & cTag, oRow("banda_magnetica").ToString)
    End Sub

    <Fact>
    Public Sub CashWithdrawalPasswordIsSetGuardedAndAsked()
        ' Starting with no holder lets btnNewUser set one without the old passwords.
        oConn.ExecuteNonQuery("delete from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'")
        Dim cPrelievo As String = "Pr" & cTag
        Using f As New frmPasswordPrelievo(oConn, 1)
            f.Show()
            Ctl(Of TextBox)(f, "txtNewPswNORMALE").Text = "admin"
            Ctl(Of TextBox)(f, "txtNewPswSECONDARIA").Text = cPrelievo
            Ctl(Of Button)(f, "btnNewUser").PerformClick()
        End Using
        ' Stored as holder id, "#->#", then the withdrawal password: "1#->#Pr" followed by the
        ' tag.
        Assert.Equal("1#->#" & cPrelievo, Parametro("PRELIEVO_CASH_MANAGER"))
        ' a new holder needs the current holder's passwords
        Using f As New frmPasswordPrelievo(oConn, 1)
            f.Show()
            Ctl(Of TextBox)(f, "txtOldPswNORMALE").Text = "admin"
            ' A wrong current withdrawal password: the stored value must stay the same, and the
            ' warning text is captured by the message timer.
            Ctl(Of TextBox)(f, "txtOldPswSECONDARIA").Text = "sbagliata"
            Ctl(Of TextBox)(f, "txtNewPswNORMALE").Text = "admin"
            Ctl(Of TextBox)(f, "txtNewPswSECONDARIA").Text = "altra"
            Ctl(Of Button)(f, "btnNewUser").PerformClick()
            ' Pumps pending messages before the form is disposed.
            Application.DoEvents()
        End Using
        Assert.Equal("1#->#" & cPrelievo, Parametro("PRELIEVO_CASH_MANAGER"))
        Assert.Contains("Non tutte le password sono state digitare correttamente.", aMessages)
        ' the till asks the withdrawal password of the holder
        Dim cHelp As String = Nothing
        Db008.WhenShown(Of frmLogin)(Sub(l)
                                   ' The withdrawal login asks only for a password. "admin" is
                                   ' refused, then the withdrawal password admits operator 1.
                                   TypeLogin(l, Nothing, "admin")
                                   cHelp = Ctl(Of Label)(l, "lblHelp").Text
                                   TypeLogin(l, Nothing, cPrelievo)
                               End Sub)
        Assert.Equal(1L, clsMakeLogin.GetOperatorePrelievo(oConn, New clsOperatore(oConn, 1)).IdOperatore)
        Assert.Equal("Accesso negato.", cHelp)
    End Sub

    <Fact>
    Public Sub ConcessionSyncCopiesTheOperatorIntoTheServersMdb()
        ' The server's file is created with SQLite and registered by its path in sync_servers as
        ' server 928.
        Dim cMdb As String = Path.Combine(Path.GetTempPath(), "t028_" & cTag & ".mdb")
        Dim oConc As Priradex.Data.oracle.CConnectionOracle = TestDb.Open("concession")
        ' 97 is inside the 1 to 98 range the form accepts; 99 is tried first to trigger the
        ' refusal.
        Dim nCodice As Integer = 97
        Try
            Using oCon As New SqliteConnection("Data Source=" & cMdb)
                oCon.Open()
                Using oCmd = oCon.CreateCommand()
                    oCmd.CommandText = "create table UTENTI (CODICE INTEGER, LOGIN TEXT(50), PASSWORD TEXT(50), LIVELLO INTEGER, ULTIMOACCESSO DATETIME, NOME TEXT(5))"
                    oCmd.ExecuteNonQuery()
                End Using
            End Using
            oConc.ExecuteNonQuery("delete from utenti where codice = " & nCodice)
            oConc.ExecuteNonQuery("insert into sync_servers (idserver, nome, path_mdb) values (928, 'T028', :pP)", New clsParameters(":pP", cMdb))
            Dim nId As Long = NewOperatore()
            ' Concession sync is switched on and the NCR mode off, and the operator is put in a
            ' group with USER_MANAGER before the form saves.
            SetParametro("CONCESSION_ENABLED", "ABILITATO")
            SetParametro("CONCESSION_NCR", "DISABILITATO")
            Dim oGruppo = NewGruppo("T028 manager", "USER_MANAGER")
            oGruppo.Operatori.Add(New clsOperatore(oConn, nId), nId.ToString)
            Assert.True(oGruppo.Save(0))

            Using f As New frmOperatore(oConn, nId, 1)
                f.Show()
                ' the till code is 1 to 98
                Ctl(Of TextBox)(f, "txtCodiceCONCESSION").Text = "99"
                Ctl(Of TextBox)(f, "txtLoginCONCESSION").Text = "bar" & cTag
                Ctl(Of TextBox)(f, "txtPasswordCONCESSION").Text = "977"
                Ctl(Of Button)(f, "btnSave").PerformClick()
                ' Pumps messages so the refusal box is shown, closed and recorded.
                Application.DoEvents()
                Assert.Contains("Login operatore Concession non valido (inserire un numero da 1 a 98).", aMessages)
                Ctl(Of TextBox)(f, "txtCodiceCONCESSION").Text = nCodice.ToString
                Ctl(Of Button)(f, "btnSave").PerformClick()
            End Using
            ' The Oracle row must hold the login, the password, level 1, and as its name the first
            ' five characters of the login.
            Assert.Equal("bar" & cTag & "|977|1|" & ("bar" & cTag).Substring(0, 5),
                         String.Join("|", oConc.ExecuteQuery("select login, password, livello, nome from utenti where codice = " & nCodice).Rows(0).ItemArray))
            ' The server's file must hold the same login and password for code 97.
            Using oCon As New SqliteConnection("Data Source=" & cMdb)
                oCon.Open()
                Using oCmd = oCon.CreateCommand()
                    oCmd.CommandText = "select LOGIN || '|' || PASSWORD from UTENTI where CODICE = " & nCodice
                    Assert.Equal("bar" & cTag & "|977", CStr(oCmd.ExecuteScalar()))
                End Using
            End Using
        Finally
            oConc.ExecuteNonQuery("delete from utenti where codice = " & nCodice)
            oConc.ExecuteNonQuery("delete from sync_servers where idserver = 928")
            oConc.Close()
            ' Pooled SQLite connections keep the file open, so the pools are cleared before
            ' File.Delete.
            SqliteConnection.ClearAllPools()
            File.Delete(cMdb)
        End Try
    End Sub

    ''' <summary>Gestione gruppi: a group picked in the list, renamed and saved keeps the new name.</summary>
    <Fact>
    Public Sub AGroupRenamedInGestioneGruppiIsSavedWithTheNewName()
        Dim oGruppo = NewGruppo("T028 vecchio")
        Dim cNome As String = "T028 nuovo " & cTag
        ' frmGruppi is opened directly here, not from the main menu.
        Using g As New frmGruppi(oConn, 0)
            g.Show()
            Dim lst = Ctl(Of ListBox)(g, "lstGruppi")
            ' The group is selected by id before its name is changed and saved.
            lst.SelectedItem = lst.Items.Cast(Of clsGruppoOperatori).Single(Function(x) x.IdGruppo = oGruppo.IdGruppo)
            Ctl(Of TextBox)(g, "txtNome").Text = cNome
            Ctl(Of Button)(g, "btnSave").PerformClick()
        End Using
        Assert.Equal(cNome, oConn.ExecuteQuery("select nome from gruppi_operatori where idgruppo = " & oGruppo.IdGruppo).Rows(0)(0).ToString)
    End Sub

    ''' <summary>Operator codes: a code typed as soon as the codes dialog opens is saved with the operator.</summary>
    <Fact>
    Public Sub AnOperatorCodeTypedAtOnceIsSaved()
        Dim nId As Long = NewOperatore()
        Using f As New frmOperatore(oConn, nId, 1)
            f.Show()
            Db008.WhenShown(Of frmCodiciOperatore)(Sub(c)
                                                 ' The code is typed without choosing a code type
                                                 ' first; it must still be saved as bar_code and be
                                                 ' the only code.
                                                 Ctl(Of TextBox)(c, "txtCodice").Text = "BC" & cTag
                                                 Ctl(Of Button)(c, "btnSave").PerformClick()
                                             End Sub)
            Ctl(Of Button)(f, "btnCodici").PerformClick()
            Ctl(Of Button)(f, "btnSave").PerformClick()
        End Using
        Assert.Equal({"BC" & cTag}, oConn.ExecuteQuery("select bar_code from codici_operatori where idoperatore = " & nId).Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).ToArray)
    End Sub

End Class
