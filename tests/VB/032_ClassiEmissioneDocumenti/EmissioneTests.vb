' Builds a normal receipt in memory and drives the fiscal receipt emitter through each printing
' step: one row of article 9101 with quantity 2, and one instalment of 5.00 paid with 10.00. The
' printer writes its lines to a journal file in the folder named by an environment variable. The
' test reads that file back as the paper, then removes the payment and instalment rows stored
' under the instalment's ID.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiEmissioneDocumenti
Imports Printers.mdlPrintDef

''' <summary>
''' 032's job: a 009 receipt document as the till holds it before saving it (one row of two waters, paid 10.00 cash) emitted step by step on
''' the Epson control's stand-in, whose journal is the paper.
''' </summary>
<Collection("Printers")>
Public Class EmissioneTests

    <Fact>
    Public Sub ADocumentIsEmittedStepByStep()
        Dim oConn As Priradex.Data.IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.Valuta = New clsValuta(oDoc.Mittente.Valuta.IdValuta, oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 2, 0)
        Dim oScad As New clsScadenza(oDoc.IdDoc, 0, "I", Nothing, 5D, oConn)
        ' Paying 10.00 against 5.00 due is what puts a RESTO line of 5,00 on the paper.
        oScad.Pagamenti.Add(New clsPagamento(oScad.IdScad, New clsModPag(1, "CONTANTI", "C"), "E", Now, 5D, oConn, 10D))
        oDoc.Scadenze.Add(oScad)

        ' The folder is named after the instalment ID, so each run reads its own journal.
        Dim cJournalDir As String = Path.Combine(Path.GetTempPath(), "ev032_" & oScad.IdScad)
        Environment.SetEnvironmentVariable("EV_EPSON_JOURNAL_DIR", cJournalDir)
        ' COM=12 in the printer settings gives the journal its COM12 file name.
        Dim oPrinter As Printers.IPrinterFiscale = clsPrinter.InitStampanteStandard(PrintersTests.SavedPrinter(oConn, "EPSON T90 F", TipoStampante.FiscaleSeriale, "COM=12;BAUDRATE=9600"), oConn)
        Dim oEmettitore As New clsEmettitoreScontrinoFiscale()
        Assert.True(oEmettitore.InitEmissione(oConn, oDoc, oPrinter, New ClassiInterfaccia.ClientPC(oConn, 1), Nothing))
        ' The steps open the communication and the fiscal document before rows and payments, and
        ' close the document before display, cut and disconnect; a failing step reports its name
        ' and the emitter's last exception.
        For Each oStep As Func(Of Boolean) In New Func(Of Boolean)() {AddressOf oEmettitore.OpenComunication, AddressOf oEmettitore.OpenFiscalDocument, AddressOf oEmettitore.PrintHeaders,
                                               AddressOf oEmettitore.PrintRows, AddressOf oEmettitore.PrintFooters, AddressOf oEmettitore.PrintPayments,
                                               AddressOf oEmettitore.CloseFiscalDocument, AddressOf oEmettitore.PrintOnDisplay, AddressOf oEmettitore.Cut, AddressOf oEmettitore.CloseComunication}
            Assert.True(oStep(), oStep.Method.Name & ": " & oEmettitore.LastException?.ToString())
        Next
        ' The fourth pipe-separated field is the printed text; trailing spaces are trimmed so
        ' EndsWith sees the amount.
        Dim cPaper As String() = File.ReadAllLines(Path.Combine(cJournalDir, "EpsonFPControl_COM12.journal")).Select(Function(l) l.Split("|"c)(3).TrimEnd()).ToArray()
        Assert.Contains(cPaper, Function(l) l.StartsWith("ACQUA FRIZZANTE") AndAlso l.EndsWith("5,00"))
        Assert.Contains(cPaper, Function(l) l.StartsWith("CONTANTI") AndAlso l.EndsWith("10,00"))
        Assert.Contains(cPaper, Function(l) l.StartsWith("RESTO") AndAlso l.EndsWith("5,00"))
        oConn.ExecuteNonQuery("delete from PAGAMENTI where IDSCAD = :pID", New Priradex.Data.clsParameters(":pID", oScad.IdScad), False)
        oConn.ExecuteNonQuery("delete from SCADENZE where IDSCAD = :pID", New Priradex.Data.clsParameters(":pID", oScad.IdScad), False)
        oConn.Close()
    End Sub

End Class
