' Drives the seller maintenance routine through its dialogs. frmEditTable handlers add grid rows
' and press buttons, and the checks read VENDITORI back. The first test calls the routine twice:
' the first pass adds a seller, the second prints the list, answers the page-format prompt and
' reads page 1 of the PDF named in the result window. The second test makes one row too long for
' its column so its save fails. It then shortens the surname from a handler that runs when the
' dialog shows again.
Imports System.Windows.Forms
Imports Priradex.Data

''' <summary>017's sellers (mdlVenditori.GestioneVenditori, as 015 calls it): a seller saved, then the list printed to PDF.</summary>
<Collection("DralaVex")>
Public Class SellersTests

    <Fact> Public Sub SellerSavedAndPrintedToPdf()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from VENDITORI where CODICE = 'V017'")
        ' Counts the frmEditTable openings and tells the handler whether to add a row or to print.
        Dim nPass = 0
        Dim cPdf As String = ""
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmEditTable", Sub(f)
                                 nPass += 1
                                 If nPass = 1 Then
                                     SettingsTests.Ctl(Of DataGridView)(f, "dgvEdit").Rows.Add(Nothing, "ROSSI017", "MARIO", 1, "V017", "")
                                     Ui017.Click(f, "btnOK")
                                 Else
                                     Ui017.Click(f, "btnPrint")
                                     Ui017.Click(f, "btnAbort")
                                 End If
                             End Sub},
            {"Form", Sub(f) If f.Text = "Formato" Then f.Controls.OfType(Of Button).First(Function(b) b.Text = "A4").PerformClick()},
            {"MainForm", Sub(f)
                             ' The label's first line is the PDF path. Page 1's content is decoded
                             ' as code page 1252 so the surname can be searched as text.
                             Dim r As New iTextSharp.text.pdf.PdfReader(Ui012.Find(Of Label)(f).Text.Split(ControlChars.Lf)(0).Trim)
                             cPdf = Text.Encoding.GetEncoding(1252).GetString(r.GetPageContent(1))
                             r.Close()
                             f.Close()
                         End Sub}}
        Try
            Dim msgs = Ui017.Dialogs(DialogResult.No, h,
                Sub()
                    DralaVex.mdlVenditori.GestioneVenditori(oConn)
                    ' The seller must be stored enabled before the second call prints the list.
                    Assert.Equal("ROSSI017", Db009.Scalar(oConn, "select COGNOME from VENDITORI where CODICE = 'V017' and ENABLED = 1"))
                    DralaVex.mdlVenditori.GestioneVenditori(oConn)
                End Sub)
            Assert.Equal(2, nPass)
            ' Tj is the PDF text-showing operator, so this finds the surname written as a literal
            ' string on page 1.
            Assert.Contains("(ROSSI017)Tj", cPdf)
            ' The only message box is the barcode question, answered No.
            Assert.Equal({"Stampare il codice esteso come Barcode ?"}, msgs.ToArray)
            oConn.ExecuteNonQuery("delete from VENDITORI where CODICE = 'V017'")
        Finally
            oConn.Close()
        End Try
    End Sub

    ''' <summary>Two new sellers, one whose surname is longer than its column: the other is saved, the dialog comes back, the
    ''' surname is shortened and OK pressed again; the seller saved first is not inserted a second time.</summary>
    <Fact> Public Sub SellerSavedBeforeAFailedRowIsNotInsertedAgain()
        Dim oConn = Db009.OpenChecked()
        oConn.ExecuteNonQuery("delete from VENDITORI where CODICE in ('V017A', 'V017B')")
        ' Oracle refuses a value longer than its column (ORA-12899); strict mode makes the stand-in do the same.
        oConn.ExecuteNonQuery("set session sql_mode = concat(@@sql_mode, ',STRICT_ALL_TABLES')")
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmEditTable", Sub(f)
                                 Dim g = SettingsTests.Ctl(Of DataGridView)(f, "dgvEdit")
                                 g.Rows.Add(Nothing, "ROSSI017", "MARIO", 1, "V017A", "")
                                 ' 120 characters exceed the surname column, so this row's save
                                 ' fails. rLong keeps the row so it can be changed later.
                                 Dim rLong = g.Rows(g.Rows.Add(Nothing, New String("X"c, 120), "LUIGI", 1, "V017B", ""))
                                 ' When the dialog shows again after the failed save, BeginInvoke
                                 ' defers the change until the show completes: the surname is
                                 ' shortened and OK pressed again. Hiding also raises
                                 ' VisibleChanged, which the Visible check ignores.
                                 AddHandler f.VisibleChanged, Sub()
                                                                  If f.Visible Then f.BeginInvoke(Sub()
                                                                                                      rLong.Cells("COGNOME").Value = "VERDI017"
                                                                                                      Ui017.Click(f, "btnOK")
                                                                                                  End Sub)
                                                              End Sub
                                 ' First OK: V017A is saved, V017B fails and raises the single
                                 ' error message.
                                 Ui017.Click(f, "btnOK")
                             End Sub}}
        Try
            Dim msgs = Ui017.Dialogs(DialogResult.OK, h, Sub() DralaVex.mdlVenditori.GestioneVenditori(oConn))
            Assert.Equal({"Errore nel salvataggio."}, msgs.ToArray)
            ' A count of 1 proves the second OK did not insert V017A again.
            Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from VENDITORI where CODICE = 'V017A'"))
            Assert.Equal("VERDI017", Db009.Scalar(oConn, "select COGNOME from VENDITORI where CODICE = 'V017B'"))
            oConn.ExecuteNonQuery("delete from VENDITORI where CODICE in ('V017A', 'V017B')")
        Finally
            oConn.Close()
        End Try
    End Sub
End Class
