Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

''' <summary>
''' 013's billing of table orders: a bill's rows point at the order rows they bill (IDVEND_PREC, as
''' frmRicevutaFattura.Emissione writes them), and the function menu's bill printouts head the bill with the
''' names of the order's tables (frmMenuFunzioniRicFat.GetNomiTavoli).
''' </summary>
<Collection("WinForms")>
Public Class TillBillingTests

    Private Shared Function Documento(oConn As IConnection, nTipo As Long, oRighe As IEnumerable(Of clsRigaDocumento)) As clsDocumento
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(nTipo, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = oDoc.Destinatario.Valuta
        For Each oRigaPrec In oRighe
            Dim oRiga As New clsRigaDocumento(New clsArticolo(9136, oConn), oDoc.Valuta, oDoc.Destinatario.TipoListino, 1, oConn, 0)
            If oRigaPrec IsNot Nothing Then oRiga.IdVendPrec = oRigaPrec.IdVend
            oDoc.AddRiga(oRiga)
        Next
        Assert.True(oDoc.SaveDocumento(False, False))
        Return oDoc
    End Function

    <Fact>
    Public Sub ABillIsHeadedWithItsOrdersTables()
        Dim oConn = Db009.OpenChecked()
        Dim oPc = TillTablesTests.Postazione(oConn)
        TillTablesTests.Articolo(oConn)
        ' an order (customer order, 16) on tables T1 and T2, billed as a receipt (18)
        Dim oOrdine = Documento(oConn, 16, {CType(Nothing, clsRigaDocumento)})
        For Each nIdTavolo In {TillTablesTests.ID_T2, TillTablesTests.ID_T1}
            Dim oPar As New clsParameters(":pID", oOrdine.IdDoc)
            oPar.Add(":pTAV", nIdTavolo)
            oConn.ExecuteNonQuery("insert into OCCUPAZIONE (IDRIGA, IDPRENOTA, IDUBICAZIONE, IDSTATO, QTA) values (SEQ_OCCUPAZIONE.NEXTVAL, :pID, :pTAV, 300, 1)", oPar, True)
        Next
        Dim oBill = Documento(oConn, 18, New clsDocumento(oOrdine.IdDoc, oConn).Righe.Cast(Of clsRigaDocumento))
        Using oMenu As New EvBox.frmMenuFunzioniRicFat(New SortedList, Nothing, oConn, Nothing, oPc)
            Assert.Equal("T1,T2", Invoke(oMenu, "GetNomiTavoli", oBill.IdDoc))
            ' a document billed from no order has no tables
            Assert.Equal("", Invoke(oMenu, "GetNomiTavoli", oOrdine.IdDoc))
        End Using
    End Sub

    ''' <summary>The bill's discount dialog (frmScontoDocumento) in value mode: typing ".5" gives a discount of 0.50, not 5.00.</summary>
    <Fact>
    Public Sub ADiscountTypedFromThePointIsADecimal()
        Dim t = GetType(EvBox.frmVendita).Assembly.GetType("EvBox.frmScontoDocumento")
        Using f = CType(Activator.CreateInstance(t, 0D, 0D, 100D), Windows.Forms.Form)
            Invoke(f, "btnVal_Click", f, EventArgs.Empty)
            For Each cKey In {".", "5"}
                Invoke(f, "CaptureNumberButtonPressed", Find(Of EvBox.clsNumberButtonSconto)(f, Function(b) cKey.Equals(b.Tag)), EventArgs.Empty)
            Next
            Assert.Equal(0.5D, CDec(t.GetProperty("ValSconto").GetValue(f)))
        End Using
    End Sub
End Class
