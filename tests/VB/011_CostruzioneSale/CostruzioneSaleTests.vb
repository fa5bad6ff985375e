Imports System.Windows.Forms
Imports Priradex.Data
Imports CostruzioneSale

''' <summary>
''' 011's jobs as its menu opens them, on the stand-in database: the place types (new through the layout
''' designer, edit, delete, articles) and the places tree editor (children through the naming wizard, save).
''' </summary>
<Collection("Db009")>
Public Class CostruzioneSaleTests

    ''' <summary>Runs act on each dialog of type F once it is shown, and answers message boxes with answer.</summary>
    Private Shared Function OnShown(Of F As Form)(act As Action(Of F), Optional answer As DialogResult = DialogResult.Yes, Optional messages As List(Of String) = Nothing) As Timer
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each frm In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToList
                                     If TypeOf frm Is ClassiInterfaccia.frmMsgBoxInternal Then
                                         If messages IsNot Nothing Then messages.Add(Db008.Ctl(Of Label)(frm, "lblMessage").Text)
                                         Dim btn = AllButtons(frm).FirstOrDefault(Function(x) x.Visible AndAlso x.DialogResult = answer)
                                         If btn Is Nothing Then btn = AllButtons(frm).First(Function(x) x.Visible)
                                         btn.PerformClick()
                                     ElseIf TypeOf frm Is F AndAlso frm.Tag Is Nothing Then
                                         frm.Tag = "done"
                                         act(DirectCast(frm, F))
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    Private Shared Function AllButtons(root As Control) As IEnumerable(Of Button)
        Return root.Controls.Cast(Of Control).SelectMany(Function(c) If(TypeOf c Is Button, {DirectCast(c, Button)}, AllButtons(c)))
    End Function

    Private Shared Function Seed() As IConnection
        Dim oConn = Db009.OpenChecked()
        For Each cSql In {"delete from UBICAZIONE where NOME like 'P011%' or IDTIPO_UBICAZIONE in (select IDTIPO_UBICAZIONE from TIPO_UBICAZIONE where DESCR like 'T011%')",
                          "delete from TIPO_UBICAZIONE_ARTICOLI where DSC_UBICAZIONE like 'T011%'",
                          "delete from TIPO_UBICAZIONE where DESCR like 'T011%'"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Return oConn
    End Function

    Private Shared Function IdTipo(oConn As IConnection, cDescr As String) As Object
        Return Db009.Scalar(oConn, "select IDTIPO_UBICAZIONE from TIPO_UBICAZIONE where DESCR = :p", New clsParameters(":p", cDescr))
    End Function

    Private Shared Sub SelectTipo(oList As ListView, cDescr As String)
        oList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = cDescr).Selected = True
    End Sub

    <Fact>
    Public Sub APlaceTypeIsCreatedEditedAndDeletedOnlyWhenUnused()
        Dim oConn = Seed()
        Dim oFrm As New frmTipoUbicazione(oConn)
        oFrm.Show()
        Dim oList = Db008.Ctl(Of ListView)(oFrm, "ListViewTipiUbicazione")

        ' new: the layout designer opens on a blank type and its description is confirmed
        Dim tmr = OnShown(Of frmLayoutTipoUbicazione)(Sub(f)
                                                            Db008.Ctl(Of TextBox)(f, "txtDescr").Text = "T011 BANCO"
                                                            Ui012.Invoke(f, "btnSAVE_Click", Nothing, EventArgs.Empty)
                                                        End Sub)
        Ui012.Invoke(oFrm, "btnNew_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Dim nId = IdTipo(oConn, "T011 BANCO")
        Assert.NotNull(nId)
        Assert.True(CDec(Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = " & nId)) > 0)
        Assert.NotNull(Db009.Scalar(oConn, "select ESTERNA from IMMAGINI_TIPO_UBICAZIONE where IDTIPO_UBICAZIONE = " & nId))
        Assert.Contains("T011 BANCO", oList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

        ' edit keeps the id
        SelectTipo(oList, "T011 BANCO")
        tmr = OnShown(Of frmLayoutTipoUbicazione)(Sub(f)
                                                       Assert.Equal("T011 BANCO", Db008.Ctl(Of TextBox)(f, "txtDescr").Text)
                                                       Db008.Ctl(Of TextBox)(f, "txtDescr").Text = "T011 BANCONE"
                                                       Ui012.Invoke(f, "btnSAVE_Click", Nothing, EventArgs.Empty)
                                                   End Sub)
        Ui012.Invoke(oFrm, "btnEdit_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Equal(nId, IdTipo(oConn, "T011 BANCONE"))

        ' a type some place uses stays; an unused one goes after the question
        oConn.ExecuteNonQuery("insert into UBICAZIONE (IDPARENT, IDTIPO_UBICAZIONE, NOME, ENABLED, ORDINE) values (-11, " & nId & ", 'P011 USO', 1, 1)")
        SelectTipo(oList, "T011 BANCONE")
        Dim oMsg As New List(Of String)
        tmr = OnShown(Of Form)(Sub(f) Return, DialogResult.Yes, oMsg)
        Ui012.Invoke(oFrm, "btnDelete_Click", Nothing, EventArgs.Empty)
        Assert.Contains("utilizzato", oMsg.Single())
        Assert.Equal(nId, IdTipo(oConn, "T011 BANCONE"))
        oConn.ExecuteNonQuery("delete from UBICAZIONE where NOME = 'P011 USO'")
        Ui012.Invoke(oFrm, "btnDelete_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Null(IdTipo(oConn, "T011 BANCONE"))
        Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_LAYOUT where IDTIPO_UBICAZIONE = " & nId))
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub TheArticlesOfATypeAreShownByGroupAndSaved()
        Dim oConn = Seed()
        Db009.ArticoloDiProva(oConn)
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE (DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values ('T011 TAVOLO', 0, 4, 'Tahoma', 10, 0, 0, 0, 0, 80, 60)")
        Dim nId = IdTipo(oConn, "T011 TAVOLO")
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE_ARTICOLI (IDTIPO_UBICAZIONE, DSC_UBICAZIONE, IDARTICOLO, DSC_ARTICOLO, MIN, MAX, SHARED, ORDINE) values (" & nId & ", 'T011 TAVOLO', 9101, 'COPERTO', 1, 1, 1, 1)")
        Dim oFrm As New frmTipoUbicazione(oConn)
        oFrm.Show()
        SelectTipo(Db008.Ctl(Of ListView)(oFrm, "ListViewTipiUbicazione"), "T011 TAVOLO")

        ' the group and its article show; the group is taken away and the list confirmed
        Dim nGruppi As Integer = -1, nArt As Integer = -1
        Dim tmr = OnShown(Of frmTipoUbicazioneArticoli)(Sub(f)
                                                             Dim dgvGruppi = Db008.Ctl(Of DataGridView)(f, "dgvGruppi")
                                                             nGruppi = dgvGruppi.Rows.Count
                                                             dgvGruppi.Rows(0).Selected = True
                                                             nArt = Db008.Ctl(Of DataGridView)(f, "dgvArt").Rows.Count
                                                             Ui012.Invoke(f, "btnGrpDEL_Click", Nothing, EventArgs.Empty)
                                                             Ui012.Invoke(f, "btnOK_Click", Nothing, EventArgs.Empty)
                                                         End Sub)
        Ui012.Invoke(oFrm, "btnARTICOLI_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Equal(1, nGruppi)
        Assert.Equal(1, nArt)
        Assert.Equal(0D, Db009.Scalar(oConn, "select count(*) from TIPO_UBICAZIONE_ARTICOLI where IDTIPO_UBICAZIONE = " & nId))
        oFrm.Dispose()
        oConn.Close()
    End Sub

    <Fact>
    Public Sub ChildrenNamedByTheWizardAreSavedUnderTheRoot()
        Dim oConn = Seed()
        oConn.ExecuteNonQuery("insert into TIPO_UBICAZIONE (DESCR, POSTI, CAPACITA, FONT_NAME, FONT_SIZE, FONT_BOLD, FONT_ITALIC, FONT_UNDERLINE, FORE_COLOR, WIDTH, HEIGHT) values ('T011 SALA', 1, 0, 'Tahoma', 10, 0, 0, 0, 0, 100, 100)")
        Dim oFrm As New frmUbicazione(oConn)
        Dim nRoot = Db009.Scalar(oConn, "select IDUBICAZIONE from UBICAZIONE where IDTIPO_UBICAZIONE = 0 and IDPARENT = 0 and ORDINE = 0")
        Assert.NotNull(nRoot)

        ' Aggiungi: the type is picked, then three names P011-1..3 are made from a prefix and a number
        Dim tmrTipo = OnShown(Of frmSelectTipoUbicazione)(Sub(f)
                                                               SelectTipo(Db008.Ctl(Of ListView)(f, "ListViewTipiUbicazione"), "T011 SALA")
                                                               Ui012.Invoke(f, "btnOK_Click", Nothing, EventArgs.Empty)
                                                           End Sub)
        Dim lNomi As New List(Of String)
        Dim tmrNum = OnShown(Of frmNumUbicazioni)(Sub(f)
                                                       Db008.Ctl(Of NumericUpDown)(f, "txtQuantita").Value = 3
                                                       Db008.Ctl(Of CheckBox)(f, "chkNUMERI").Checked = True
                                                       Db008.Ctl(Of TextBox)(f, "txtNomePrefisso").Text = "P011-"
                                                       Db008.Ctl(Of NumericUpDown)(f, "NumUpDnNumeriINIZIO").Value = 1
                                                       Ui012.Invoke(f, "btnOk_Click", Nothing, EventArgs.Empty)
                                                       lNomi.AddRange(Db008.Ctl(Of ListBox)(f, "ListBoxNomi").Items.Cast(Of String))
                                                       Ui012.Invoke(f, "btnSave_Click", Nothing, EventArgs.Empty)
                                                   End Sub)
        Ui012.Invoke(oFrm, "btnADD_Click", Nothing, EventArgs.Empty)
        tmrTipo.Stop()
        tmrNum.Stop()
        Assert.Equal({"P011-1", "P011-2", "P011-3"}, lNomi)

        Dim oMsg As New List(Of String)
        Dim tmr = OnShown(Of Form)(Sub(f) Return, DialogResult.OK, oMsg)
        Ui012.Invoke(oFrm, "btnSAVE_Click", Nothing, EventArgs.Empty)
        tmr.Stop()
        Assert.Contains("successo", oMsg.Single())
        Dim rs As IRecordSet = oConn.ExecuteQuery("select NOME from UBICAZIONE where IDPARENT = " & nRoot & " and NOME like 'P011%' order by ORDINE")
        Dim lSaved As New List(Of String)
        While Not rs.EOF
            lSaved.Add(rs.Fields("NOME").Value)
            rs.MoveNext()
        End While
        rs.Close()
        Assert.Equal(lNomi, lSaved)
        oFrm.Dispose()
        oConn.Close()
    End Sub

End Class
