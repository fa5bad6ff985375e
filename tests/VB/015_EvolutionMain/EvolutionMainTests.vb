' Exercises the launcher in two ways: as a child process, driven by window titles and by clicks at
' offsets from its window's centre, and in-process, where OpenMain builds frmEvolutionMain with a
' logged-in workstation and an open work session, and Choose clicks menu options by key.
' In-process tests start tmrClose or a branch timer, plus a box-answering timer, before choosing.
' As the timers tick while an entry runs, each new screen is recorded in aOpened and closed, and
' each box is answered with its text kept in aMessages. The test then compares screen type names,
' messages and the menu's current option. General properties are read, changed and put back
' through Proprieta and SetProprieta, and Dispose stops the timers, closes the work session and
' the connection, and resets the culture.
Imports System.Drawing
Imports System.Windows.Forms
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports EvolutionMain
Imports Priradex.Data

''' <summary>
''' 015's launcher: its start as the README runs it (a child process on the test's display), then the round
''' menu's entries chosen with the mouse on frmEvolutionMain as StartEvolutiuon opens it; each screen an
''' entry opens is closed as soon as it shows, as a user leaving it at once.
''' </summary>
Public Class EvolutionMainTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own connection, which
    ''' Dispose closes.
    ''' </summary>
    Private ReadOnly oConn As Priradex.Data.oracle.CConnectionOracle = TestDb.Open()
    ''' <summary>
    ''' Forms recorded by the closing timers, in the order they were first seen; assertions build
    ''' comma-joined type names from this list.
    ''' </summary>
    Private ReadOnly aOpened As New List(Of Form)
    Private ReadOnly aMessages As New List(Of String)
    ''' <summary>
    ''' Started only by tests that want every entry screen closed on sight; its tick, added in the
    ''' constructor, runs every 150 ms.
    ''' </summary>
    Private ReadOnly tmrClose As New Timer With {.Interval = 150}
    ''' <summary>
    ''' Set by the tests that answer message boxes; Dispose stops it in case a test left it running.
    ''' </summary>
    Private tmrBoxes As Timer
    Private oMain As frmEvolutionMain

    Public Sub New()
        ' every screen but the launcher's own and the message boxes is kept and closed once shown
        AddHandler tmrClose.Tick, Sub()
                                      ' Transparent forms, the launcher, message boxes, wait
                                      ' windows and progress bars are skipped. ToList copies the
                                      ' matches first because closing a form changes OpenForms
                                      ' during the loop.
                                      For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.Opacity > 0 AndAlso Not TypeOf x Is frmEvolutionMain AndAlso Not TypeOf x Is frmMsgBoxInternal AndAlso Not TypeOf x Is frmWaitMessage AndAlso Not TypeOf x Is frmProgressBar).ToList
                                          If Not aOpened.Contains(f) Then aOpened.Add(f)
                                          f.Close()
                                      Next
                                  End Sub
    End Sub

    ''' <summary>
    ''' Timers are stopped before the launcher is disposed. The work session is closed only if one
    ''' was opened, the culture goes back to it-IT because language tests change it, and the
    ''' connection closes last since the calls before it use it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        tmrClose.Dispose()
        If tmrBoxes IsNot Nothing Then tmrBoxes.Stop()
        If oMain IsNot Nothing Then oMain.Dispose()
        If clsEvWorking.IdWork > 0 Then clsEvWorking.CloseWork(oConn)
        clsEvWorking.ResetWork()
        clsCulturMessages.SetCulturCode("it-IT", oConn)
        oConn.Close()
    End Sub

    ''' <summary>The launcher as StartEvolutiuon hands it over: workstation logged in, work session open, window activated.</summary>
    Friend Function OpenMain() As frmEvolutionMain
        Dim oClientPC As New ClientPC(oConn) With {.ClientCrypted = False, .TypeClientRefMode = ClientPC.ClientReferenceMode.OnlyReferenceName}
        Assert.True(oClientPC.Login())
        ' The session is opened for the workstation just logged in; Dispose closes it through
        ' IdWork.
        clsEvWorking.OpenWork(oConn, oClientPC.ClientID, 0)
        oMain = New frmEvolutionMain(Nothing, oConn, 0, "evolution") With {.ClientPC = oClientPC}
        oMain.Show()
        ' OnActivated is protected, so it is invoked through reflection to raise Activated as a
        ' window manager would on showing the form.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(oMain, {EventArgs.Empty})
        Return oMain
    End Function

    Private Function Menu() As usrCircleMenu
        Return Ui012.Find(Of usrCircleMenu)(oMain)
    End Function

    ''' <summary>Clicks the option with key cKey once the menu's options stand on their circle.</summary>
    Friend Sub Choose(cKey As String)
        Dim oMenu = Menu()
        Dim dEnd = Date.Now.AddSeconds(5)
        ' Messages are pumped until the menu's nPasso field reaches 15 or 5 seconds pass. On
        ' timeout the click still goes ahead.
        Do While CInt(Ui012.Field(oMenu, "nPasso")) < 15 AndAlso Date.Now < dEnd
            Application.DoEvents()
        Loop
        ' A key may name the current parent option instead of a child, so that is checked first;
        ' otherwise the key is looked up in Options, and Assert.NotNull catches a key found in
        ' neither.
        Dim oOpt As clsCircleMenuSingleOption = If(oMenu.OptionParent IsNot Nothing AndAlso oMenu.OptionParent.Key = cKey, oMenu.OptionParent, CType(oMenu.Options(cKey), clsCircleMenuSingleOption))
        Assert.NotNull(oOpt)
        ' Integer centre of the option's area: for example, an area at (100, 40) sized 80 by 60
        ' gives the point (140, 70).
        Dim p As New Point(oOpt.Area.X + oOpt.Area.Width \ 2, oOpt.Area.Y + oOpt.Area.Height \ 2)
        ' The left-button click is delivered straight to the menu's OnMouseClick at that point,
        ' with no real mouse input.
        Ui012.Invoke(oMenu, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub

    ''' <summary>
    ''' Runs the message loop for nMs milliseconds, sleeping 20 ms between passes, so that timers
    ''' and boxes get handled.
    ''' </summary>
    Private Sub Pump(nMs As Integer)
        Dim dEnd = Date.Now.AddMilliseconds(nMs)
        Do While Date.Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Private Sub SetProprieta(cName As String, cValue As String)
        ' The row is always deleted first. A Nothing value leaves the property absent, which is
        ' how a value read back as Nothing from Proprieta is restored.
        oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = :pP", New clsParameters(":pP", cName))
        If cValue IsNot Nothing Then
            Dim oPars As New clsParameters(":pP", cName)
            oPars.Add(":pV", cValue)
            oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values (:pP, :pV)", oPars)
        End If
    End Sub

    Private Function Proprieta(cName As String) As String
        Dim rs As IRecordSet = oConn.ExecuteQuery("select VALORE from PROPRIETA_GENERALI where PROPRIETA = :pP", New clsParameters(":pP", cName))
        ' An absent property reads as Nothing, not as an empty string.
        Return If(rs.EOF, Nothing, rs.Fields("VALORE").Value.ToString)
    End Function

    ''' <summary>Activates the launcher's window and clicks dy from its centre (where the round menu stands) until until() holds.</summary>
    Private Shared Function ClickMenu(p As Process, w As IntPtr, dy As Integer, until As Func(Of Boolean)) As Boolean
        ' the menu is built once the window is activated and its options have come out from the centre
        For i = 1 To 10
            ' Each try takes about 5 seconds: activate, wait 2 s, click dy pixels from the centre,
            ' wait 3 s, then test the condition. Ten tries cap the whole wait at about 50 s.
            XDisplay.Activate(w)
            Threading.Thread.Sleep(2000)
            XDisplay.Click(w, 0, dy)
            Threading.Thread.Sleep(3000)
            If until() Then Return True
        Next
        Return False
    End Function

    <Fact>
    Public Sub StartShowsTheRoundMenuAndItsCentreExits()
        Dim p = XDisplay.StartProgram(XDisplay.ProgramPath("015_EvolutionMain", "EvolutionMain.exe"))
        Try
            Dim w = XDisplay.WaitWindow(p, Function(n) n = "Evolution", 120, True)
            Assert.NotEqual(IntPtr.Zero, w)
            ' A click at the centre of the root menu ends the program, which must exit with code
            ' 0.
            Assert.True(ClickMenu(p, w, 0, Function() p.HasExited))
            Assert.Equal(0, p.ExitCode)
        Finally
            ' Kills the child if an assertion failed first, so no launcher outlives the test.
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub TheTillEntryRunsTheTillAndComesBackToTheMenu()
        Dim p = XDisplay.StartProgram(XDisplay.ProgramPath("015_EvolutionMain", "EvolutionMain.exe"))
        Try
            Dim w = XDisplay.WaitWindow(p, Function(n) n = "Evolution", 120, True)
            Assert.NotEqual(IntPtr.Zero, w)
            ' 01_CASSA stands at the top of the circle (radius 350 less half an image, a line and a margin)
            Dim wEsci As IntPtr
            ' The condition waits up to 1 s for a window titled "ESCI" inside the till and keeps
            ' its handle for the click that follows.
            Assert.True(ClickMenu(p, w, -292, Function()
                                                    wEsci = XDisplay.WaitWindow(p, Function(n) n = "ESCI", 1)
                                                    Return wEsci <> IntPtr.Zero
                                                End Function))
            Threading.Thread.Sleep(2000)
            XDisplay.Click(wEsci)
            ' "Chiudere l'applicazione ?" Si: the till ends and the launcher's menu is back
            Dim wSi = XDisplay.WaitWindow(p, Function(n) n = "&Si", 30)
            Assert.NotEqual(IntPtr.Zero, wSi)
            XDisplay.Click(wSi)
            ' Back in the launcher, a centre click ends the program exactly as in the plain start
            ' test.
            Assert.True(ClickMenu(p, w, 0, Function() p.HasExited))
            Assert.Equal(0, p.ExitCode)
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AWorkstationNotRegisteredIsOfferedToRegiaOrStopsTheStart()
        ' Started with the extra argument "t015nopc", for which the start must show the
        ' "Postazione non abilitata." prompt.
        Dim p = XDisplay.StartProgram(XDisplay.ProgramPath("015_EvolutionMain", "EvolutionMain.exe"), Nothing, "t015nopc")
        Try
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n.StartsWith("Postazione non abilitata."), 120))
            Dim wNo = XDisplay.WaitWindow(p, Function(n) n = "&No", 10)
            Threading.Thread.Sleep(1000)
            XDisplay.Click(wNo)
            ' refused: no launcher, the program ends
            Assert.Equal(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n = "Evolution", 60, True))
            Assert.True(p.HasExited)
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    ''' <summary>Operator login (LOGIN_EVMAIN): a wrong password is refused in the login window, which stays; the right one,
    ''' typed into its password field, opens the launcher.</summary>
    <Fact>
    Public Sub WithOperatorLoginAWrongPasswordIsRefusedAndTheRightOneOpensTheLauncher()
        ' The current value is kept so Finally can put it back, or delete the property if it was
        ' absent.
        Dim cLogin = Proprieta("LOGIN_EVMAIN")
        SetProprieta("LOGIN_EVMAIN", "ABILITATO")
        Dim p As Process = Nothing
        Try
            p = XDisplay.StartProgram(XDisplay.ProgramPath("015_EvolutionMain", "EvolutionMain.exe"))
            Dim wPassword = XDisplay.WaitWindow(p, Function(n) n = "Password", 120)
            Assert.NotEqual(IntPtr.Zero, wPassword)
            ' The top-level window holding the "Password" label is activated, then given 3 s
            ' before any typing.
            XDisplay.Activate(XDisplay.TopLevel(wPassword))
            Threading.Thread.Sleep(3000)
            ' each try clicks the login field (right of the label "Password", a row above) and types both fields; the refusal
            ' is the form's help line "Accesso negato."
            Dim Login = Sub(cPassword As String)
                            XDisplay.Click(wPassword, 150, -27)
                            ' Twenty backspaces clear each field before typing; Tab moves from
                            ' login to password, and the carriage return submits.
                            XDisplay.Type(wPassword, New String(vbBack, 20) & "admin" & vbTab & New String(vbBack, 20) & cPassword & vbCr)
                        End Sub
            Login("sbagliata")
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n = "Accesso negato.", 30))
            Login("admin")
            Dim w = XDisplay.WaitWindow(p, Function(n) n = "Evolution", 60, True)
            ' If the launcher never shows, the failure lists every window title found on the
            ' display.
            Assert.True(w <> IntPtr.Zero, "no launcher; windows: " & String.Join(" | ", XDisplay.Windows().Select(Function(kv) kv.Value)))
            Assert.True(ClickMenu(p, w, 0, Function() p.HasExited))
        Finally
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            SetProprieta("LOGIN_EVMAIN", cLogin)
        End Try
    End Sub

    ''' <summary>
    ''' cMenu is the submenu to open first ("" stays at the root), cKey the entry, cScreen the
    ''' expected comma-joined screen names with document kinds given by enum name in parentheses,
    ''' and cBackTo the option the menu must show afterwards.
    ''' </summary>
    <Theory>
    <InlineData("", "11_TASTIERE", "frmListaTastiere", "ROOT")>
    <InlineData("03_REGIA", "01_IMPOSTAZIONI_GENERALI", "frmImpostazioni", "03_REGIA")>
    <InlineData("03_REGIA", "02_TASTIERE", "frmListaTastiere", "03_REGIA")>
    <InlineData("03_REGIA", "03_STAMPANTI", "frmStampanti", "03_REGIA")>
    <InlineData("03_REGIA", "04_REGIA_POSTAZIONI", "frmPostazioni", "03_REGIA")>
    <InlineData("03_REGIA", "05_REGIA_SALE", "frmMenuCostruzioneSale", "03_REGIA")>
    <InlineData("03_REGIA", "06_REGIA_PROMOZIONI", "frmRegiaEvBoxCassaCinema", "03_REGIA")>
    <InlineData("03_REGIA", "07_VENDITORI", "frmEditTable", "03_REGIA")>
    <InlineData("03_REGIA", "08_FUNZIONI_EXTERNAL", "frmBoxMenu", "03_REGIA")>
    <InlineData("12_MAGAZZINO", "01_CODIFICA_ARTICOLI", "frmMainArticoli", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "02_CODIFICA_ANAGRAFICA", "frmAnagrafica", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "03_INVENTARIO", "frmListaDocumentiMagazzino(DocSottoscortaAnteprima)", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "04_SCARICO_MERCE_VENDUTA", "frmScaricoVendite", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "12_ORDINE_FORNITORE", "frmListaDocumentiMagazzino(OrdV_PAGATO_IN_NEGOZIO)", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "05_ENTRATA_MERCE", "frmListaDocumentiMagazzino(Carico)", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "06_USCITA_MERCE", "frmBoxMenu", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "08_OTTIMIZZAZIONE_ARCHIVI", "frmStoricizza", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "09_RICONOSCIMENTO", "frmGetBarCode", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "11_LISTINI", "frmGridLiistini", "12_MAGAZZINO")>
    <InlineData("12_MAGAZZINO", "12_FATTURE_NCC", "frmBoxMenu,frmListaDocumentiMagazzino(FattureDaPagare)", "12_MAGAZZINO")>
    Public Sub MenuEntryOpensItsScreenAndComesBack(cMenu As String, cKey As String, cScreen As String, cBackTo As String)
        OpenMain()
        ' Boxes are answered No and screens are closed on sight. If an entry shows its screen
        ' modally, these timers still tick inside that loop, so the click returns.
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.No, aMessages)
        tmrClose.Start()
        Try
            If cMenu <> "" Then Choose(cMenu)
            Choose(cKey)
        Finally
            ' Stopped in Finally so that the assertions and Dispose run with nothing closing
            ' forms.
            tmrClose.Stop()
            tmrBoxes.Stop()
        End Try
        ' a document list tells its kind of document, by number: the kinds have several names (the wait window some lists
        ' show while they load is no screen of the entry)
        Dim cOpened As String = String.Join(",", aOpened.Where(Function(f) f.GetType.Name <> "frmWait").Select(Function(f) f.GetType.Name & If(TypeOf f Is TorviRen.frmListaDocumentiMagazzino, "(" & CLng(Ui012.Field(f, "nIdTipDoc")) & ")", "")).Distinct)
        ' Each "(Name)" in the expected text becomes "(" plus the numeric value of that
        ' DefTipiDocumento member plus ")", so both sides compare numbers.
        cScreen = System.Text.RegularExpressions.Regex.Replace(cScreen, "\((\w+)\)", Function(m) "(" & CLng([Enum].Parse(GetType(clsDocumento.DefTipiDocumento), m.Groups(1).Value)) & ")")
        ' On failure, the message shows the opened names, their window titles and the box texts.
        Assert.True(cOpened = cScreen, cOpened & " | " & String.Join(" | ", aOpened.Select(Function(f) f.Text)) & " | " & String.Join(" | ", aMessages))
        Assert.True(oMain.Visible)
        ' The entry must leave the launcher visible and the menu on the expected option.
        Assert.Equal(cBackTo, Menu().CurrentMenuOption)
    End Sub

    ''' <summary>Web update: the site's updater (stubs/WebUpdate) stored as 017 stores it (SetupDll) is written next to the
    ''' program, loaded and run: the site's file lists the articles on sale with their current price.</summary>
    <Fact>
    Public Sub TheWebUpdateEntryPublishesTheArticlesOnSale()
        Dim cFile = Path.Combine(Path.GetTempPath(), "webupdate_articoli.csv")
        ' Deleted first so that a file left by an earlier run cannot satisfy the check.
        File.Delete(cFile)
        ' Provides the article whose line, with code, description and price, the published file
        ' must contain.
        Db009.ArticoloDiProva(oConn)
        Try
            Assert.True(clsWebUpdateDllProvider.SetupDll(oConn, Path.Combine(InstallerTests.Root(), "stubs/WebUpdate/bin/Release/net48/WebUpdate.dll"), True))
            OpenMain()
            Choose("03_REGIA")
            Choose("09_WEB_UPDATE")
            Assert.Contains("9101;ACQ50;ACQUA FRIZZANTE;2.50", File.ReadAllLines(cFile))
            Assert.Equal("03_REGIA", Menu().CurrentMenuOption)
        Finally
            ' no later program or test finds the plug-in
            oConn.ExecuteNonQuery("delete from WEBUPDATE_DLL")
            ' The provider's private static module list is cleared and the copied DLL removed, so
            ' no later program or test loads the plug-in.
            CType(GetType(clsWebUpdateDllProvider).GetField("oModules", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing), SortedList).Clear()
            File.Delete(Path.Combine(Path.GetDirectoryName(GetType(clsWebUpdateDllProvider).Assembly.Location), "WebUpdate.dll"))
        End Try
    End Sub

    <Fact>
    Public Sub OperatorsOpenOnTheCinemaSchemaOrOnTheMainOne()
        OpenMain()
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.No, aMessages)
        tmrClose.Start()
        Try
            Choose("02_OPERATORI")
            ' without a cinema schema the main connection is handed on
            CType(Ui012.Field(oMain, "oThreadExistCinema"), Threading.Thread).Join()
            ' With lExistCinema False, the second choice of 02_OPERATORI must open on the main
            ' connection.
            oMain.GetType.GetField("lExistCinema", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(oMain, False)
            Choose("02_OPERATORI")
            Choose("11_TASTIERE")
        Finally
            tmrClose.Stop()
            tmrBoxes.Stop()
        End Try
        Dim aGestione = aOpened.OfType(Of GestioneOperatori.frmMainGestioneOperatori).ToList
        ' Two operator screens are expected: the first on the cinema user, the second on this very
        ' connection object.
        Assert.Equal(2, aGestione.Count)
        Dim oCinema As IConnection = Ui012.Field(aGestione(0), "Conn")
        Assert.Contains("user=cinema", oCinema.ConnectionString)
        Assert.Same(oConn, Ui012.Field(aGestione(1), "Conn"))
        ' the main connection, closed after operators, serves the next entry
        Assert.IsType(Of DralaVex.frmListaTastiere)(aOpened.Last)
        Assert.Equal("ROOT", Menu().CurrentMenuOption)
    End Sub

    ''' <summary>Operators left with their own Chiudi (the screen ends itself inside its ShowDialog) give the launcher back
    ''' enabled.</summary>
    <Fact>
    Public Sub OperatorsClosedWithTheirChiudiGiveTheLauncherBack()
        OpenMain()
        Dim oGestione As GestioneOperatori.frmMainGestioneOperatori = Nothing
        ' When the operator screen shows, the callback keeps it and presses its own exit button
        ' inside its ShowDialog.
        Db008.WhenShown(Of GestioneOperatori.frmMainGestioneOperatori)(Sub(f)
                                                                           oGestione = f
                                                                           Ui012.Find(Of Button)(f, Function(b) b.Name = "btnExit").PerformClick()
                                                                       End Sub)
        Choose("02_OPERATORI")
        Assert.NotNull(oGestione)
        ' After the operator screen ends itself, the launcher must be enabled again and back on
        ' the root menu.
        Assert.True(oMain.Enabled)
        Assert.Equal("ROOT", Menu().CurrentMenuOption)
    End Sub

    ''' <summary>Each language entry, labelled in its own language, sets its culture and rebuilds the main menu.</summary>
    <Theory>
    <InlineData("01_ITALIANO", "it-IT", "Italiano")>
    <InlineData("02_INGLESE", "en-US", "English")>
    <InlineData("03_FRANCESE", "fr-FR", "Français")>
    <InlineData("04_TEDESCO", "de-DE", "Deutsch")>
    <InlineData("05_SPAGNOLO", "es-ES", "Español")>
    <InlineData("06_PORTOGHESE", "pt-PT", "Português")>
    <InlineData("07_BRASILIANO", "pt-BR", "Português")>
    Public Sub ALanguageEntrySetsTheCultureAndRebuildsTheMainMenu(cKey As String, cCulture As String, cDesc As String)
        ' The test starts from a culture other than the one under test (en-US for it-IT, it-IT for
        ' the rest), so the switch can be observed.
        clsCulturMessages.SetCulturCode(If(cCulture = "it-IT", "en-US", "it-IT"), oConn)
        OpenMain()
        Choose("08_LINGUE")
        ' The entry's label must already be in its own language before it is chosen.
        Assert.Equal(cDesc, CType(Menu().Options(cKey), clsCircleMenuSingleOption).Desc)
        Choose(cKey)
        Assert.Equal(cCulture, clsCulturMessages.CulturName)
        Assert.Equal("ROOT", Menu().CurrentMenuOption)
        ' EXIT closes the launcher with OK.
        Choose("EXIT")
        Assert.Equal(DialogResult.OK, oMain.DialogResult)
    End Sub

    ''' <summary>Opens the launcher's translation grid (08_LINGUE, then 99_TRANSLATE) and, once the grid is enabled and
    ''' shows the row whose first cell is cKey, runs onRow on it once; returns when the grid has closed.</summary>
    Private Sub OnTranslationRow(cKey As String, onRow As Action(Of frmTranslate, DataGridView, DataGridViewRow))
        ' The timer keeps ticking after a match, so this flag makes onRow run only once.
        Dim lDone As Boolean = False
        Dim tmrRun As New Timer With {.Interval = 200}
        AddHandler tmrRun.Tick, Sub()
                                    Dim f = Application.OpenForms.OfType(Of frmTranslate).FirstOrDefault(Function(x) x.Visible)
                                    If f Is Nothing Then Return
                                    ' activated as a window manager does; the grid fills once
                                    Ui012.Invoke(f, "OnActivated", EventArgs.Empty)
                                    Dim dgv = Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvLingue")
                                    ' Equals compares the key string with the cell's value, so a
                                    ' cell that holds no string never matches.
                                    Dim oRow = dgv.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) cKey.Equals(r.Cells(0).Value))
                                    ' The check waits both for the grid to be enabled and for the
                                    ' row to be present; earlier ticks return and try again.
                                    If Not dgv.Enabled OrElse oRow Is Nothing OrElse lDone Then Return
                                    lDone = True
                                    onRow(f, dgv, oRow)
                                End Sub
        OpenMain()
        Try
            Choose("08_LINGUE")
            ' Started before 99_TRANSLATE because that choice returns only once the grid has
            ' closed, so the row must be handled from the timer.
            tmrRun.Start()
            Choose("99_TRANSLATE")
        Finally
            tmrRun.Stop()
        End Try
    End Sub

    ''' <summary>The translation grid: a message's English text typed in its cell is saved to APP_MESSAGES.</summary>
    <Fact>
    Public Sub TheTranslationGridSavesATranslation()
        ' A random 8-hex-character suffix keeps the key distinct from rows of other runs, and the
        ' key also identifies the row to delete.
        Dim cKey = "T015 " & Guid.NewGuid.ToString("N").Substring(0, 8)
        oConn.ExecuteNonQuery("insert into APP_MESSAGES (DESC_IT_IT) values (:pK)", New clsParameters(":pK", cKey))
        Dim lSaved As Boolean = False
        Try
            OnTranslationRow(cKey, Sub(f, dgv, oRow)
                                       lSaved = True
                                       ' Single requires exactly one column bound to DESC_EN_US
                                       ' and yields its index for the cell click.
                                       Dim nCol = dgv.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.DataPropertyName = "DESC_EN_US").Index
                                       Ui012.Invoke(f, "dgvLingue_CellClick", dgv, New DataGridViewCellEventArgs(nCol, oRow.Index))
                                       Ui012.Find(Of TextBox)(f, Function(x) x.Name = "txtEdit").Text = cKey & " EN"
                                       Ui012.Invoke(f, "btnSave_Click", f, EventArgs.Empty)
                                   End Sub)
            ' Proves the callback ran, so a failure here is not mistaken for a failed save.
            Assert.True(lSaved)
            Assert.Equal(cKey & " EN", CType(oConn.ExecuteQuery("select DESC_EN_US from APP_MESSAGES where DESC_IT_IT = :pK", New clsParameters(":pK", cKey)), IRecordSet).Fields("DESC_EN_US").Value)
            Assert.Equal("08_LINGUE", Menu().CurrentMenuOption)
        Finally
            oConn.ExecuteNonQuery("delete from APP_MESSAGES where DESC_IT_IT = :pK", New clsParameters(":pK", cKey))
        End Try
    End Sub

    <Fact>
    Public Sub BranchesNeedPropagationAndABranchWhoseAliasConnects()
        Dim cFlag = Proprieta("FLG_PROPAGAZIONE")
        ' Takes the highest ANAGRAFICA id not yet in FILIALI, so the branch row inserted later
        ' cannot clash with an existing one.
        Dim nId As Long = CLng(CType(oConn.ExecuteQuery("select max(IDANAGRAFICA) as ID from ANAGRAFICA where IDANAGRAFICA not in (select IDANAGRAFICA from FILIALI)"), IRecordSet).Fields("ID").Value)
        Dim cAlias As String = "t015" & Guid.NewGuid.ToString("N").Substring(0, 6)
        ' The unique alias is mapped to schema t015_nessuna; with it, the branch is expected to
        ' end in the connection error message.
        Environment.SetEnvironmentVariable("EV_DB_SCHEMA_" & cAlias.ToUpper, "t015_nessuna")
        OpenMain()
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.OK, aMessages)
        Try
            SetProprieta("FLG_PROPAGAZIONE", "DISABILITATO")
            Choose("12_MAGAZZINO")
            Choose("10_FILIALI")
            ' With propagation off, 10_FILIALI shows "Funzione non abilitata."; 300 ms of pumping
            ' lets the box be answered before the flag changes.
            Pump(300)
            SetProprieta("FLG_PROPAGAZIONE", "ABILITATO")
            Dim oPars As New clsParameters(":pID", nId)
            oPars.Add(":pTNS", cAlias)
            oConn.ExecuteNonQuery("insert into FILIALI (IDANAGRAFICA, TNS_NAME, ENABLED) values (:pID, :pTNS, 1)", oPars)
            ' Now that propagation is on and the branch exists, the same choice must open the
            ' branch submenu.
            Choose("10_FILIALI")
            Assert.Equal("10_FILIALI", Menu().CurrentMenuOption)
            Dim cDescr As String = CType(oConn.ExecuteQuery("select DESCR from ANAGRAFICA where IDANAGRAFICA = :pID", New clsParameters(":pID", nId)), IRecordSet).Fields("DESCR").Value.ToString
            Dim tmrBranch As New Timer With {.Interval = 100}
            AddHandler tmrBranch.Tick, Sub()
                                           Dim f = Application.OpenForms.OfType(Of frmBoxMenu).FirstOrDefault(Function(x) x.Visible)
                                           If f Is Nothing Then Return
                                           ' Stops itself before clicking, so the branch button is
                                           ' pressed only once.
                                           tmrBranch.Stop()
                                           Ui012.Find(Of clsBoxButton)(f, Function(b) b.Text = cDescr).PerformClick()
                                       End Sub
            tmrBranch.Start()
            Try
                Choose("03_INVENTARI_FILIALI")
            Finally
                tmrBranch.Stop()
            End Try
        Finally
            tmrBoxes.Stop()
            oConn.ExecuteNonQuery("delete from FILIALI where TNS_NAME = :pTNS", New clsParameters(":pTNS", cAlias))
            SetProprieta("FLG_PROPAGAZIONE", cFlag)
        End Try
        ' Exactly these two messages, in this order: first the refusal, then the failed branch
        ' connection.
        Assert.Equal({"Funzione non abilitata.", "Errore di connessione."}, aMessages)
        Assert.Equal("10_FILIALI", Menu().CurrentMenuOption)
    End Sub

    ''' <summary>Opens the branch menu on the launcher; the timer returned picks the branch FILIALE (db/) in the list and
    ''' keeps and closes any other screen but those named in cKeep (comma-separated).</summary>
    Private Function OpenBranchMenu(Optional cKeep As String = "") As Timer
        ' Maps the alias FILIALE to schema filiale for the branch screens.
        Environment.SetEnvironmentVariable("EV_DB_SCHEMA_FILIALE", "filiale")
        OpenMain()
        Choose("12_MAGAZZINO")
        Choose("10_FILIALI")
        Dim tmrBranch As New Timer With {.Interval = 100}
        AddHandler tmrBranch.Tick, Sub()
                                       ' Like tmrClose, but forms whose Name is in cKeep survive
                                       ' and progress bars are not spared. An empty cKeep splits
                                       ' to one empty name, so only unnamed forms are kept.
                                       For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible AndAlso x.Opacity > 0 AndAlso Not cKeep.Split(","c).Contains(x.Name) AndAlso Not TypeOf x Is frmEvolutionMain AndAlso Not TypeOf x Is frmMsgBoxInternal AndAlso Not TypeOf x Is frmWaitMessage).ToList
                                           Dim b = Ui012.Find(Of clsBoxButton)(f, Function(x) x.Text = "FILIALE")
                                           ' The branch list gets its FILIALE button clicked on
                                           ' each tick while it is open, and any other screen is
                                           ' recorded and closed.
                                           If TypeOf f Is frmBoxMenu AndAlso b IsNot Nothing Then
                                               b.PerformClick()
                                           Else
                                               If Not aOpened.Contains(f) Then aOpened.Add(f)
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
        tmrBranch.Start()
        ' The caller owns the timer and stops it in its own Finally.
        Return tmrBranch
    End Function

    ''' <summary>Each branch entry: the branch is chosen in the list and the screen opens on its data (cOn: the alias the
    ''' screen's connection names; the keyboards per zone are the head office's).</summary>
    <Theory>
    <InlineData("03_INVENTARI_FILIALI", "frmListaDocumentiMagazzino", "FILIALE")>
    <InlineData("04_ENTRATE_MERCE_FILIALI", "frmListaDocumentiMagazzino", "FILIALE")>
    <InlineData("05_USCITE_MERCE_FILIALI", "frmBoxMenu", "")>
    <InlineData("07_FILIALI_TASTIERE", "frmTastiereFilialiZone", "evolution")>
    <InlineData("08_ORDINI_FILIALI", "frmListaDocumentiMagazzino", "FILIALE")>
    Public Sub BranchEntryOpensItsScreenOnTheBranch(cKey As String, cScreen As String, cOn As String)
        Dim cFlag = Proprieta("FLG_PROPAGAZIONE")
        SetProprieta("FLG_PROPAGAZIONE", "ABILITATO")
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.No, aMessages)
        Dim tmrBranch As Timer = Nothing
        Try
            tmrBranch = OpenBranchMenu()
            Choose(cKey)
        Finally
            If tmrBranch IsNot Nothing Then tmrBranch.Stop()
            tmrBoxes.Stop()
            SetProprieta("FLG_PROPAGAZIONE", cFlag)
        End Try
        ' Unlike the menu theory, names carry no document kind here.
        Dim cOpened As String = String.Join(",", aOpened.Select(Function(f) f.GetType.Name).Distinct)
        Assert.True(cOpened = cScreen, cOpened & " | " & String.Join(" | ", aMessages))
        Assert.Equal("10_FILIALI", Menu().CurrentMenuOption)
        ' A box menu has no connection of its own to check, so an empty cOn stops the test here.
        If cOn = "" Then Return
        ' For each opened form, takes its first non-null field typed as IConnection; the first
        ' form's result is the one checked.
        Dim oConnBranch As IConnection = aOpened.Select(Function(f) f.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Where(Function(x) GetType(IConnection).IsAssignableFrom(x.FieldType)).Select(Function(x) CType(x.GetValue(f), IConnection)).FirstOrDefault(Function(c) c IsNot Nothing)).First
        ' For example, "data source=FILIALE" for branch document lists, and "data
        ' source=evolution" for the keyboards per zone, which stay at the head office.
        Assert.Contains("data source=" & cOn, oConnBranch.ConnectionString)
    End Sub

    ''' <summary>Branch returns: the branch's own operator logs in on the branch (a wrong password is refused), then the
    ''' returns screen opens on the branch's documents, that operator authorising, and comes back to the branch menu.</summary>
    <Fact>
    Public Sub BranchReturnsLogInOnTheBranchAndOpenItsReturns()
        Dim cFlag = Proprieta("FLG_PROPAGAZIONE")
        SetProprieta("FLG_PROPAGAZIONE", "ABILITATO")
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.No, aMessages)
        Dim aHelp As New List(Of String)
        Dim oStorni As EvBox.frmStorni = Nothing
        Dim cOn As String = "", cOperatore As String = ""
        Dim tmrBranch As Timer = Nothing
        Dim tmrRun As New Timer With {.Interval = 200}
        AddHandler tmrRun.Tick, Sub()
                                    Dim fLogin = Application.OpenForms.OfType(Of EvBox.frmLoginUser).FirstOrDefault(Function(x) x.Visible AndAlso x.DialogResult = DialogResult.None)
                                    ' The empty-help guard handles the login form only once. The
                                    ' wrong password is tried first, then the right one, and the
                                    ' help line is recorded after each.
                                    If fLogin IsNot Nothing AndAlso aHelp.Count = 0 Then
                                        ' activated as a window manager does: the login by name and password is offered
                                        Ui012.Invoke(fLogin, "OnActivated", EventArgs.Empty)
                                        For Each cPsw In {"sbagliata", "admin"}
                                            Ui012.Find(Of TextBox)(fLogin, Function(t) t.Name = "txtLOGIN").Text = "admin"
                                            Ui012.Find(Of TextBox)(fLogin, Function(t) t.Name = "txtPASSWORD").Text = cPsw
                                            Ui012.Invoke(fLogin, "btnOK_Click", fLogin, EventArgs.Empty)
                                            aHelp.Add(Ui012.Find(Of Label)(fLogin, Function(l) l.Name = "lblHelp").Text)
                                        Next
                                    End If
                                    Dim fStorni = Application.OpenForms.OfType(Of EvBox.frmStorni).FirstOrDefault(Function(x) x.Visible)
                                    ' The returns screen is captured once: its connection string
                                    ' and authorised operator are recorded before its exit handler
                                    ' closes it.
                                    If fStorni IsNot Nothing AndAlso oStorni Is Nothing Then
                                        oStorni = fStorni
                                        cOn = fStorni.Connection.ConnectionString
                                        cOperatore = CType(Ui012.Field(fStorni, "oOperatoreAutorizzato"), EvBox.clsOperatoreBox).Descrizione
                                        Ui012.Invoke(fStorni, "OnActivated", EventArgs.Empty)
                                        Ui012.Invoke(fStorni, "btnExit_Click", fStorni, EventArgs.Empty)
                                    End If
                                End Sub
        Try
            ' Both the login and returns forms are spared by the branch timer, so the run timer
            ' can handle them.
            tmrBranch = OpenBranchMenu("frmLoginUser,frmStorni")
            tmrRun.Start()
            Choose("06_STORNI_FILIALI")
        Finally
            tmrRun.Stop()
            If tmrBranch IsNot Nothing Then tmrBranch.Stop()
            tmrBoxes.Stop()
            SetProprieta("FLG_PROPAGAZIONE", cFlag)
        End Try
        ' The wrong password leaves "Accesso negato." and the right one an empty help line.
        Assert.Equal({"Accesso negato.", ""}, aHelp)
        Assert.NotNull(oStorni)
        Assert.Contains("data source=FILIALE", cOn)
        Assert.Equal("Filiale Amministratore", cOperatore)
        Assert.Equal("10_FILIALI", Menu().CurrentMenuOption)
    End Sub

    ''' <summary>Propagation from the branch menu after the launcher's start (its schema check): the branch FILIALE is ticked
    ''' and started, every step runs on the branch's schema and its row ends green; a head-office row reaches it.</summary>
    <Fact>
    Public Sub PropagationCopiesTheHeadOfficeToTheBranch()
        Dim cFlag = Proprieta("FLG_PROPAGAZIONE")
        SetProprieta("FLG_PROPAGAZIONE", "ABILITATO")
        ' Opens a checked connection and closes it at once, before the data for the run is
        ' prepared.
        Db009.OpenChecked().Close()
        Dim cDescr = "T015 " & Guid.NewGuid.ToString("N").Substring(0, 8)
        ' Next free IVA id is the maximum plus 1, or 1 when the table is empty.
        Dim nIdIva = CLng(CType(oConn.ExecuteQuery("select nvl(max(IDIVA), 0) + 1 as ID from IVA"), IRecordSet).Fields("ID").Value)
        Dim oPars As New clsParameters(":pID", nIdIva)
        oPars.Add(":pD", cDescr)
        oConn.ExecuteNonQuery("insert into IVA (IDIVA, DESCR, PERC) values (:pID, :pD, 4)", oPars)
        Dim oBranch = TestDb.Open("filiale")
        ' the discount codes reach the branch anew: their update compares DATA_INS, which rows of other tests leave null
        oBranch.ExecuteNonQuery("delete from CODICI_SCONTO")
        oBranch.ExecuteNonQuery("delete from DECODE_FILIALE where TABLE_NAME = 'CODICI_SCONTO'")
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.No, aMessages)
        Dim tmrBranch As Timer = Nothing
        Dim tmrRun As New Timer With {.Interval = 200}
        Dim lStarted As Boolean = False
        Dim oEnd As Color = Color.Empty
        AddHandler tmrRun.Tick, Sub()
                                    Dim f = Application.OpenForms.OfType(Of ClassiArticolo.frmPropagazioneGenerale).FirstOrDefault(Function(x) x.Visible)
                                    If f Is Nothing Then Return
                                    ' The branch's row is the progress control whose IdFiliale
                                    ' getter reads "15".
                                    Dim oRow = Ui012.Find(Of Control)(f, Function(c) c.GetType.Name = "usrProgressPropagazione" AndAlso Ui012.Invoke(c, "get_IdFiliale").ToString = "15")
                                    ' First tick: tick the row and start propagation. Later ticks
                                    ' wait until every thread in oThreadPool has ended, then
                                    ' record the row's label colour and exit.
                                    If Not lStarted Then
                                        Ui012.Invoke(oRow, "SetPropagazioneChecked", True)
                                        lStarted = True
                                        Ui012.Find(Of clsBoxButton)(f, Function(b) b.Name = "btnPropaga").PerformClick()
                                    ElseIf CType(Ui012.Field(f, "oThreadPool"), SortedList).Values.Cast(Of Threading.Thread).All(Function(t) Not t.IsAlive) Then
                                        ' Chiudi comes back while the branch still starts: the user waits for its end
                                        oEnd = CType(Ui012.Field(oRow, "oLabelCinema"), Label).BackColor
                                        Ui012.Find(Of clsBoxButton)(f, Function(b) b.Name = "btnEXIT").PerformClick()
                                    End If
                                End Sub
        Try
            tmrBranch = OpenBranchMenu("frmPropagazioneGenerale")
            tmrRun.Start()
            Choose("01_PROPAGAZIONE")
            Assert.Equal(Color.Green, oEnd)
            ' The branch id of the new VAT row is found through DECODE_FILIALE, starting from the
            ' head-office id.
            Assert.Equal(cDescr, CType(oBranch.ExecuteQuery("select DESCR from IVA where IDIVA = (select IDFILIALE from DECODE_FILIALE where TABLE_NAME = 'IVA' and COLUMN_NAME = 'IDIVA' and IDSOURCE = :pID)", New clsParameters(":pID", nIdIva)), IRecordSet).Fields("DESCR").Value)
        Finally
            tmrRun.Stop()
            If tmrBranch IsNot Nothing Then tmrBranch.Stop()
            tmrBoxes.Stop()
            oConn.ExecuteNonQuery("delete from IVA where IDIVA = :pID", New clsParameters(":pID", nIdIva))
            ' Branch rows are deleted by description because their id differs from the head
            ' office's.
            oBranch.ExecuteNonQuery("delete from IVA where DESCR = :pD", New clsParameters(":pD", cDescr))
            oBranch.Close()
            ' the run's log, written next to the program (here the test host)
            For Each cLog In IO.Directory.GetFiles(IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly.Location), "FILIALE_*.log")
                IO.File.Delete(cLog)
            Next
            SetProprieta("FLG_PROPAGAZIONE", cFlag)
        End Try
        Assert.Equal("10_FILIALI", Menu().CurrentMenuOption)
    End Sub

    ''' <summary>Inventory date: leaving the date and dropping the lock drops it at the head office and on the branch.</summary>
    <Fact>
    Public Sub DroppingTheInventoryDateLockReachesTheBranch()
        Dim cFlag = Proprieta("FLG_PROPAGAZIONE"), cLock = Proprieta("INVENTARIO_DATA_LOCK")
        SetProprieta("FLG_PROPAGAZIONE", "ABILITATO")
        SetProprieta("INVENTARIO_DATA_LOCK", "01/01/2020")
        Dim oBranch = TestDb.Open("filiale")
        oBranch.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_DATA_LOCK'")
        oBranch.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('INVENTARIO_DATA_LOCK', '01/01/2020')")
        ' Boxes are answered Yes, so the lock is confirmed dropped.
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.Yes, aMessages)
        Dim tmrBranch As Timer = Nothing
        Try
            tmrBranch = OpenBranchMenu()
            Choose("02_DATA_INVENTARIO")
            ' Only one question is expected, and once it is answered the property must be gone at
            ' the head office and on the branch.
            Assert.Equal({"Eliminare il vincolo della data minima dell'inventario ?"}, aMessages)
            Assert.Null(Proprieta("INVENTARIO_DATA_LOCK"))
            Assert.True(CType(oBranch.ExecuteQuery("select * from PROPRIETA_GENERALI where PROPRIETA = 'INVENTARIO_DATA_LOCK'"), IRecordSet).EOF)
        Finally
            If tmrBranch IsNot Nothing Then tmrBranch.Stop()
            tmrBoxes.Stop()
            oBranch.Close()
            SetProprieta("FLG_PROPAGAZIONE", cFlag)
            SetProprieta("INVENTARIO_DATA_LOCK", cLock)
        End Try
        ' Single fails if anything other than exactly one screen was opened.
        Assert.Equal("frmDataInventario", aOpened.Single.GetType.Name)
    End Sub

    ''' <summary>Inventory mode: confirmed twice, the mode offered replaces the current one.</summary>
    <Fact>
    Public Sub TheInventoryModeIsSwitched()
        Dim aNames = {"FLG_PROPAGAZIONE", "INVENTARIO_PROPONI_QTA_ATTESA", "INVENTARIO_PROPONI_QTA_ATTESA_SI", "INVENTARIO_PROPONI_QTA_ATTESA_NO"}
        ' The four values are kept in order and restored pairwise by index in Finally.
        Dim aOld = aNames.Select(Function(n) Proprieta(n)).ToArray
        For Each a In {({"FLG_PROPAGAZIONE", "ABILITATO"}), ({"INVENTARIO_PROPONI_QTA_ATTESA", "ABILITATO"}), ({"INVENTARIO_PROPONI_QTA_ATTESA_SI", "Quantita attesa"}), ({"INVENTARIO_PROPONI_QTA_ATTESA_NO", "Conta libera"})}
            SetProprieta(a(0), a(1))
        Next
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.Yes, aMessages)
        Dim tmrBranch As Timer = Nothing
        Try
            tmrBranch = OpenBranchMenu()
            Choose("02_MODALITA_INVENTARI_FILIALI")
            ' Both prompts answered Yes switch the mode, so the flag ends as DISABILITATO.
            Assert.Equal("DISABILITATO", Proprieta("INVENTARIO_PROPONI_QTA_ATTESA"))
        Finally
            If tmrBranch IsNot Nothing Then tmrBranch.Stop()
            tmrBoxes.Stop()
            For i = 0 To aNames.Length - 1
                SetProprieta(aNames(i), aOld(i))
            Next
        End Try
        ' The first prompt names the current mode and the second the mode offered, each with its
        ' lines separated by CRLF.
        Assert.Equal({"Modalità inventario:" & vbCrLf & "Quantita attesa" & vbCrLf & "Modificarla ?", "Passare alla Modalità inventario:" & vbCrLf & "Conta libera" & vbCrLf & "?"}, aMessages)
    End Sub

    ''' <summary>Operators managed on the main connection leave it open, so the operation is closed in the work log.</summary>
    <Fact>
    Public Sub OperatorsOnTheMainConnectionLeaveItOpen()
        OpenMain()
        ' Same forcing as in the operators test: wait for the check thread, then take the
        ' main-connection path.
        CType(Ui012.Field(oMain, "oThreadExistCinema"), Threading.Thread).Join()
        oMain.GetType.GetField("lExistCinema", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(oMain, False)
        tmrBoxes = Ui012.AnswerBoxes(DialogResult.No, aMessages)
        tmrClose.Start()
        Try
            Choose("02_OPERATORI")
        Finally
            tmrClose.Stop()
            tmrBoxes.Stop()
        End Try
        Assert.Equal(System.Data.ConnectionState.Open, oConn.State)
        ' No detail row of this work session may still lack its end time.
        Assert.True(CType(oConn.ExecuteQuery("select * from EV_WORKING_DETAIL where IDWORK = :pW and FINE is null", New clsParameters(":pW", clsEvWorking.IdWork)), IRecordSet).EOF)
    End Sub

    ''' <summary>A message whose Italian text has more lines than its translation gets a row as tall as its longest text.</summary>
    <Fact>
    Public Sub TheTranslationGridRowFitsItsLongestText()
        ' Three lines of Italian against two of English, so the Italian text is the longer one.
        Dim cKey = "T015 " & Guid.NewGuid.ToString("N").Substring(0, 8) & vbCrLf & "riga 2" & vbCrLf & "riga 3"
        Dim oPars As New clsParameters(":pK", cKey)
        oPars.Add(":pE", "line 1" & vbCrLf & "line 2")
        oConn.ExecuteNonQuery("insert into APP_MESSAGES (DESC_IT_IT, DESC_EN_US) values (:pK, :pE)", oPars)
        Dim nRowHeight As Integer = 0
        Dim nLineHeight As Integer = 0
        Try
            OnTranslationRow(cKey, Sub(f, dgv, oRow)
                                       nRowHeight = oRow.Height
                                       ' The column header's height serves as one line's height
                                       ' for the comparison.
                                       nLineHeight = dgv.ColumnHeadersHeight
                                       ' Closes the grid through its own handler, so
                                       ' OnTranslationRow returns.
                                       Ui012.Invoke(f, "btnChiudi_Click", f, EventArgs.Empty)
                                   End Sub)
            ' Three lines of the Italian text: for example, a 20-pixel header gives an expected
            ' row of 60.
            Assert.Equal(3 * nLineHeight, nRowHeight)
        Finally
            oConn.ExecuteNonQuery("delete from APP_MESSAGES where DESC_IT_IT = :pK", New clsParameters(":pK", cKey))
        End Try
    End Sub
End Class
