' Tests of the warehouse program. One test opens the stock menu and each screen its jobs lead to,
' and checks that each becomes visible. The other saves a goods-in note, prints it to PDF through
' PrintDocMagazzino, and checks both the file and the mail that printing sends. Both tests open
' their own connection through Db009.OpenChecked and close it in a Finally, so a failed assertion
' still releases it.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports TorviRen

''' <summary>The warehouse program (014) as its start opens it, and the stock jobs of its menu.</summary>
<Collection("WinForms")>
Public Class MagazzinoTests

    ''' <summary>The menu and every screen its jobs open come up on the stand-in (resources, grids).</summary>
    <Fact>
    Public Sub MenuAndEveryScreenOpen()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim oPc As New ClassiInterfaccia.ClientPC(oConn)
            ' The screens are held as factories rather than built forms, so each one is
            ' constructed only when its turn comes and a failing constructor fails as that screen.
            ' The four list screens differ only in document type and one Boolean flag.
            Dim screens As New List(Of Func(Of Form)) From {
                Function() New frmMenuMagazzino(oConn, oPc), Function() New frmMagazzino(oConn, oPc),
                Function() New frmStoricizza(oConn, True), Function() New frmDataInventario(oConn, True),
                Function() New frmListaDocumentiMagazzino(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce, Date.MinValue, False, False, Nothing),
                Function() New frmListaDocumentiMagazzino(oConn, clsDocumento.DefTipiDocumento.BollaDiUscita, Date.MinValue, False, False, Nothing),
                Function() New frmListaDocumentiMagazzino(oConn, clsDocumento.DefTipiDocumento.FattureDaPagare, Date.MinValue, False, True, Nothing),
                Function() New frmListaDocumentiMagazzino(oConn, clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito, Date.MinValue, False, True, Nothing),
                Function() New frmScaricoVendite(oConn, Today, False),
                Function() New frmOpzioniInventarioProvvisorioAperto(oConn, clsDocumento.DefTipiDocumento.Bolla_Di_Entrata_Merce),
                Function() New frmDocMagazzino(oConn)}
            For Each fn In screens
                Using f = fn()
                    f.Show()
                    ' DoEvents lets the messages queued by Show, Load among them, run before
                    ' Visible is read. The form's Name is the failure message, so it names the
                    ' screen that did not come up.
                    Application.DoEvents()
                    Assert.True(f.Visible, f.Name)
                    f.Close()
                End Using
            Next
        Finally
            oConn.Close()
        End Try
    End Sub
End Class

''' <summary>Printing a warehouse document to PDF and mailing it (PrintDocMagazzino, SendDoc).</summary>
<Collection("WinForms")>
Public Class StampaDocMagazzinoTests

    <Fact>
    Public Sub GoodsInNoteIsWrittenToPdfAndMailedToTheTypesAddress()
        Dim cRoot = IO.Path.GetDirectoryName(GetType(StampaDocMagazzinoTests).Assembly.Location)
        ' Walks up from the test assembly's folder until the mail server script is found, which
        ' locates the repository root however deep the build output sits.
        Do Until IO.File.Exists(IO.Path.Combine(cRoot, "stubs/MailServer/server.sh"))
            cRoot = IO.Path.GetDirectoryName(cRoot)
        Loop
        Dim cMailDir = IO.Path.Combine(IO.Path.GetTempPath(), "ev_mail")
        Process.Start("bash", IO.Path.Combine(cRoot, "stubs/MailServer/server.sh") & " start").WaitForExit()
        ' Mails already in the folder are counted first, so the check below needs exactly one new
        ' file rather than an empty folder; a missing folder counts as zero.
        Dim nMail = If(IO.Directory.Exists(cMailDir), IO.Directory.GetFiles(cMailDir).Length, 0)

        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Db009.ArticoloDiProva(oConn)
            Dim oDoc As New clsDocumento(oConn)
            oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.BollaDiEntrata, oConn)
            oDoc.Mittente = New clsAnagrafica(1, oConn)
            oDoc.Destinatario = New clsAnagrafica(1, oConn)
            oDoc.DestinatarioMerce = oDoc.Destinatario
            oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
            oDoc.AddRiga(New clsArticolo(9101, oConn), 4, 0)
            Assert.True(oDoc.SaveDocumento())

            Dim cPdf = IO.Path.Combine(IO.Path.GetTempPath(), "docmag_" & oDoc.IdDoc & ".pdf")
            Assert.True(MdlDocEntrataUscita.PrintDocMagazzino(oConn, oDoc.IdDoc, cPdf))
            ' A PDF file starts with %PDF, so the first four characters show the printer wrote a
            ' PDF rather than an empty or text file.
            Assert.Equal("%PDF", IO.File.ReadAllText(cPdf).Substring(0, 4))
            ' Sorted by name, the last file is taken as the new mail; it must carry the supplier's
            ' address and the PDF's file name.
            Dim cMails = IO.Directory.GetFiles(cMailDir).OrderBy(Function(f) f).ToList
            Assert.Equal(nMail + 1, cMails.Count)
            Dim cMail = IO.File.ReadAllText(cMails.Last)
            Assert.Contains("fornitore@localhost", cMail)
            Assert.Contains(IO.Path.GetFileName(cPdf), cMail)
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
