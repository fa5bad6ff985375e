' Tests the registry's shared services on the rows Open008 leaves. These are the postal lookups
' over provinces, towns and postcodes, the static registry list and its load by category, a
' fiscal-data check run through a module injected into the collector, the collector's DLL scan
' with nothing installed, and the branch menu. Shared dictionaries and caches are written
' directly, so an injected module is removed in a Finally and later tests in the collection don't
' see it.
Imports System.Windows.Forms
Imports ClassiAnagrafica
Imports ClassiInterfaccia
Imports Priradex.Data

''' <summary>
''' 008's shared services: the postal lookups, the registry cache, the fiscal-data check through a
''' check module, the plug-in loader with no module stored, and the branch choice.
''' </summary>
<Collection("WinForms")>
Public Class ServiziAnagraficaTests

    <Fact>
    Public Sub PostalLookupsFilterTownsCapsAndStreets()
        Dim oConn = Open008()
        ' The 9800 rows are deleted before being inserted so a rerun starts clean. The street row
        ' belongs to the town, and the town to the province.
        For Each cSql In {"delete from CAPS where IDCAP = 9800", "delete from LOCALITA where IDLOCALITA = 9800", "delete from PROVINCIA where IDPROVINCIA = 9800",
                          "insert into PROVINCIA (IDPROVINCIA, SIGLA, DESCR, IDNAZ) values (9800, 'T8', 'T008 PROVINCIA', 'IT')",
                          "insert into LOCALITA (IDLOCALITA, IDPROVINCIA, DESCR, CAP) values (9800, 9800, 'T008 PAESE', '98000')",
                          "insert into CAPS (IDCAP, IDLOCALITA, CAP, TIPO, INDIRIZZO) values (9800, 9800, '98001', 'VIA', 'T008 GARIBALDI')"}
            oConn.ExecuteNonQuery(cSql)
        Next
        ' InitAll runs after the inserts, so the new rows are among those the lookups below can
        ' see.
        clsSingletonLocalita.InitAll(oConn)
        ' Filters use * as the wildcard, and results come back joined to related data. A town row
        ' carries its province code T8 and nation IT, a postcode row the province code, and a
        ' street row its postcode and town name.
        Dim loc = clsSingletonLocalita.GetLocalita(oConn, "LOCALITA", "DESCR LIKE 'T008*'", "DESCR")
        Assert.Equal({"T8", "IT"}, {loc.Rows(0)("PROVINCIA"), loc.Rows(0)("NAZIONE")})
        Assert.Equal("T8", clsSingletonLocalita.GetLocalita(oConn, "CAP", "CAP = '98001'")(0)("SIGLA"))
        Dim ind = clsSingletonLocalita.GetLocalita(oConn, "INDIRIZZO", "INDIRIZZO LIKE 'VIA T008*'")
        Assert.Equal({"98001", "T008 PAESE"}, {ind.Rows(0)("CAP"), ind.Rows(0)("LOCALITA")})
    End Sub

    <Fact>
    Public Sub RegistryCacheLoadsACategoryOnce()
        Dim oConn = Open008()
        ' Clearing the list makes InitList with category 9800 load it afresh, and the reload holds
        ' 9801.
        clsAnagraficaList.CollectionAnagrafica = Nothing
        Assert.True(clsAnagraficaList.InitList(oConn, 9800))
        Assert.Equal("T008 ROSSI SRL", clsAnagraficaList.List("9801").Descr)
        ' A record added after the load is missing after a second InitList without a category, and
        ' record 1 of another category is absent too. Once loaded, the list is not filled again.
        Cliente(oConn, 9803, "T008 GIALLI SAS", "55566677788")
        Assert.True(clsAnagraficaList.InitList(oConn))
        Assert.Null(clsAnagraficaList.List("9803"))
        Assert.Null(clsAnagraficaList.List("1"))
    End Sub

    ''' <summary>A check module as a plug-in DLL gives it: it corrects the address of a known VAT number.</summary>
    Private Class ModuloCheck
        Implements ICheckDatiAnagrafici
        Public Event EventSendDocuments As delegateEventSendDocuments Implements ICheckDatiAnagrafici.EventSendDocuments
        Public ReadOnly Property Codice As String = "T008" Implements ICheckDatiAnagrafici.Codice
        Public ReadOnly Property Tipo As String = "" Implements ICheckDatiAnagrafici.Tipo
        Public ReadOnly Property Descrizione As String = "" Implements ICheckDatiAnagrafici.Descrizione
        Public ReadOnly Property NomeDll As String = "" Implements ICheckDatiAnagrafici.NomeDll
        ''' <summary>
        ''' Only this Check does work. It sets ex to "Partita IVA sconosciuta" and returns the input
        ''' unchanged for any VAT number except record 9801's, and otherwise rewrites the address to
        ''' CORSO COMO 9.
        ''' </summary>
        Public Function Check(c As IConnection, a As clsCheckAnagrafica, ByRef ex As Exception) As clsCheckAnagrafica Implements ICheckDatiAnagrafici.Check
            If a.PartitaIva <> "01234567890" Then ex = New Exception("Partita IVA sconosciuta") : Return a
            a.Indirizzo = "CORSO COMO" : a.Civico = "9"
            Return a
        End Function
        ''' <summary>
        ''' The editor's check button is expected to be visible below with this list naming only the
        ''' Check action.
        ''' </summary>
        Public Function ActionsEnabled(c As IConnection) As List(Of defCheckAnagraficaActions) Implements ICheckDatiAnagrafici.ActionsEnabled
            Return New List(Of defCheckAnagraficaActions) From {defCheckAnagraficaActions.Check}
        End Function
        ''' <summary>
        ''' One method serves both Init and Close.
        ''' </summary>
        Public Function Init(c As IConnection) As Boolean Implements ICheckDatiAnagrafici.Init, ICheckDatiAnagrafici.Close
            Return True
        End Function
        Public Function ExecuteOnSetup(c As IConnection, s As Boolean) As Boolean Implements ICheckDatiAnagrafici.ExecuteOnSetup
            Return True
        End Function
        Public Function Check(c As IConnection, id As Long, ByRef ex As Exception) As clsCheckAnagrafica Implements ICheckDatiAnagrafici.Check
            Return Nothing
        End Function
        ''' <summary>
        ''' One method answers three interface members, all with False.
        ''' </summary>
        Public Function AnagraficaIsChecked(c As IConnection, id As Long) As Boolean Implements ICheckDatiAnagrafici.AnagraficaIsChecked, ICheckDatiAnagrafici.PreSendDocument, ICheckDatiAnagrafici.PostSendDocument
            Return False
        End Function
        Public Function LinkAnagrafica(c As IConnection, a As clsCheckAnagrafica, ByRef ex As Exception) As clsCheckAnagrafica Implements ICheckDatiAnagrafici.LinkAnagrafica
            Return a
        End Function
        Public Function SendDocument(c As IConnection, id As Long, pdf As String) As Boolean Implements ICheckDatiAnagrafici.SendDocument, ICheckDatiAnagrafici.StornoDocument
            Return False
        End Function
        Public Function SendQueueDocuments(c As IConnection, d As Date, f As delegateGetStringPdf) As Boolean Implements ICheckDatiAnagrafici.SendQueueDocuments
            Return False
        End Function
        Public Function GetReferenceData(c As IConnection, id As Long) As Dictionary(Of Long, Dictionary(Of String, Object)) Implements ICheckDatiAnagrafici.GetReferenceData
            Return Nothing
        End Function
        Public Function GetTypeDocumentsEnabled() As List(Of Long) Implements ICheckDatiAnagrafici.GetTypeDocumentsEnabled
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub EditorChecksFiscalDataThroughTheCheckModule()
        Dim oConn = Open008()
        ' Injected into oModules under its code, with InstanceForced standing in for a loaded DLL.
        clsFunzioniCheckAnagraficaCollector.oModules("T008") = New clsFunzioneCheckAnagraficaGenericaAssembly(Nothing, Nothing, "T008") With {.InstanceForced = New ModuloCheck}
        Try
            Using f As New fmEditAnagrafica(oConn, 1)
                ' Record 9801 is loaded before the form is shown. The click then copies the
                ' module's corrected address into the text boxes.
                f.AssignIdAnagrafica(9801)
                f.Show() : Application.DoEvents()
                Dim btn = Ctl(Of clsBoxButton)(f, "btnCheckAnagrafica")
                Assert.True(btn.Visible)
                btn.PerformClick()
                Assert.Equal({"CORSO COMO", "9"}, {Ctl(Of TextBox)(f, "txtIndirizzo").Text, Ctl(Of TextBox)(f, "txtCivico").Text})
                ' An unknown VAT number makes the module set ex, and the editor shows that
                ' message, answered here with Ok.
                Ctl(Of TextBox)(f, "txtPIazienda").Text = "99999999999"
                Answer("Ok")
                btn.PerformClick()
                Assert.Equal("Partita IVA sconosciuta", LastMessage)
            End Using
        Finally
            clsFunzioniCheckAnagraficaCollector.oModules.Remove("T008")
        End Try
        ' The stored VAT number is still record 9801's after the form closes unsaved, so the check
        ' changed only the form's fields.
        Assert.Equal("01234567890", clsCheckAnagrafica.GetCheckanagraficaFromId(oConn, 9801).PartitaIva)
    End Sub

    <Fact>
    Public Sub NoModuleIsLoadedWhenNoneIsInstalled()
        Dim oConn = Open008()
        ' With no module installed, the scan yields no module for Check, and none for None with a
        ' null connection.
        clsFunzioniCheckAnagraficaCollector.CheckDll(oConn)
        Assert.Equal(0, clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(oConn, defCheckAnagraficaActions.Check).Count)
        Assert.Equal(0, clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(Nothing, defCheckAnagraficaActions.None).Count)
    End Sub

    <Fact>
    Public Sub BranchChoiceListsEnabledBranchesOnly()
        Dim oConn = Open008()
        ' One enabled branch and one disabled branch. The handler armed below records every button
        ' on the menu, then clicks the enabled branch's name.
        oConn.ExecuteNonQuery("insert into FILIALI (IDANAGRAFICA, TNS_NAME, ENABLED) values (9801, 'T008ROSSI', 1)")
        oConn.ExecuteNonQuery("insert into FILIALI (IDANAGRAFICA, TNS_NAME, ENABLED) values (9802, 'T008BIANCHI', 0)")
        Dim cListed As String() = Nothing
        ' Armed before SelectFiliale, because that call blocks on the menu until a button is
        ' clicked.
        WhenShown(Of frmBoxMenu)(Sub(f)
                                     cListed = AllControls(f).OfType(Of clsBoxButton)().Select(Function(b) b.Text).ToArray()
                                     AllControls(f).OfType(Of clsBoxButton)().First(Function(b) b.Text = "T008 ROSSI SRL").PerformClick()
                                 End Sub)
        ' Clicking T008 ROSSI SRL returns 9801. The disabled branch's name never appeared among
        ' the buttons.
        Assert.Equal(9801L, MdlMultiAziendaAnagrafiche.SelectFiliale(oConn))
        Assert.DoesNotContain("T008 BIANCHI SPA", cListed)
        Assert.Equal("T008ROSSI", MdlMultiAziendaAnagrafiche.GetTnsNameFiliale(oConn, 9801))
    End Sub
End Class
