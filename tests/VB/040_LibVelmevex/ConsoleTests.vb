''' <summary>
''' The service console as its shortcut starts it, from the service's folder (027), on the service installed by the
''' installer (023) in a registry of the test's own: Avvia starts the service; Ferma asks for an administrator of the
''' cinema schema (AMMINISTRATORI), refuses a wrong password and stops the service for the right one.
''' </summary>
Public Class ConsoleTests
    ''' <summary>Ferma (or cButton, as Configura), then the login and the password typed into the two administrator boxes in turn.</summary>
    Private Shared Sub Ferma(p As Process, cLogin As String, cPassword As String, Optional cButton As String = "Ferma")
        XDisplay.Click(XDisplay.WaitWindow(p, Function(n) n = cButton, 10))
        Dim wBox As IntPtr = IntPtr.Zero
        For Each cText In {cLogin, cPassword}
            Dim wPrevious = wBox
            wBox = XDisplay.WaitWindow(p, Function(n) n = "Utente Amministratore", 30, True)
            For i = 1 To 40
                If wBox <> wPrevious Then Exit For
                Threading.Thread.Sleep(250)
                wBox = XDisplay.WaitWindow(p, Function(n) n = "Utente Amministratore", 30, True)
            Next
            Assert.NotEqual(IntPtr.Zero, wBox)
            XDisplay.Activate(wBox)
            Threading.Thread.Sleep(1000)
            XDisplay.Type(wBox, cText & vbCr)
        Next
    End Sub

    <Fact>
    Public Sub FermaStopsTheServiceForAnAdministratorOnly()
        Dim cServices As String = IO.Path.Combine(IO.Path.GetTempPath(), "ev-services-" & Guid.NewGuid.ToString("N"))
        ' the service host's lock file stands while the service runs
        Dim cLock As String = IO.Path.Combine(cServices, "WServiceVelmeVex.lock")
        Dim p As Process = Nothing
        Try
            InstallerTests.RunInstaller("-I", cServices)
            p = XDisplay.StartProgram(IO.Path.Combine(InstallerTests.Root(), "stubs/WServiceVelmeVex/bin/Release/net48/WServiceVelmeVexConsole.exe"),
                                      New Dictionary(Of String, String) From {{"EV_SERVICES_DIR", cServices}})
            Dim wAvvia = XDisplay.WaitWindow(p, Function(n) n = "Avvia", 60)
            Assert.NotEqual(IntPtr.Zero, wAvvia)
            XDisplay.Activate(XDisplay.TopLevel(wAvvia))
            Threading.Thread.Sleep(1000)
            XDisplay.Click(wAvvia)
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n.EndsWith(" Running"), 30))
            Assert.True(IO.File.Exists(cLock))

            Ferma(p, "admin", "sbagliata")
            Assert.Equal(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n.EndsWith(" Stopped"), 5))
            Assert.True(IO.File.Exists(cLock))

            Ferma(p, "admin", "admin")
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n.EndsWith(" Stopped"), 30))
            Assert.False(IO.File.Exists(cLock))
        Finally
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            InstallerTests.RunInstaller("-U", cServices)
            IO.Directory.Delete(cServices, True)
        End Try
    End Sub

    ''' <summary>Avvia on a service that cannot start (its host, mono-service, not found) leaves the console working, its error in the log.</summary>
    <Fact>
    Public Sub AvviaOnAServiceThatFailsToStartKeepsTheConsole()
        Dim cServices As String = IO.Path.Combine(IO.Path.GetTempPath(), "ev-services-" & Guid.NewGuid.ToString("N"))
        ' a PATH with mono alone: the service controller cannot run the service host
        Dim cPath As String = IO.Path.Combine(cServices, "path")
        Dim p As Process = Nothing
        Try
            InstallerTests.RunInstaller("-I", cServices)
            IO.Directory.CreateDirectory(cPath)
            Process.Start("ln", "-s /usr/bin/mono """ & IO.Path.Combine(cPath, "mono") & """").WaitForExit()
            p = XDisplay.StartProgram(IO.Path.Combine(InstallerTests.Root(), "stubs/WServiceVelmeVex/bin/Release/net48/WServiceVelmeVexConsole.exe"),
                                      New Dictionary(Of String, String) From {{"EV_SERVICES_DIR", cServices}, {"PATH", cPath}})
            Dim wAvvia = XDisplay.WaitWindow(p, Function(n) n = "Avvia", 60)
            Assert.NotEqual(IntPtr.Zero, wAvvia)
            XDisplay.Activate(XDisplay.TopLevel(wAvvia))
            Threading.Thread.Sleep(1000)
            XDisplay.Click(wAvvia)
            Threading.Thread.Sleep(5000)
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n.EndsWith(" Stopped"), 5))
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n = "Avvia", 5))
        Finally
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            InstallerTests.RunInstaller("-U", cServices)
            IO.Directory.Delete(cServices, True)
        End Try
    End Sub

    ''' <summary>Configura opens the settings on a hand-edited file, a negative part (refused) beside a stored window wider than the spinners' first range (120 minutes ahead), shown as stored.</summary>
    <Fact>
    Public Sub ConfiguraOpensOnAHandEditedCalendarKeepingA120MinuteWindow()
        Dim cServices As String = IO.Path.Combine(IO.Path.GetTempPath(), "ev-services-" & Guid.NewGuid.ToString("N"))
        Dim cFolder As String = IO.Path.Combine(InstallerTests.Root(), "stubs/WServiceVelmeVex/bin/Release/net48")
        Dim cConfig As String = IO.Path.Combine(cFolder, "LisVelmevex.ini")
        Dim p As Process = Nothing
        Try
            InstallerTests.RunInstaller("-I", cServices)
            IO.File.WriteAllText(cConfig, "<FREQUENZA>:15" & vbCrLf & "<CALENDARI_PASSATI>:-1.02.00" & vbCrLf & "<CALENDARI_FUTURI>:00.00.120" & vbCrLf)
            p = XDisplay.StartProgram(IO.Path.Combine(cFolder, "WServiceVelmeVexConsole.exe"), New Dictionary(Of String, String) From {{"EV_SERVICES_DIR", cServices}})
            Dim wConfigura = XDisplay.WaitWindow(p, Function(n) n = "Configura", 60)
            Assert.NotEqual(IntPtr.Zero, wConfigura)
            XDisplay.Activate(XDisplay.TopLevel(wConfigura))
            Threading.Thread.Sleep(1000)
            Ferma(p, "admin", "admin", "Configura")
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n = "Configurazione", 30))
            Assert.NotEqual(IntPtr.Zero, XDisplay.WaitWindow(p, Function(n) n = "120", 10))
        Finally
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            IO.File.Delete(cConfig)
            InstallerTests.RunInstaller("-U", cServices)
            IO.Directory.Delete(cServices, True)
        End Try
    End Sub
End Class
