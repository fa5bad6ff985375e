' Runs the automatic fiscal close end to end. The test seeds the database, starts the program as a
' separate process, then files a close request as another program would. The workstation id from
' the client login ties together the printer link, the session and the request. Success is read
' from the request's STATO and from the printer control's journal.
Imports Printers.mdlPrintDef

''' <summary>
''' 030's job, through the program as it runs: started on this workstation, it finds the close request
''' of a day with a box-office session and runs the daily close on the till's fiscal printer (the Epson
''' control's stand-in, whose journal gets the Z report).
''' </summary>
<Collection("Printers")>
Public Class ChiusuraAutomaticaTests

    <Fact>
    Public Sub StartFindsTheRequestAndClosesTheDay()
        Dim oConn As Priradex.Data.IConnection = TestDb.Open()
        ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(oConn)
        Dim oClientPC As New ClassiInterfaccia.ClientPC(oConn, 0)
        Assert.True(oClientPC.Login())
        Dim nIdPostazione As Long = oClientPC.ClientID
        ' A twelve-digit number from the current time down to the second, used both as the day id
        ' and in the journal folder name, so each run gets its own day row and folder.
        Dim nIdGiorno As Long = CLng(Now.ToString("yyMMddHHmmss"))
        Dim oPrinter = PrintersTests.SavedPrinter(oConn, "EPSON T90 F", TipoStampante.FiscaleSeriale, "COM=11;BAUDRATE=9600")
        Dim cJournalDir As String = Path.Combine(Path.GetTempPath(), "ev030_" & nIdGiorno)
        Dim oPars As New Priradex.Data.clsParameters(":pID", nIdPostazione)
        ' Removing any earlier link first leaves exactly one printer for this workstation and
        ' document type 10, whatever a previous run left.
        oConn.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC = 10", oPars, False)
        oPars.Add(":pIDPRINT", oPrinter.IdPrint)
        oConn.ExecuteNonQuery("insert into POSTAZIONI_TIPDOC_STAMPANTI (IDPOSTAZIONE, IDTIP_DOC, IDPRINT) values (:pID, 10, :pIDPRINT)", oPars, False)
        oPars = New Priradex.Data.clsParameters(":pID", nIdPostazione)
        oPars.Add(":pGIORNO", nIdGiorno)
        oConn.ExecuteNonQuery("insert into CINEMA.MM_OPERATIVITA_ESERCIZIO (IDGIORNO, DATA_INIZIO, DATA_FINE, STATO) values (:pGIORNO, SYSDATE - 1, SYSDATE, 0)", oPars, False)
        oConn.ExecuteNonQuery("insert into CINEMA.MM_SESSIONI (IDCASSA, IDOPERATORE, LOGIN, STATO, TYPE) values (:pID, 1, SYSDATE - 0.5, 60, 'C')", oPars, False)
        oConn.ExecuteNonQuery("commit", False)

        ' The program runs under mono from the test assembly's folder, and the environment
        ' variable sends the Epson control's journal to this run's folder.
        Dim oStart As New ProcessStartInfo("mono", "EvChiusuraFiscaleAutomatica.exe") With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(GetType(ChiusuraAutomaticaTests).Assembly.Location)}
        oStart.EnvironmentVariables("EV_EPSON_JOURNAL_DIR") = cJournalDir
        Using oProgram As Process = Process.Start(oStart)
            Try
                ' The program creates its request table; the request is then written as another program would.
                Assert.True(WaitFor(Function() oConn.ExecuteQuery("select table_name from user_tables where table_name = 'CHIUSURE_FISCALI_GIORNATA'").Rows.Count > 0))
                oConn.ExecuteNonQuery("insert into CHIUSURE_FISCALI_GIORNATA (IDPOSTAZIONE, IDGIORNO) values (:pID, :pGIORNO)", oPars, False)
                oConn.ExecuteNonQuery("commit", False)
                Dim nStato As Integer = 0
                Assert.True(WaitFor(Function()
                                        ' Rows(0) throws until the row can be read, and WaitFor
                                        ' treats that as not yet; polling goes on while STATO is
                                        ' 0.
                                        nStato = CInt(oConn.ExecuteQuery("select STATO from CHIUSURE_FISCALI_GIORNATA where IDPOSTAZIONE = :pID and IDGIORNO = :pGIORNO", oPars).Rows(0)("STATO"))
                                        Return nStato <> 0
                                    End Function))
                Assert.Equal(2, nStato)
                ' The journal file name carries COM11, the port in the printer's saved settings. A
                ' line with |Z| and the daily-close text marks the Z report.
                Assert.Contains(File.ReadAllLines(Path.Combine(cJournalDir, "EpsonFPControl_COM11.journal")), Function(l) l.Contains("|Z|") AndAlso l.Contains("CHIUSURA GIORNALIERA"))
            Finally
                If Not oProgram.HasExited Then oProgram.Kill()
                oConn.ExecuteNonQuery("delete from POSTAZIONI_TIPDOC_STAMPANTI where IDPOSTAZIONE = :pID and IDTIP_DOC = 10", oPars, False)
                oConn.ExecuteNonQuery("commit", False)
                oConn.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Polls every 500 ms for up to 60 seconds and returns False on timeout. Exceptions from the
    ''' condition count as not yet, so a missing table or row just retries.
    ''' </summary>
    Private Shared Function WaitFor(oCondition As Func(Of Boolean)) As Boolean
        Dim dEnd As Date = Now.AddSeconds(60)
        Do Until Now > dEnd
            Try
                If oCondition() Then Return True
            Catch ex As Exception
            End Try
            Threading.Thread.Sleep(500)
        Loop
        Return False
    End Function

End Class
