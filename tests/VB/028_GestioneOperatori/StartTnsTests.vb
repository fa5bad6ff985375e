''' <summary>
''' 028's start (frmStartGestioneOperatori.OpenOperatori ends with End): the program runs as a child process
''' on the test's display from a copy of its build folder whose tns.ini names two databases, and is driven
''' through XDisplay (015's test folder) as a user clicks.
''' </summary>
Public Class StartTnsTests

    ''' <summary>Starts 028 from a copy of its build holding this tns.ini; the alias t028sala leads to no database.</summary>
    Private Function StartWithTns(ByRef cDir As String) As Process
        Dim cBin = Path.GetDirectoryName(XDisplay.ProgramPath("028_GestioneOperatori", "GestioneOperatori.exe"))
        cDir = Path.Combine(Path.GetTempPath(), "t028_" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(cDir)
        For Each cFile In Directory.GetFiles(cBin)
            File.Copy(cFile, Path.Combine(cDir, Path.GetFileName(cFile)))
        Next
        File.WriteAllLines(Path.Combine(cDir, "tns.ini"), {"[Sala prova]:t028sala", "[Cinema]:cinema"})
        Dim p = XDisplay.StartProgram(Path.Combine(cDir, "GestioneOperatori.exe"), New Dictionary(Of String, String) From {{"EV_DB_SCHEMA_T028SALA", "t028_nessuna"}})
        ' the start form works once activated
        Dim w = XDisplay.WaitWindow(p, Function(n) n = "Gestione Operatori", 60)
        Assert.NotEqual(IntPtr.Zero, w)
        XDisplay.Activate(XDisplay.TopLevel(w))
        Return p
    End Function

    Private Sub ClickButton(p As Process, cText As String)
        Dim w = XDisplay.WaitWindow(p, Function(n) n = cText, 60)
        Assert.True(w <> IntPtr.Zero, "no " & cText & " in " & String.Join(", ", XDisplay.Windows().Select(Function(kv) kv.Value)))
        Threading.Thread.Sleep(500)
        XDisplay.Click(w)
    End Sub

    <Theory>
    <InlineData("Cinema", True)>
    <InlineData("Sala prova", False)>
    <InlineData("Abbandona", False)>
    Public Sub StartOffersTheTnsIniDatabasesAndOpensTheChosenOne(cChoice As String, bLogin As Boolean)
        Dim cDir As String = Nothing
        Dim p = StartWithTns(cDir)
        Try
            ClickButton(p, cChoice)
            ' Cinema: the login on that database, left with Esci; Sala prova (no database) and Abbandona: no login
            If bLogin Then
                ClickButton(p, "Esci")
            Else
                Assert.Equal(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n = "Accedi", 30))
            End If
            Assert.True(p.WaitForExit(30000))
        Finally
            If Not p.HasExited Then p.Kill()
            Directory.Delete(cDir, True)
        End Try
    End Sub
End Class
