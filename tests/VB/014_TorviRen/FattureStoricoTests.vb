Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports TorviRen

''' <summary>Invoices and credit notes view of 014.</summary>
<Collection("WinForms")>
Public Class FattureStoricoTests

    ''' <summary>A document of type nTipo (1 to 2, 1 x article 9101) saved by 009's clsDocumento.</summary>
    Private Shared Function Documento(oConn As IConnection, nTipo As Long) As clsDocumento
        Db009.ArticoloDiProva(oConn)
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(nTipo, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 1, 0)
        Assert.True(oDoc.SaveDocumento())
        Return oDoc
    End Function

    ''' <summary>Runs the job while a timer answers its screens: handlers get each visible form once per tick.</summary>
    Private Shared Sub Drive(job As Action, handlers As Dictionary(Of String, Action(Of Form)))
        Dim tmr = DocMagazzinoTests.Answer(DialogResult.Yes)
        AddHandler tmr.Tick, Sub()
                                 For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) Not x.IsDisposed AndAlso x.Visible AndAlso handlers.ContainsKey(x.GetType.Name)).ToList
                                     handlers(f.GetType.Name)(f)
                                 Next
                             End Sub
        Try
            job()
        Finally
            tmr.Stop()
        End Try
    End Sub

    Private Shared Sub Click(f As Form, cText As String)
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Visible AndAlso b.Text = cText).PerformClick()
    End Sub

    <Fact>
    Public Sub InvoicesAndCreditNotesAreListedByTheirType()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim nFattura = Documento(oConn, clsDocumento.DefTipiDocumento.FattureDaPagare).IdDoc
        Dim nNota = Documento(oConn, clsDocumento.DefTipiDocumento.NotaDiCreditoAccredito).IdDoc
        For Each cScelta In {"Fatture", "Note di Credito"}
            Dim listed As New List(Of String)
            Dim nTicks = 0
            Drive(Sub() mdlDocMovimentiMagazzino.VisualizzaFattureNoteDiCredito(oConn, New ClassiInterfaccia.ClientPC(oConn)),
                  New Dictionary(Of String, Action(Of Form)) From {
                    {"frmBoxMenu", Sub(f) Click(f, cScelta)},
                    {"frmListaDocumentiMagazzino", Sub(f)
                                                       Dim dgv = DirectCast(DocMagazzinoTests.Ctl(f, "dgvDOC"), DataGridView)
                                                       nTicks += 1
                                                       If dgv.Rows.Count = 0 AndAlso nTicks < 50 Then Return
                                                       listed.AddRange(dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("IDDOC").Value.ToString))
                                                       f.Close()
                                                   End Sub}})
            Assert.Equal(cScelta = "Fatture", listed.Contains(nFattura.ToString))
            Assert.Equal(cScelta <> "Fatture", listed.Contains(nNota.ToString))
        Next
        oConn.Close()
    End Sub
End Class
