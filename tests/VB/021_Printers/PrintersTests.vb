' Exercises the printer library against a test database. Printer records are saved to STAMPANTI
' and reloaded, and clsPrinter.InitStampanteStandard turns each reloaded record into a driver
' object. The drivers are then run through a whole sale. The constructor prepares the tables and
' points the process-wide EV_EPSON_JOURNAL_DIR variable at a temporary folder for this instance,
' and Journal reads the serial fiscal driver's printed lines back from that folder. KubeBill is
' checked on its own, by inspecting the command list it builds without any device. xUnit makes a
' new instance for each test, so each test gets its own connection and folder, and Dispose closes
' the connection.
Imports System.IO.Ports
Imports Printers
Imports Printers.mdlPrintDef

''' <summary>
''' 021's jobs on the stand-in database: the printer registry and its driver factory, a receipt on the
''' suite's no-device printers and on the Epson control's stand-in (its journal file is the paper).
''' </summary>
<Collection("Printers")>
Public Class PrintersTests
    Implements IDisposable

    ''' <summary>
    ''' One connection per test instance. SavedPrinter and every driver built below use it, and
    ''' Dispose closes it.
    ''' </summary>
    Private ReadOnly oConn As Priradex.Data.oracle.CConnectionOracle = TestDb.Open()
    ''' <summary>
    ''' The GUID in "N" format (32 hex digits, no dashes) keeps the folder apart from other
    ''' instances. Only the path is built here; nothing in this class creates the folder.
    ''' </summary>
    Private ReadOnly cJournalDir As String = Path.Combine(Path.GetTempPath(), "ev021_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' 009's start code completes STAMPANTI, as the programs run it before they use a printer.
        ClassiArticolo.mdlBaseClasses.Evolution_CheckDatabaseTables(oConn)
        ' Set after the table check and before any driver is built. Process-level environment
        ' variables stay set after the instance ends, until the next instance overwrites them.
        Environment.SetEnvironmentVariable("EV_EPSON_JOURNAL_DIR", cJournalDir)
    End Sub

    ''' <summary>
    ''' xUnit calls this after each test, so one connection is closed per test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        oConn.Close()
    End Sub

    ''' <summary>Saves a printer in STAMPANTI and reads it back by its new id.</summary>
    Friend Shared Function SavedPrinter(oConn As Priradex.Data.IConnection, cModello As String, nTipo As TipoStampante, cParametri As String) As clsPrinter
        ' The description is "Test " followed by the model, e.g. "Test NCR". The model string and
        ' nTipo are the values the factory tests vary.
        Dim oNew As New clsPrinter("Test " & cModello, nTipo, cModello, cParametri, oConn)
        Assert.True(oNew.SaveStampante())
        ' Returns a reload by IdPrint rather than oNew, so callers get what the database holds.
        ' The save must have succeeded for IdPrint to exist, which the assertion above ensures.
        Return New clsPrinter(oNew.IdPrint, oConn)
    End Function

    ''' <summary>
    ''' Each journal line is split on "|" and only the fourth field (index 3) is kept, trimmed at
    ''' the end; a line with fewer than four fields would throw. The file name carries the port,
    ''' e.g. port 7 reads EpsonFPControl_COM7.journal.
    ''' </summary>
    Private Function Journal(nPort As Integer) As String()
        Return File.ReadAllLines(Path.Combine(cJournalDir, "EpsonFPControl_COM" & nPort & ".journal")).Select(Function(l) l.Split("|"c)(3).TrimEnd()).ToArray()
    End Function

    <Fact>
    Public Sub FactoryBuildsEachModelFromStampanti()
        ' Maps each model string to the driver class the factory must build for it.
        Dim oModels As New Dictionary(Of String, Type) From {
            {"CUSTOM KUBE F", GetType(clsCustomKubeFiscale)}, {"CUSTOM KUBE F WIN7GREATER", GetType(clsCustomKubeFWin7greater)},
            {"CUSTOM KUBE F ROMANIA", GetType(clsCustomKubeF_Romania)}, {"EPSON T90 F", GetType(clsEpsonTM90F)},
            {"EPSON T90 F V.1", GetType(clsEpsonTM90Fv1)}, {"NCR", GetType(clsNcrPrinter)}, {"DEMO FISCALE", GetType(clsPrinterFiscaleVideo)},
            {"EPSON FP TCP", GetType(clsEpsonTCP)}, {"DUMMY FISCALE", GetType(clsDummyPrinterFiscale)}}
        ' The network model gets an IP parameter and FiscaleRete. Every other model gets serial
        ' settings with FiscaleSeriale, so each driver is built from the kind of parameters it
        ' reads.
        For Each oModel In oModels
            Dim oPrinter As clsPrinter = If(oModel.Key = "EPSON FP TCP", SavedPrinter(oConn, oModel.Key, TipoStampante.FiscaleRete, "IP=127.0.0.1"),
                                            SavedPrinter(oConn, oModel.Key, TipoStampante.FiscaleSeriale, "COM=5;BAUDRATE=19200;PARITY=Even"))
            ' Checks that the model survived the save and reload before the factory sees it.
            Assert.Equal(oModel.Key, oPrinter.Modello)
            Dim oDriver As IPrinterFiscale = clsPrinter.InitStampanteStandard(oPrinter, oConn)
            Assert.IsType(oModel.Value, oDriver)
        Next
        Dim oEpson As IPrinterFiscale = clsPrinter.InitStampanteStandard(SavedPrinter(oConn, "EPSON T90 F", TipoStampante.FiscaleSeriale, "COM=5;BAUDRATE=19200;PARITY=Even"), oConn)
        ' Parity is cast to Integer so both arrays hold the same kind of values. In
        ' System.IO.Ports, Parity.Even is 2, so this passes only if "PARITY=Even" was parsed from
        ' the parameter string, together with COM=5 and BAUDRATE=19200.
        Assert.Equal({5, 19200, Parity.Even}, {oEpson.ComPort, oEpson.BaudRate, CInt(oEpson.Parity)})
        ' Here the type code decides the driver: a model absent from the table with NonFiscaleRete
        ' gives clsCustomKubeEth, and WindowsNormaleLocale with no parameters gives
        ' clsDummyPrinter.
        Assert.IsType(Of clsCustomKubeEth)(clsPrinter.InitStampanteStandard(SavedPrinter(oConn, "KUBE", TipoStampante.NonFiscaleRete, "IP=127.0.0.1:9100"), oConn))
        Assert.IsType(Of clsDummyPrinter)(clsPrinter.InitStampanteStandard(SavedPrinter(oConn, "WIN", TipoStampante.WindowsNormaleLocale, ""), oConn))
    End Sub

    <Fact>
    Public Sub ReceiptOnTheNoDevicePrinters()
        ' Both models are built from empty parameters, and each step of the sale only has to
        ' return True.
        For Each cModel As String In {"DUMMY FISCALE", "DEMO FISCALE"}
            Dim oPrinter As IPrinterFiscale = clsPrinter.InitStampanteStandard(SavedPrinter(oConn, cModel, TipoStampante.FiscaleSeriale, ""), oConn)
            ' Because of AndAlso, CheckStatus runs only after Open has succeeded.
            Assert.True(oPrinter.Open() AndAlso oPrinter.CheckStatus(True))
            Assert.True(oPrinter.ApriScontrino(1))
            Assert.True(oPrinter.RigaVenditaRepartoFiscale(1, 1, "1", "CAFFE", 2.4D, 2D))
            Assert.True(oPrinter.RigaScontoRepartoFiscale(1, 1, "1", "Sconto", 0.4D))
            Assert.True(oPrinter.RigaPagamento(1, 1, "CONTANTI", 5D, IPrinterFiscale.DefTypePayment.Cash))
            Assert.True(oPrinter.ChiudiScontrino(1))
            Assert.True(oPrinter.ApriCassetto(1))
            oPrinter.CloseComPort()
        Next
    End Sub

    <Fact>
    Public Sub ReceiptVoidReportsClockAndDrawerOnTheEpsonControl()
        ' No PARITY is given here. Port 7 names the journal file that Journal(7) reads.
        Dim oPrinter As IPrinterFiscale = clsPrinter.InitStampanteStandard(SavedPrinter(oConn, "EPSON T90 F", TipoStampante.FiscaleSeriale, "COM=7;BAUDRATE=9600"), oConn)
        Assert.True(oPrinter.Open())
        Assert.True(oPrinter.CheckStatus(False))

        Assert.True(oPrinter.ApriScontrino(1))
        Assert.True(oPrinter.RigaVenditaRepartoFiscale(1, 1, "1", "CAFFE", 2.4D, 2D))
        Assert.True(oPrinter.RigaScontoRepartoFiscale(1, 1, "1", "Sconto", 0.4D))
        Assert.True(oPrinter.RigaPagamento(1, 1, "CONTANTI", 5D, IPrinterFiscale.DefTypePayment.Cash))
        Assert.True(oPrinter.ChiudiScontrino(1))
        ' A snapshot taken after the first receipt; its length marks where the void's lines begin.
        ' Worked through: the 2.40 item less the 0.40 discount gives TOTALE 2.00, and 5.00 paid in
        ' cash leaves RESTO 3.00, printed with a comma as the decimal separator.
        Dim cReceipt As String() = Journal(7)
        Assert.Contains(cReceipt, Function(l) l.StartsWith("CAFFE") AndAlso l.EndsWith("2,40"))
        Assert.Contains(cReceipt, Function(l) l.StartsWith("TOTALE EURO") AndAlso l.EndsWith("2,00"))
        Assert.Contains(cReceipt, Function(l) l.StartsWith("RESTO") AndAlso l.EndsWith("3,00"))

        Assert.True(oPrinter.ApriScontrino(2))
        Assert.True(oPrinter.RigaVenditaRepartoFiscale(2, 1, "1", "ACQUA", 1D))
        Assert.True(oPrinter.AnnullaScontrino(2))
        ' Compares only the first word of the two lines after the first receipt: the voided item,
        ' then the void line.
        Assert.Equal({"ACQUA", "ANNULLO"}, Journal(7).Skip(cReceipt.Length).Take(2).Select(Function(l) l.Split(" "c)(0)))

        Assert.True(oPrinter.ApriCassetto(3))
        Assert.True(oPrinter.LeggiReparti())
        Assert.True(oPrinter.ChiusuraGiornata())
        ' The time has zero seconds, so the read-back can be compared exactly;
        ' EpsonClockSetWithSecondsSucceeds covers a time with seconds.
        Dim dWhen As New Date(2030, 1, 2, 3, 4, 0)
        Assert.True(oPrinter.ImpostaDataOra(dWhen))
        Assert.Equal(dWhen, oPrinter.GetDataOra())
        Assert.True(oPrinter.StampaGiornalePeriodo(Today, dWhen, "", 0))
        ' The drawer, closing, report and journal steps must together have added at least one line
        ' beyond the receipt and the two void lines.
        Assert.True(Journal(7).Length > cReceipt.Length + 2)
        Assert.True(oPrinter.CloseComPort())
    End Sub

    <Fact>
    Public Sub EpsonControlOutOfPaperOrBusyFailsTheCheck()
        ' Built directly rather than through the factory, so the test can set the PaperEnd and
        ' OCXBusy flags on its EpsonPrinter. Port 8 gives it a journal file of its own.
        Dim oPrinter As New clsEpsonTM90F(oConn, 0) With {.ComPort = 8}
        Assert.True(oPrinter.Open())
        ' With paper end set, both the status check and the in-print check fail, and
        ' ErrorDescription contains "Fine Carta".
        oPrinter.EpsonPrinter.PaperEnd = True
        Assert.False(oPrinter.CheckStatus(False))
        Assert.Contains("Fine Carta", oPrinter.ErrorDescription)
        Assert.False(oPrinter.CheckStatusInStampa())
        oPrinter.EpsonPrinter.PaperEnd = False
        ' Paper is restored but the busy flag is raised, so the drawer command fails on the busy
        ' flag alone. It succeeds again once the flag is cleared.
        oPrinter.EpsonPrinter.OCXBusy = True
        Assert.False(oPrinter.ApriCassetto(1))
        oPrinter.EpsonPrinter.OCXBusy = False
        Assert.True(oPrinter.ApriCassetto(1))
    End Sub

    ''' <summary>A Kube receipt without page numbers (one item, one VAT rate, part not collected) is built with its
    ''' not-collected and change rows, the footer after them and the partial cut as its last command.</summary>
    <Fact>
    Public Sub KubeReceiptWithoutPageNumbersKeepsItsRowsAndCut()
        Dim oBill As New KubeBill(False)
        oBill.header.Data = "17/12/2026"
        ' The figures agree with each other: 1.97 plus 0.43 is 2.40, and 22% of 1.97 rounds to
        ' 0.43.
        oBill.addBody(1D, "CAFFE", 2.4D, 1.97D, 22D, 0.43D, 2.4D)
        oBill.pagamento.Descrizione = "CONTANTI"
        ' 1.40 paid plus 1.00 not collected cover the 2.40 item. Resto is set on its own, not
        ' derived from the other amounts.
        oBill.pagamento.Importo = 1.4D
        oBill.pagamento.ImportoNonRiscosso = 1D
        oBill.pagamento.Resto = 0.5D
        oBill.makeReceipt(True, False)
        Dim cLines As List(Of String) = oBill.print_commands.ToList()
        ' FindIndex returns -1 when nothing matches, so the "> 0" checks below also fail on a
        ' missing row; they also rule out the row being the very first command.
        Dim nResto As Integer = cLines.FindIndex(Function(l) l.Contains("resto"))
        Dim nFooter As Integer = cLines.FindIndex(Function(l) l.Contains("Grazie e Arrivederci"))
        Assert.True(cLines.FindIndex(Function(l) l.Contains("Non riscosso")) > 0)
        Assert.True(nResto > 0 AndAlso nFooter > nResto)
        ' The final command must be character 27 followed by "m".
        Assert.Equal(Chr(27) & "m", cLines.Last())
    End Sub

    ''' <summary>A Kube receipt with the customer copy, ten items at two VAT rates: every item line and the footer
    ''' message are printed, the VAT rows going to a second page.</summary>
    <Fact>
    Public Sub KubeReceiptWithTwoVatRatesKeepsEveryItemAndTheFooter()
        Dim oBill As New KubeBill(True)
        oBill.header.Data = "17/12/2026"
        ' The items alternate rates: even i gets 22 and odd i gets 10, five items each.
        ' i.ToString("00") gives ARTICOLO 01 through ARTICOLO 10.
        For i As Integer = 1 To 10
            oBill.addBody(1D, "ARTICOLO " & i.ToString("00"), 1.22D, 1D, If(i Mod 2 = 0, 22D, 10D), 0.22D, 1.22D)
        Next
        oBill.pagamento.Descrizione = "CONTANTI"
        oBill.pagamento.Importo = 12.2D
        oBill.makeReceipt(False, False)
        For i As Integer = 1 To 10
            ' Each name is checked on its own, so a dropped line shows up as the missing number.
            Assert.Contains(oBill.print_commands, Function(l) l.Contains("ARTICOLO " & i.ToString("00")))
        Next
        Assert.Contains(oBill.print_commands, Function(l) l.Contains("Grazie e Arrivederci"))
    End Sub

    ''' <summary>Setting the Epson control's clock to a time with seconds, as the till does with the current time,
    ''' succeeds: the printer keeps minutes, and the time reads back on that minute.</summary>
    <Fact>
    Public Sub EpsonClockSetWithSecondsSucceeds()
        ' Port 9 gives this test a journal file apart from the other tests.
        Dim oPrinter As New clsEpsonTM90F(oConn, 0) With {.ComPort = 9}
        Assert.True(oPrinter.Open())
        Assert.True(oPrinter.ImpostaDataOra(New Date(2030, 1, 2, 3, 4, 35)))
        ' The clock was set with 35 seconds; the read-back must be the same minute with seconds at
        ' zero.
        Assert.Equal(New Date(2030, 1, 2, 3, 4, 0), oPrinter.GetDataOra())
        Assert.True(oPrinter.CloseComPort())
    End Sub

End Class
