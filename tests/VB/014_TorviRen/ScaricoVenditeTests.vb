' Drives the sold-goods unload end to end against the database. The first test builds its own
' article and price list, loads 10 units with a goods-in note and sells 3 with a sale document. It
' then runs frmScaricoVendite and checks that the sale's exit movements, its stock type and the
' remaining stock agree. Message boxes are answered by a timer that also records their texts, so
' prompts can be asserted after the form is gone. The second test turns the general property off,
' expects the unload call to refuse with its message, and then turns the property back on.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports TorviRen

''' <summary>Scarico Merce Venduta: frmScaricoVendite works out the sold goods still to unload and takes them from stock.</summary>
<Collection("WinForms")>
Public Class ScaricoVenditeTests

    <Fact>
    Public Sub SoldGoodsAreTakenFromStock()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            ' article 9141 of its own (9101 is sold by other parts' tests), unloaded as an article (exit causal type 2), 10 in stock
            Db009.ArticoloDiProva(oConn)
            ' Deletes run before inserts so the test can run again on the same schema. The causal
            ' rows of 9101 are dropped as well, but only the row for 9141 is recreated.
            For Each cSql In {"delete from LISTINO where IDLISTINO = 9142", "delete from LISTINI_ARTICOLI where IDARTICOLO = 9141",
                              "delete from ARTICOLI where IDARTICOLO = 9141", "delete from ARTICOLI_TIPO_CAUSALE where IDARTICOLO in (9101, 9141)",
                              "delete from GIACENZE where IDARTICOLO = 9141",
                              "insert into ARTICOLI (IDARTICOLO, DESCR, NOME, CODICE, IDUDM, SCALA_UDM, IDCATEGORIA, IDTIPO_GIACENZA, IDSTATO, VENDIBILE, DECIMALI, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9141, 'ACQUA NATURALE', 'ACQUA NATURALE 50CL', 'ACQN50', 1, 0, 9100, 1, 0, 0, 0, 0, 0)",
                              "insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (9142, 9141, 0, 0, 0, 'EUR')",
                              "insert into LISTINO (IDPREZZO, IDLISTINO, IDSTATO, IDIVA, IMPORTO, IMPONIBILE, VAL_IVA, ARROTONDAMENTO, PREZZO_VARIABILE, QTA_MIN, QTA_MAX, QTA_UNI, INIZIO_IDPREZZO) values (9143, 9142, 0, 1, 2.5, 2.05, 0.45, 2, 0, 0, 0, 1, TO_DATE('01-01-2020','DD-MM-YYYY'))",
                              "insert into ARTICOLI_TIPO_CAUSALE (IDARTICOLO, TIPO_MOVIMENTO, IDTIPO_CAUSALE) values (9141, 'U', 2)"}
                oConn.ExecuteNonQuery(cSql)
            Next
            ' stock counts from the article's first goods in: a goods-in note of 10
            Dim oEntrata As New clsDocumento(oConn)
            oEntrata.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.BollaDiEntrata, oConn)
            oEntrata.Mittente = New clsAnagrafica(3, oConn)
            oEntrata.Destinatario = New clsAnagrafica(1, oConn)
            oEntrata.DestinatarioMerce = oEntrata.Destinatario
            oEntrata.Valuta = clsValuta.GetValutaDefault(oConn)
            oEntrata.AddRiga(New clsArticolo(9141, oConn), 10, 0)
            For Each r As clsRigaDocumento In oEntrata.Righe
                r.IdCategoriaDestinatarioMerce = 2
            Next
            Assert.True(oEntrata.SaveDocumento())
            ' Stock is read with the same arguments before and after the unload, so the 10 loaded
            ' here minus the 3 sold gives the 7 expected at the end.
            Assert.Equal(10D, New clsArticolo(9141, oConn).GetGiacenza(1, 2))
            Dim oVendita As New clsDocumento(oConn)
            oVendita.TipoDocumento = New clsTipoDocumento(10, oConn)
            oVendita.Mittente = New clsAnagrafica(1, oConn)
            oVendita.Destinatario = New clsAnagrafica(2, oConn)
            oVendita.DestinatarioMerce = oVendita.Destinatario
            oVendita.Valuta = clsValuta.GetValutaDefault(oConn)
            oVendita.AddRiga(New clsArticolo(9141, oConn), 3, 0)
            Assert.True(oVendita.SaveDocumento())
            ' MAX takes the newest VENDITE row written for this sale document; the movements and
            ' the stock type are later checked against that row.
            Dim nIdVend = CLng(Db009.Scalar(oConn, "select MAX(IDVEND) from VENDITE where IDDOC = :pD", New clsParameters(":pD", oVendita.IdDoc)))

            Dim msgs As New List(Of String)
            ' The returned timer answers message boxes with No and collects their texts in msgs.
            ' Stopping it in Finally keeps it from acting once the form has closed.
            Dim tmr = DocMagazzinoTests.Answer(DialogResult.No, msgs)
            Try
                Using f As New frmScaricoVendite(oConn, Date.MinValue, False)
                    f.Show()
                    Application.DoEvents()
                    Ui012.Invoke(f, "frmScaricoVendite_Activated", f, EventArgs.Empty)
                    Dim btnSave = DocMagazzinoTests.Ctl(f, "btnSave")
                    ' After activation the save button must be enabled. If it is not, the failure
                    ' message shows the form's message label and any box texts collected so far.
                    Assert.True(btnSave.Enabled, DocMagazzinoTests.Ctl(f, "lblMessages").Text & " | " & String.Join(" | ", msgs))
                    ' The save handler is invoked twice; afterwards the test expects OK as the
                    ' dialog result and the history prompt among the collected texts.
                    Ui012.Invoke(f, "btnSave_Click", btnSave, EventArgs.Empty)
                    Ui012.Invoke(f, "btnSave_Click", btnSave, EventArgs.Empty)
                    Assert.Equal(DialogResult.OK, f.DialogResult)
                End Using
            Finally
                tmr.Stop()
            End Try
            Assert.Contains("Storicizzazione ?", msgs)
            ' The three units sold must have left stock as 'U' movements tied to that one sale
            ' row.
            Assert.Equal(3D, CDec(Db009.Scalar(oConn, "select SUM(QTA) from MOVIMENTI where IDVEND = :pV and TIPO = 'U'", New clsParameters(":pV", nIdVend))))
            Assert.Equal(1D, CDec(Db009.Scalar(oConn, "select IDTIPO_GIACENZA from VENDITE where IDVEND = :pV", New clsParameters(":pV", nIdVend))))
            Assert.Equal(7D, New clsArticolo(9141, oConn).GetGiacenza(1, 2))
        Finally
            oConn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UnloadIsRefusedWhenDisabled()
        Dim oConn As IConnection = Db009.OpenChecked()
        Try
            Dim msgs As New List(Of String)
            Dim tmr = DocMagazzinoTests.Answer(DialogResult.OK, msgs)
            Try
                oConn.ExecuteNonQuery("delete from PROPRIETA_GENERALI where PROPRIETA = 'FLG_SCARICO_VENDITE'")
                oConn.ExecuteNonQuery("insert into PROPRIETA_GENERALI (PROPRIETA, VALORE) values ('FLG_SCARICO_VENDITE', 'DISABILITATO')")
                ' With the flag set to DISABILITATO, the call returns False and its refusal
                ' message shows up among the collected texts.
                Assert.False(MdlDocEntrataUscita.ScaricoVendite(oConn, True, Today, False))
            Finally
                tmr.Stop()
                ' The flag is set back to ABILITATO whatever happens, so that other tests find the
                ' unload enabled.
                oConn.ExecuteNonQuery("update PROPRIETA_GENERALI set VALORE = 'ABILITATO' where PROPRIETA = 'FLG_SCARICO_VENDITE'")
            End Try
            Assert.Contains("Scarico Vendite Disabilitato.", msgs)
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
