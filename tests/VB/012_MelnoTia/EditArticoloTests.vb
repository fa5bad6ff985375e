Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>A new article typed into frmEditArticolo and saved with its button, as the manager's "Nuovo" opens it.</summary>
<Collection("WinForms")>
Public Class EditArticoloTests

    Private Shared Function Fill(oConn As IConnection, cDescr As String, cCodice As String) As frmEditArticolo
        Dim oIva As New clsIVA(0, oConn, True) ' the VAT rates as a fresh start loads them
        Dim f As New frmEditArticolo(0, oConn)
        f.InitUDMStandard()
        f.Show()
        Application.DoEvents()
        Dim cmb = Ui012.Find(Of ComboBox)(f, Function(c) c.Name = "cmbCATEGORIA")
        cmb.SelectedItem = cmb.Items.Cast(Of clsCategoriaArticolo).First(Function(c) c.IdCategoria = 9100)
        Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtDESCR").Text = cDescr
        Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtNOME").Text = cDescr & " 33CL"
        Ui012.Find(Of TextBox)(f, Function(t) t.Name = "txtContatore").Text = cCodice
        Application.DoEvents()
        Return f
    End Function

    Private Shared Sub Save(f As frmEditArticolo, answer As DialogResult, messages As List(Of String))
        Dim tmr = Ui012.AnswerBoxes(answer, messages)
        Ui012.Find(Of ClassiInterfaccia.clsBoxButton)(f, Function(b) b.Name = "btnSAVE").PerformClick()
        tmr.Stop()
    End Sub

    <Fact>
    Public Sub NewArticleIsSavedAndReloads()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from ARTICOLI where DESCR like 'ARANCIATA%'")
        Dim msgs As New List(Of String)
        Using f = Fill(oConn, "ARANCIATA", "ARA33")
            Save(f, DialogResult.Yes, msgs)
            Assert.True(f.DialogResult = DialogResult.OK, String.Join("|", msgs))
            Dim oArt As New clsArticolo(f.Articolo.IdArticolo, oConn)
            Assert.Equal("ARANCIATA", oArt.Descr)
            Assert.Equal("ARANCIATA 33CL", oArt.Nome)
            Assert.Equal(9100L, oArt.Categoria.IdCategoria)
        End Using
        oConn.ExecuteNonQuery("delete from ARTICOLI where DESCR like 'ARANCIATA%'")
        oConn.Close()
    End Sub

    ''' <summary>An existing code blocks the save; a missing one is asked about, and "No" keeps the form open.</summary>
    <Fact>
    Public Sub DuplicateOrRefusedEmptyCodeIsNotSaved()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("delete from ARTICOLI where DESCR like 'CHINOTTO%'")
        For Each cCodice In {"ACQ50", ""}
            Dim msgs As New List(Of String)
            Using f = Fill(oConn, "CHINOTTO", cCodice)
                Save(f, IIf(cCodice = "", DialogResult.No, DialogResult.OK), msgs)
                Assert.NotEqual(DialogResult.OK, f.DialogResult)
                Assert.Contains(IIf(cCodice = "", "Codice Mnemonico", "Codice articolo duplicato"), String.Join("|", msgs))
            End Using
        Next
        Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from ARTICOLI where DESCR = 'CHINOTTO'"))
        oConn.Close()
    End Sub

End Class
