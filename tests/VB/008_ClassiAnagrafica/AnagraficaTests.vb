' Drives the registry's WinForms screens against a database that Open008 resets at the start of
' each test. The screens covered are the editor, the browser, the till's picker, the
' documents-on-credit list and the inline selector. Each test finds controls by name with Ctl,
' sets their text, clicks buttons, and then checks both the form's state and the ANAGRAFICA rows
' through Db009.Scalar. A message box is answered by calling Answer before the click that raises
' it. The click blocks until the modal box closes, and the timer that Answer arms is what closes
' it, leaving the box's text in LastMessage. Tests that put a module into the collector's shared
' dictionaries remove it in a Finally, so later tests in the collection don't find it.
Imports System.Windows.Forms
Imports ClassiAnagrafica
Imports ClassiInterfaccia

''' <summary>
''' 008's registry screens under Xvfb, on the stand-in: the browser's search, the editor's save and
''' its checks, the till's customer picker and the documents to invoice on credit.
''' </summary>
<Collection("WinForms")>
Public Class AnagraficaTests

    ''' <summary>
    ''' Sets every field the editor's save needs except the category and the name, which the caller
    ''' supplies. Each combo gets index 0 only when it has no selection yet, so a default chosen
    ''' when the form loaded is kept. An empty name gives a record that is valid in every other
    ''' respect.
    ''' </summary>
    Private Shared Sub Fill(f As Form, cRagSoc As String)
        Ctl(Of TextBox)(f, "txtRagSoc").Text = cRagSoc
        Ctl(Of TextBox)(f, "txtPIazienda").Text = "11122233344"
        Ctl(Of TextBox)(f, "txtIndirizzo").Text = "VIA VERDI"
        Ctl(Of TextBox)(f, "txtCivico").Text = "7"
        Ctl(Of TextBox)(f, "txtLocalita").Text = "TORINO"
        Ctl(Of TextBox)(f, "txtCap").Text = "10100"
        Ctl(Of TextBox)(f, "txtProvincia").Text = "TO"
        Ctl(Of TextBox)(f, "txtNazione").Text = "IT"
        For Each cmb In {"cmbIVA", "cmbValuta", "cmbTipoListino", "cmbCONDPAG", "cmbMODPAG"}.Select(Function(n) Ctl(Of ComboBox)(f, n))
            If cmb.SelectedItem Is Nothing Then cmb.SelectedIndex = 0
        Next
    End Sub

    <Fact>
    Public Sub EditorSavesANewCompanyAndLoadsItBack()
        Dim oConn = Open008()
        Dim nId As Long
        ' Category 9800 is the one Open008 inserts. Picking it by Id from the combo's items does
        ' not depend on the order of those items.
        Using f As New fmEditAnagrafica(oConn, 1)
            f.Show() : Application.DoEvents()
            Dim cmb = Ctl(Of ComboBox)(f, "cmbCategoria")
            cmb.SelectedItem = cmb.Items.Cast(Of clsItemComboStandard)().First(Function(i) i.Id = 9800)
            Fill(f, "T008 VERDI SNC")
            Ctl(Of TextBox)(f, "txtCellulare").Text = "3331234567"
            ' A successful save leaves DialogResult OK. The new id is then found by its test name,
            ' which Open008's cleanup keeps unique.
            Ctl(Of clsBoxButton)(f, "btnSaveAzienda").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            nId = CLng(Db009.Scalar(oConn, "select IDANAGRAFICA from ANAGRAFICA where DESCR = 'T008 VERDI SNC'"))
            Assert.Equal("3331234567", Db009.Scalar(oConn, "select CELLULARE from ANAGRAFICA where IDANAGRAFICA = " & nId))
            ' The shared registry list must also hold the new record, keyed by the id as text, so
            ' the save reaches the cache as well as the table.
            Assert.Equal("T008 VERDI SNC", clsAnagraficaList.List(nId.ToString).Descr)
        End Using
        ' A new editor that is never shown must still refill its text boxes from the stored row
        ' once AssignIdAnagrafica is called.
        Using f As New fmEditAnagrafica(oConn, 1)
            f.AssignIdAnagrafica(nId)
            Assert.Equal("T008 VERDI SNC", Ctl(Of TextBox)(f, "txtRagSoc").Text)
            Assert.Equal("TORINO", Ctl(Of TextBox)(f, "txtLocalita").Text)
        End Using
    End Sub

    <Fact>
    Public Sub EditorRefusesADuplicateOrNamelessRecord()
        Dim oConn = Open008()
        Using f As New fmEditAnagrafica(oConn, 1)
            f.Show() : Application.DoEvents()
            Dim cmb = Ctl(Of ComboBox)(f, "cmbCategoria")
            cmb.SelectedItem = cmb.Items.Cast(Of clsItemComboStandard)().First(Function(i) i.Id = 9800)
            ' No Answer is armed for this click, so the refusal of an empty name must come without
            ' a message box. An unanswered modal box would block the click for good.
            Fill(f, "")
            Ctl(Of clsBoxButton)(f, "btnSaveAzienda").PerformClick()
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
            ' Open008 already stored this name as record 9801, so this save meets the duplicate
            ' check. Answer is armed first because the click waits for the box.
            Ctl(Of TextBox)(f, "txtRagSoc").Text = "T008 ROSSI SRL"
            Answer("Ok")
            Ctl(Of clsBoxButton)(f, "btnSaveAzienda").PerformClick()
            Assert.Equal("Descrizione duplicata", LastMessage)
            Assert.NotEqual(DialogResult.OK, f.DialogResult)
        End Using
        ' Read after the form is disposed: exactly one row still has the name, so the refused save
        ' wrote nothing.
        Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select count(*) from ANAGRAFICA where DESCR = 'T008 ROSSI SRL'")))
    End Sub

    <Fact>
    Public Sub BrowserListsSearchesAndDisablesRecords()
        Dim oConn = Open008()
        Using f As New frmAnagrafica(oConn, True)
            f.Show() : Application.DoEvents()
            Dim dgv = Ctl(Of DataGridView)(f, "dgvANAGRAFICA")
            ' The lower-case partial text must find the upper-case name. Only one row is expected
            ' because 9802's name differs after the prefix.
            Ctl(Of TextBox)(f, "txtSearch").Text = "t008 ros"
            Ctl(Of clsBoxButton)(f, "btnSEARCH").PerformClick()
            ' The DESCR column is located by its bound property rather than by its position in the
            ' grid.
            Dim nCol = dgv.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.DataPropertyName = "DESCR").Index
            Assert.Equal({"T008 ROSSI SRL"}, dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(nCol).Value.ToString()).ToArray())
            dgv.CurrentCell = dgv.Rows(0).Cells(nCol)
            ' The selected id is set directly as well as the current cell. On Si the browser asks
            ' about the record by name, sets its IDSTATO to 0 and drops it from the grid, which
            ' leaves zero rows.
            f.IdAnagraficaSelected = 9801
            Answer("Si")
            Ctl(Of clsBoxButton)(f, "btnDELETE").PerformClick()
            Assert.Equal("Disattivare " & vbCrLf & "T008 ROSSI SRL ?", LastMessage)
            Assert.Equal(0D, CDec(Db009.Scalar(oConn, "select IDSTATO from ANAGRAFICA where IDANAGRAFICA = 9801")))
            Assert.Equal(0, dgv.Rows.Count)
        End Using
    End Sub

    ''' <summary>The browser as 015's registry entry opens it lists the new database's own records, enabled.</summary>
    <Fact>
    Public Sub BrowserListsTheNewDatabasesRecords()
        Dim oConn = Open008()
        Using f As New frmAnagrafica(oConn, True)
            ' Activate raises the Activated event that Xvfb never raises, and the rows are read
            ' only after it.
            f.Show() : Activate(f)
            ' the company, the generic customer and supplier, the branch (their names are the user's to change)
            Dim aListed = Ctl(Of DataGridView)(f, "dgvANAGRAFICA").Rows.Cast(Of DataGridViewRow)().Select(Function(r) CLng(r.Cells(0).Value)).ToList()
            For Each nId In {1L, 2L, 3L, 15L}
                Assert.Contains(nId, aListed)
            Next
        End Using
    End Sub

    ''' <summary>A QR capture module as a plug-in DLL gives it: it reads a code with no SDI block.</summary>
    Private Class ModuloQr
        Implements ICaptureQrCodeAnagrafica
        ''' <summary>
        ''' Only CaptureQrCodeAnagrafica carries data. The other members return fixed values, enough
        ''' for the collector to use the class as a loaded module.
        ''' </summary>
        Public ReadOnly Property Codice As String = "T008QR" Implements ICaptureQrCodeAnagrafica.Codice
        Public ReadOnly Property Descrizione As String = "" Implements ICaptureQrCodeAnagrafica.Descrizione
        Public ReadOnly Property NomeDll As String = "" Implements ICaptureQrCodeAnagrafica.NomeDll
        Public ReadOnly Property Image As Drawing.Image = Nothing Implements ICaptureQrCodeAnagrafica.Image
        ''' <summary>
        ''' One method serves both Init and Close, and both succeed.
        ''' </summary>
        Public Function Init(c As Priradex.Data.IConnection) As Boolean Implements ICaptureQrCodeAnagrafica.Init, ICaptureQrCodeAnagrafica.Close
            Return True
        End Function
        Public Function ExecuteOnSetup(c As Priradex.Data.IConnection, s As Boolean) As Boolean Implements ICaptureQrCodeAnagrafica.ExecuteOnSetup
            Return True
        End Function
        Public Function CaptureQrCodeAnagrafica() As clsQrCodeAnagrafica Implements ICaptureQrCodeAnagrafica.CaptureQrCodeAnagrafica
            ' Name and VAT number are those Open008 gives record 9802, and there is no SDI data,
            ' so the browser has to match on these two fields alone.
            Return New clsQrCodeAnagrafica With {.anag = New Anag With {.denom = "T008 BIANCHI SPA", .piva = "09876543210", .naz = "IT",
                .domFisc = New DomFisc With {.ind = "VIA ROMA 1", .com = "MILANO", .cap = "20100", .prov = "MI", .naz = "IT"}}}
        End Function
    End Class

    ''' <summary>A scanned code without the SDI block still finds the registered customer.</summary>
    <Fact>
    Public Sub BrowserQrScanWithoutSdiFindsTheCustomer()
        Dim oConn = Open008()
        ' The module goes straight into the collector's shared QR dictionary under its code, with
        ' InstanceForced supplying the object in place of a DLL. The Finally takes it out again.
        clsFunzioniCheckAnagraficaCollector.oModulesQRCodeReader("T008QR") = New clsFunzioneQRCodeAnagraficaGenericaAssembly(Nothing, Nothing, "T008QR") With {.InstanceForced = New ModuloQr}
        Try
            Using f As New frmAnagrafica(oConn, True)
                f.Show() : Activate(f)
                ' Cleared so that a message left over from an earlier test cannot pass the
                ' assertion below.
                LastMessage = Nothing
                Answer("No")
                Ctl(Of clsBoxButton)(f, "btnQRCode").PerformClick()
                ' The question quotes the scanned name and VAT number, which shows that record
                ' 9802 was found from them. No was armed as its answer.
                Assert.Equal("Ragione sociale T008 BIANCHI SPA" & vbCrLf & " P.IVA 09876543210" & vbCrLf & "trovati, modificare l'anagrafica ?", LastMessage)
            End Using
        Finally
            clsFunzioniCheckAnagraficaCollector.oModulesQRCodeReader.Remove("T008QR")
        End Try
    End Sub
