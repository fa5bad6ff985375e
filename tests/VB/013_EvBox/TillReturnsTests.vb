' Tests of the returns screen frmStorni, driven as the till drives it. Scontrino saves a two-line
' receipt for a workstation and returns its id; the menu's takings tests also use it. Storni opens
' the screen and types that id on its number panel. Stato reads the document's state and its count
' of authorised-return rows as one string. Each test starts box and dialog timers before the
' screen opens, presses a void button through its handler, and compares Stato or related rows with
' an expected string.
Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports EvBox

''' <summary>Returns (frmStorni) as the till opens it: a receipt found by its number, voided whole or refused.</summary>
<Collection("WinForms")>
Public Class TillReturnsTests

    ''' <summary>A receipt of two articles of this workstation and operator 1.</summary>
    Friend Shared Function Scontrino(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC) As Long
        ' The article is saved as two separate rows of one unit each, so that one line can be
        ' voided while the other remains.
        Db009.ArticoloDiProva(oConn)
        Dim oDoc As New clsDocumento(oConn)
        oDoc.TipoDocumento = New clsTipoDocumento(clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, oConn)
        oDoc.Mittente = New clsAnagrafica(1, oConn)
        oDoc.Destinatario = New clsAnagrafica(2, oConn)
        oDoc.DestinatarioMerce = oDoc.Destinatario
        oDoc.Valuta = clsValuta.GetValutaDefault(oConn)
        ' The workstation and operator are set so that reports filtered by workstation include
        ' this receipt.
        oDoc.IdPostazione = oPc.ClientID
        oDoc.IdOperatore = 1
        oDoc.AddRiga(New clsArticolo(9101, oConn), 1, 0)
        oDoc.AddRiga(New clsArticolo(9101, oConn), 1, 0)
        Assert.True(oDoc.SaveDocumento())
        Return oDoc.IdDoc
    End Function

    ''' <summary>Opens the returns screen and finds the document by number, as typed on its number panel.</summary>
    Private Function Storni(oConn As IConnection, oPc As ClassiInterfaccia.ClientPC, nIdDoc As Long, Optional oTaxFree As ITaxFreeProvider = Nothing) As frmStorni
        ' The same clsOperatoreBox is passed in both operator positions.
        Dim oOp As New clsOperatoreBox(1, oConn)
        Dim f As New frmStorni(oConn, oPc, oOp, New Printers.clsPrinterFiscaleVideo(oConn, 0), oOp, oTaxFree)
        f.Show()
        ' Lets the screen's pending messages run for one second before the number panel is opened.
        TillMenu013.Attendi(Function() False, 1)
        Ui012.Invoke(f, "ShowNumeroDoc")
        ' Each digit and then a carriage return is sent as a key press. For id 1234 that is
        ' '1','2','3','4',CR. After the CR, nIdDocCorrente must hold the id, or the helper fails
        ' the test.
        For Each c In nIdDoc.ToString & vbCr
            Ui012.Invoke(f, "frmStorni_KeyPress", f, New KeyPressEventArgs(c))
        Next
        Assert.Equal(nIdDoc, CLng(Ui012.Field(f, "nIdDocCorrente")))
        Return f
    End Function

    Private Function Stato(oConn As IConnection, nIdDoc As Long) As String
        ' For example, a fresh receipt gives "0/0", and a whole void that recorded who did it
        ' gives "1/1".
        Return Db009.Scalar(oConn, "select IDSTATO || '/' || (select count(*) from STORNI_AUTORIZZATI s where s.IDDOC = d.IDDOC) from DOCUMENTI d where IDDOC = :pIDDOC", New clsParameters(":pIDDOC", nIdDoc)).ToString
    End Function

    <Fact>
    Public Sub VoidingTheWholeReceiptAnnulsItAndRecordsWhoDidIt()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        Dim nIdDoc = Scontrino(oConn, oPc)
        Dim messages As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes, messages)
        Dim lines As New List(Of String)
        ' The reason dialog gets a non-blank note; the next test passes a single space to count as
        ' no reason.
        Dim tmr = TillMenu013.Dialoghi(lines, cNota:="Cliente insoddisfatto")
        Try
            Using f = Storni(oConn, oPc, nIdDoc)
                Ui012.Invoke(f, "btnStorno_Click", f, EventArgs.Empty)
                Assert.Contains(messages, Function(m) m.Contains(nIdDoc.ToString))
                Assert.Equal("1/1", Stato(oConn, nIdDoc))
                ' Voiding the whole receipt must leave none of its instalment rows with IDSTATO 0.
                Assert.Equal(0L, CLng(Db009.Scalar(oConn, "select count(*) from SCADENZE where IDDOC = :pIDDOC and IDSTATO = 0", New clsParameters(":pIDDOC", nIdDoc))))
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>No reason given, or a partial void with no row chosen: the receipt stays as it was.</summary>
    <Fact>
    Public Sub WithoutAReasonOrARowNothingIsVoided()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        Dim nIdDoc = Scontrino(oConn, oPc)
        Dim messages As New List(Of String)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes, messages)
        Dim tmr = TillMenu013.Dialoghi(New List(Of String), cNota:=" ")
        Try
            Using f = Storni(oConn, oPc, nIdDoc)
                Ui012.Invoke(f, "btnStorno_Click", f, EventArgs.Empty)
                Assert.Equal("0/0", Stato(oConn, nIdDoc))
                ' oListIdVendSelected is empty here, so a partial void must stop with the message
                ' and leave the state at "0/0".
                Ui012.Invoke(f, "btnStornoVendita_Click", f, EventArgs.Empty)
                Assert.Contains("Selezionare una riga del documento.", messages)
                Assert.Equal("0/0", Stato(oConn, nIdDoc))
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A receipt issued in the afternoon shows its time on the 24-hour clock.</summary>
    <Fact>
    Public Sub AnAfternoonReceiptShowsItsTimeOnThe24HourClock()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        Dim nIdDoc = Scontrino(oConn, oPc)
        ' Today plus 15.5 hours is 15:30. The label must read "15.30"; a 12-hour clock would give
        ' "03.30".
        Dim oPar As New clsParameters(":pDATA", Today.AddHours(15.5))
        oPar.Add(":pIDDOC", nIdDoc)
        oConn.ExecuteNonQuery("update DOCUMENTI set DATA_INS = :pDATA where IDDOC = :pIDDOC", oPar)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes)
        Try
            Using f = Storni(oConn, oPc, nIdDoc)
                Assert.Equal("15.30", Ui012.Find(Of Label)(f, Function(l) l.Name = "lblRifOraDoc").Text)
            End Using
        Finally
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>A receipt of 5.00 under a fixed discount of 4.00: voiding one line leaves a total below zero, and the
    ''' void still ends, the line voided and the instalment brought to zero.</summary>
    <Fact>
    Public Sub VoidingALineUnderAFixedDiscountLargerThanTheRestEnds()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        Dim nIdDoc = Scontrino(oConn, oPc)
        Dim oPar As New clsParameters(":pIDDOC", nIdDoc)
        ' The two lines make 5.00, so the discounted total is 1.00 and the instalment is set to
        ' match. Voiding one line leaves 2.50 against a 4.00 discount, i.e. -1.50.
        oConn.ExecuteNonQuery("update DOCUMENTI set VAL_SCONTO = 4, IMPORTO_SCONTATO = 1 where IDDOC = :pIDDOC", oPar)
        oConn.ExecuteNonQuery("update SCADENZE set IMPORTO = 1 where IDDOC = :pIDDOC", oPar)
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes)
        Dim tmr = TillMenu013.Dialoghi(New List(Of String), cNota:="Reso")
        Try
            Using f = Storni(oConn, oPc, nIdDoc)
                ' The row is chosen by adding its IDVEND to the form's selection list directly.
                ' Taking the lowest IDVEND picks the first line.
                CType(Ui012.Field(f, "oListIdVendSelected"), SortedList).Add(CLng(Db009.Scalar(oConn, "select min(IDVEND) from VENDITE where IDDOC = :pIDDOC", oPar)), True)
                Ui012.Invoke(f, "btnStornoVendita_Click", f, EventArgs.Empty)
                ' "1/0" means one line is still at IDSTATO 0 (the kept one) and no instalment is
                ' left above zero.
                Assert.Equal("1/0", Db009.Scalar(oConn, "select (select count(*) from VENDITE where IDDOC = :pIDDOC and IDSTATO = 0) || '/' || (select count(*) from SCADENZE where IDDOC = :pIDDOC and IMPORTO > 0) from DUAL", oPar).ToString)
            End Using
        Finally
            tmr.Stop()
            tmrBox.Stop()
            oConn.Close()
        End Try
    End Sub

    ''' <summary>The till's tax-free provider: every receipt was issued tax-free until its form is voided.</summary>
    Private Class TaxFree
        Implements ITaxFreeProvider
        ''' <summary>
        ''' One flag per instance, and each test creates a new TaxFree. Void sets the flag, which
        ''' flips the answers of both tax-free checks below.
        ''' </summary>
        Private lVoided As Boolean
        Public Function ProviderCode() As String Implements ITaxFreeProvider.ProviderCode
            Return "TF"
        End Function
        Public Function ProviderDesc() As String Implements ITaxFreeProvider.ProviderDesc
            Return "TF"
        End Function
        Public Function ProviderImage() As Drawing.Image Implements ITaxFreeProvider.ProviderImage
            Return Nothing
        End Function
        Public Function ProviderError() As Exception Implements ITaxFreeProvider.ProviderError
            Return Nothing
        End Function
        Public Function Init(c As IConnection) As Boolean Implements ITaxFreeProvider.Init
            Return True
        End Function
        Public Function Issue(d As clsDocumento) As Boolean Implements ITaxFreeProvider.Issue
            Return True
        End Function
        Public Function ReIssue(n As Long) As Boolean Implements ITaxFreeProvider.ReIssue
            Return True
        End Function
        Public Function RePrint(n As Long) As Boolean Implements ITaxFreeProvider.RePrint
            Return True
        End Function
        Public Function Void(n As Long) As Boolean Implements ITaxFreeProvider.Void
            lVoided = True
            Return True
        End Function
        Public Function Elegible(d As clsDocumento, v As Boolean) As Boolean Implements ITaxFreeProvider.Elegible
            Return True
        End Function
        Public Function CheckDocumentoIsTaxFree(n As Long) As Boolean Implements ITaxFreeProvider.CheckDocumentoIsTaxFree
            Return Not lVoided
        End Function
        Public Function CheckDocumentoIsTaxFreeAnnullato(n As Long) As Boolean Implements ITaxFreeProvider.CheckDocumentoIsTaxFreeAnnullato
            Return lVoided
        End Function
        Public Function CheckRifDocumentoIsTaxFree(c As String) As Long Implements ITaxFreeProvider.CheckRifDocumentoIsTaxFree
            Return 0
        End Function
        Public Function ReIssueSearch() As Boolean Implements ITaxFreeProvider.ReIssueSearch
            Return False
        End Function
        Public Function ProviderRefID() As String Implements ITaxFreeProvider.ProviderRefID
            Return ""
        End Function
    End Class

    ''' <summary>A line of a tax-free receipt voided (the receipt voided whole, its other line kept as a suspended sale) while
    ''' the database refuses that suspended sale: the receipt is left as it was and the operator is told.</summary>
    <Fact>
    Public Sub APartialTaxFreeVoidWhoseOtherLineCannotBeKeptVoidsNothing()
        Dim oConn As IConnection = Db009.OpenChecked()
        Dim oPc = TillMenu013.Postazione(oConn)
        Dim nIdDoc = Scontrino(oConn, oPc)
        Dim oPar As New clsParameters(":pIDDOC", nIdDoc)
        ' "Create or replace" overwrites a trigger left behind by an aborted run. The trigger
        ' fails any DOCUMENTI insert of type 42 with the message given, and Finally drops it.
        oConn.ExecuteNonQuery("create or replace trigger T013_SOSPESO before insert on DOCUMENTI for each row begin if NEW.IDTIP_DOC = 42 then signal sqlstate '45000' set message_text = 'disco pieno'; end if; end")
        Dim messages As New List(Of String)
        ' Both timers write into the same messages list, so the "non annullato" text is found
        ' whichever kind of box shows it.
        Dim tmrBox = Ui012.AnswerBoxes(DialogResult.Yes, messages), tmrSys = Till013.CloseSystemBoxes(messages)
        Dim tmr = TillMenu013.Dialoghi(New List(Of String), cNota:="Reso")
        Try
            Using f = Storni(oConn, oPc, nIdDoc, New TaxFree)
                CType(Ui012.Field(f, "oListIdVendSelected"), SortedList).Add(CLng(Db009.Scalar(oConn, "select min(IDVEND) from VENDITE where IDDOC = :pIDDOC", oPar)), True)
                Ui012.Invoke(f, "btnStornoVendita_Click", f, EventArgs.Empty)
                ' "0/0" means neither the whole void nor an authorisation row survived the refused
                ' insert, and IdDocSospeso stays 0 because no suspended document was saved.
                Assert.Equal("0/0", Stato(oConn, nIdDoc))
                Assert.Contains(messages, Function(m) m.Contains("non annullato"))
                Assert.Equal(0L, f.IdDocSospeso)
            End Using
        Finally
            ' All three timers are stopped before the trigger is dropped.
            tmr.Stop() : tmrBox.Stop() : tmrSys.Stop()
            oConn.ExecuteNonQuery("drop trigger if exists T013_SOSPESO")
            oConn.Close()
        End Try
    End Sub

End Class