End Class

''' <summary>
''' Belongs to the same WinForms collection as the class above, so its tests never run alongside
''' those that share the registry caches.
''' </summary>
<Collection("WinForms")>
Public Class AnagraficaPickerTests

    <Fact>
    Public Sub TillPickerCreatesAPrivateCustomerAndFindsARegisteredOne()
        Dim oConn = Open008()
        ' The category object is passed to the picker, and the final query filters on IDCATEGORIA
        ' = 9800 to show the new customer was filed under it.
        Dim oCat As New ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica(9800, oConn)
        Using f As New frmAnagraficaFatturazione(oConn, 2, oCat)
            f.Show() : Application.DoEvents()
            Ctl(Of clsBoxButton)(f, "btnNew").PerformClick()
            ' Marked private, the record takes a surname and a first name, and its stored DESCR is
            ' the two joined by a space, "T008 NERI ANNA".
            Ctl(Of clsBoxCheckBox)(f, "chkPrivato").PerformClick()
            Ctl(Of TextBox)(f, "txtCognome").Text = "T008 NERI"
            Ctl(Of TextBox)(f, "txtNome").Text = "ANNA"
            Ctl(Of TextBox)(f, "txtCFazienda").Text = "NRENNA80A41L219X"
            For Each n In {"txtIndirizzo", "txtCivico", "txtLocalita", "txtCap", "txtProvincia", "txtNazione"}
                Ctl(Of TextBox)(f, n).Text = "X"
            Next
            ' A private customer has no VAT number, so the save warns. No stops it, leaving
            ' IdAnagrafica at 0. Si on the same warning goes on and saves.
            Answer("No")
            Ctl(Of clsBoxButton)(f, "btnSaveAzienda").PerformClick()
            Assert.Equal("Partita IVA non valido/a" & vbCrLf & "Proseguire comunque ?", LastMessage)
            Assert.Equal(0L, f.IdAnagrafica)
            Answer("Si")
            Ctl(Of clsBoxButton)(f, "btnSaveAzienda").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("T008 NERI ANNA", Db009.Scalar(oConn, "select DESCR from ANAGRAFICA where IDCATEGORIA = 9800 and IDANAGRAFICA = " & f.IdAnagrafica))
        End Using
        ' With ShowEditAfterSelect off, picking a found record closes the form with OK. The editor
        ' is closed first so the search box is the one in use.
        Using f As New frmAnagraficaFatturazione(oConn, 2, oCat) With {.ShowEditAfterSelect = False}
            f.Show() : Activate(f)
            Ctl(Of clsBoxButton)(f, "btnCloseEditor").PerformClick()
            Ctl(Of TextBox)(f, "txtSearch").Text = "T008 BIA"
            ' "T008 BIA" matches only record 9802, whose id the picker returns.
            Ctl(Of clsBoxButton)(f, "btnOKRicerca").PerformClick()
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(9802L, f.IdAnagrafica)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentsOnCreditAreListedAndMarkedInvoiced()
        Dim oConn = Open008()
        ' Two documents owed by record 9801, with ids 9810 and 9811. The second argument is the id
        ' less 9800, that is 10 and 11.
        For Each nDoc In {9810, 9811}
            Call New ClassiArticolo.ClassiArticoli.clsDocumentoDaFatturare(nDoc, nDoc - 9800D, 9801, 1, 1, oConn).Create()
        Next
        Using f As New frmDocumentiDaFatturareACredito(oConn, 9801)
            f.Show() : Application.DoEvents()
            Dim dgv = Ctl(Of DataGridView)(f, "dgvDOC")
            ' The grid ends with a row whose first cell is empty, and its third cell reads 21,
            ' which is 10 + 11, the two values passed at creation.
            Assert.Equal({"9810", "9811", ""}, dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value.ToString()).ToArray())
            Assert.Equal(21D, Decimal.Parse(dgv.Rows(2).Cells(2).Value.ToString()))
            ' Only the first document is selected. Marking it invoiced, after Si, removes it and
            ' leaves 9811 and the closing row.
            dgv.ClearSelection() : dgv.Rows(0).Selected = True
            Answer("Si")
            Ctl(Of clsBoxButton)(f, "btnFATTURATO").PerformClick()
            Assert.Equal({"9811", ""}, dgv.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(0).Value.ToString()).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub InlineSelectorTakesARegisteredCustomerAndChecksIt()
        Dim oConn = Open008()
        ' The postal data is loaded before the control is set up.
        clsSingletonLocalita.InitAll(oConn)
        Using host As New Form, u As New usrSelectSingleAnagrafica
            host.Controls.Add(u) : host.Show()
            u.InitSingleAnagrafica(oConn)
            Dim t = Date.Now
            ' The search that InitSingleAnagrafica starts finishes later. Messages are pumped
            ' until clsAnagraficaSearcher reports Done or 20 seconds pass.
            While Not clsAnagraficaSearcher.Done AndAlso Date.Now < t.AddSeconds(20)
                Application.DoEvents()
            End While
            ' Typing a partial name filters the grid down to the single match, 9802.
            Ctl(Of TextBox)(u, "txtRagSoc").Text = "T008 BIA"
            Dim dgv = Ctl(Of DataGridView)(u, "dgvAnagrafica")
            Assert.Equal(1, dgv.Rows.Count)
            dgv.Rows(0).Selected = True
            ' Selecting a row does not raise CellMouseClick, so OnCellMouseClick is called through
            ' reflection with a left click on column 1 of row 0, and the control then takes the
            ' record.
            GetType(DataGridView).GetMethod("OnCellMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dgv, {New DataGridViewCellMouseEventArgs(1, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
            Assert.Equal(9802L, u.Anagrafica.IdAnagrafica)
            Assert.True(u.AnagraficaIsValid())
            ' The same chosen record becomes invalid once the house number is emptied, so
            ' AnagraficaIsValid reads the current text boxes, not only the id.
            Ctl(Of TextBox)(u, "txtCivico").Text = ""
            Assert.False(u.AnagraficaIsValid())
        End Using
    End Sub

    ''' <summary>A customer typed in the inline selector is saved under the typed name, its id comes back, and the search is offered again.</summary>
    <Fact>
    Public Sub InlineSelectorSavesATypedNewCustomer()
        Dim oConn = Open008()
        Dim t = Date.Now
        ' the search reloads after the save on the connection of its last Load: this test's, not an earlier test's closed one
        clsAnagraficaSearcher.Load(oConn)
        While Not clsAnagraficaSearcher.Done AndAlso Date.Now < t.AddSeconds(20)
            Application.DoEvents()
        End While
        Using host As New Form, u As New usrSelectSingleAnagrafica
            host.Controls.Add(u) : host.Show()
            u.InitSingleAnagrafica(oConn)
            Ctl(Of TextBox)(u, "txtRagSoc").Text = "T008 VIOLA SRL"
            Ctl(Of TextBox)(u, "txtPIazienda").Text = "44455566677"
            For Each n In {"txtIndirizzo", "txtCivico", "txtLocalita", "txtCap", "txtProvincia"}
                Ctl(Of TextBox)(u, n).Text = "X"
            Next
            Ctl(Of TextBox)(u, "txtNazione").Text = "IT"
            ' The new id comes back from SaveAnagrafica, and a positive value means the row was
            ' written.
            Dim nId = u.SaveAnagrafica()
            Assert.True(nId > 0)
            Assert.Equal("T008 VIOLA SRL", Db009.Scalar(oConn, "select DESCR from ANAGRAFICA where IDANAGRAFICA = " & nId))
            ' After the save the search loads again, and btnAnagrafica is expected to be enabled
            ' once it is done. The loop waits up to 20 seconds for that.
            Dim btn = Ctl(Of Control)(u, "btnAnagrafica")
            t = Date.Now
            While Not btn.Enabled AndAlso Date.Now < t.AddSeconds(20)
                Application.DoEvents()
            End While
            Assert.True(btn.Enabled)
        End Using
    End Sub

    ''' <summary>A record read over a dropped connection is not handed on blank with its id, which a save would write over
    ''' the stored one.</summary>
    <Fact>
    Public Sub RecordThatCannotBeReadIsNotHandedOnBlank()
        Dim oConn = Open008()
        Dim oLost = TestDb.Open()
        ' The second connection is killed from the first using its server connection id, so oLost
        ' is dropped while its object still exists.
        oConn.ExecuteNonQuery("kill connection " & Db009.Scalar(oLost, "select connection_id() from dual").ToString)
        ' Loading through the dropped connection must throw instead of returning an object that
        ' has the id but empty fields. The same id through the live connection still gives its
        ' name.
        Assert.ThrowsAny(Of Exception)(Function() New ClassiArticolo.ClassiArticoli.clsAnagrafica(9801, oLost))
        Assert.Equal("T008 ROSSI SRL", New ClassiArticolo.ClassiArticoli.clsAnagrafica(9801, oConn).RagSoc)
    End Sub

    <Fact>
    Public Sub EveryScreenOpens()
        Dim oConn = Open008()
        For Each f As Form In {New frmAnagrafica(oConn, True), New fmEditAnagrafica(oConn, 1), New frmAnagraficaFatturazione(oConn, 2),
                               New frmDocumentiDaFatturareACredito(oConn), New frmAnagraficaMultiSelect(), New frmBrowserView()}
            ' All six forms are built when the array is made, before any is shown. Each one is
            ' then shown, checked to be visible, and closed and disposed before the next.
            f.Show() : Application.DoEvents()
            Assert.True(f.Visible)
            f.Close() : f.Dispose()
        Next
    End Sub
End Class
