Imports System.Windows.Forms
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia

''' <summary>Jobs of the article manager: tabular prints, variants per category, property combinations, validity.</summary>
<Collection("WinForms")>
Public Class ArticoliJobsATests

    ''' <summary>Runs a job that opens modal screens; handle acts on each visible form of a watched type name.</summary>
    Private Shared Sub Drive(handle As Dictionary(Of String, Action(Of Form)), job As Action, answer As DialogResult, Optional messages As List(Of String) = Nothing)
        Dim tmrBoxes = Ui012.AnswerBoxes(answer, messages)
        Dim tmr As New Timer With {.Interval = 150}
        Dim lBusy = False
        Dim tEnd = Now.AddSeconds(40) ' a job that hangs is closed, so the test fails instead of waiting
        AddHandler tmr.Tick, Sub()
                                 If lBusy Then Exit Sub
                                 lBusy = True
                                 Try
                                     For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso handle.ContainsKey(x.GetType.Name)).ToList
                                         If Now > tEnd Then f.Close() Else handle(f.GetType.Name)(f)
                                     Next
                                 Finally
                                     lBusy = False
                                 End Try
                             End Sub
        Try
            tmr.Start()
            job()
        Finally
            tmr.Stop()
            tmrBoxes.Stop()
        End Try
    End Sub

    ''' <summary>Variants per category (the list's IEditVariantiCategoria, as frmMainArticoli hands it in): an article dropped
    ''' on the category's variants is saved on exit.</summary>
    <Fact>
    Public Sub CategoryVariantIsSavedOnExit()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from ARTICOLI_VARIANTI where IDCATEGORIA = 9601", "delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9601",
                          "insert into CATEGORIA_ARTICOLI (IDCATEGORIA, DESCR, IDCATEGORIA_PADRE, IDMODELLO_ARTICOLO, IDMODELLO_LISTINO) values (9601, 'CONTORNI', 0, 0, 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim h As New Dictionary(Of String, Action(Of Form)) From {
            {"frmVariantiArticolo", Sub(f)
                                        Dim oNode As New clsNodeListViewItem(9104, "LIMONE", 0, "I0") With {.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo, .Articolo = New clsArticoloTumbNail(New clsArticolo(9104, oConn))}
                                        Ui012.Invoke(f, "lstMINUS_DragDrop", f, New DragEventArgs(New DataObject(oNode), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                                        Ui012.Invoke(f, "btnEXIT_Click", f, EventArgs.Empty)
                                    End Sub}}
        Using f As New frmMainArticoli(oConn)
            Drive(h, Sub() Ui012.Find(Of usrListaArticoli)(f).InterfaceEditVariantiCategoria.EditVariantiCategoria(9601), DialogResult.OK)
        End Using
        Assert.Equal(1D, Db009.Scalar(oConn, "select count(*) from ARTICOLI_VARIANTI where IDCATEGORIA = 9601 and IDARTICOLO = 0 and IDVARIANTE = 9104"))
        oConn.ExecuteNonQuery("delete from ARTICOLI_VARIANTI where IDCATEGORIA = 9601")
        oConn.ExecuteNonQuery("delete from CATEGORIA_ARTICOLI where IDCATEGORIA = 9601")
        oConn.Close()
    End Sub

    ''' <summary>Property combinations (frmCombinazioniProprietaArticolo, as the multiple copy opens it): the ticked values give
    ''' every combination; one unticked in the review is left out.</summary>
    <Fact>
    Public Sub CombinationsOfTickedValues()
        Dim oConn As IConnection = Db009.OpenChecked()
        Db009.ArticoloDiProva(oConn)
        For Each cSql In {"delete from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA in (9601, 9602)", "delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA in (9601, 9602)",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, INTERVALLO, IDSTATO_RIGA) values (9601, 'COLORE', 0, 0)",
                          "insert into NOMI_PROPRIETA_ARTICOLI (IDPROPRIETA, DESCR, INTERVALLO, IDSTATO_RIGA) values (9602, 'TAGLIA', 0, 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9603, 9601, 'ROSSO', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9604, 9601, 'BLU', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9605, 9601, 'VERDE', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9606, 9602, 'S', 0)",
                          "insert into PROPRIETA_ARTICOLI_VALORI (IDVALORE, IDPROPRIETA, VALORE, IDSTATO) values (9607, 9602, 'M', 0)"}
            oConn.ExecuteNonQuery(cSql)
        Next
        Dim oNomi As New List(Of clsNomeProprietaBase) From {New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", 9601, oConn), New clsNomeProprietaBase("NOMI_PROPRIETA_ARTICOLI", 9602, oConn)}
        Using f As New frmCombinazioniProprietaArticolo(oConn, oNomi, 9101)
            f.Show()
            Application.DoEvents()
            For Each lst In Ui012.Find(Of Panel)(f, Function(p) p.Name = "pnlMainLists").Controls.OfType(Of Panel).Select(Function(p) p.Controls.OfType(Of CheckedListBox).Single)
                For i = 0 To lst.Items.Count - 1
                    lst.SetItemChecked(i, lst.Items(i).ToString <> "VERDE")
                Next
            Next
            Dim btnOK = Ui012.Find(Of Control)(f, Function(b) b.Name = "btnOK")
            Ui012.Invoke(f, "btnOK_Click", btnOK, EventArgs.Empty) ' to the review
            Dim g = Ui012.Find(Of DataGridView)(f, Function(x) x.Name = "dgvResult")
            Assert.Equal(4, g.Rows.Count)
            Dim cFirst = String.Join("/", From c As DataGridViewCell In g.Rows(0).Cells Skip 3 Select c.Value)
            Ui012.Invoke(f, "CaptureDgvCelClick", g, New DataGridViewCellEventArgs(1, 0)) ' "Genera" off for the first
            Ui012.Invoke(f, "btnOK_Click", btnOK, EventArgs.Empty)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Dim cCombos = (From c In f.CombinazioniApply.Values Select String.Join("/", c.OrderBy(Function(x) x.NomeProprieta.IdProprieta).Select(Function(x) x.SingleValue))).OrderBy(Function(s) s).ToList
            Assert.Equal("BLU/M", cFirst)
            Assert.Equal({"BLU/S", "ROSSO/M", "ROSSO/S"}, cCombos)
        End Using
        oConn.ExecuteNonQuery("delete from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA in (9601, 9602)")
        oConn.ExecuteNonQuery("delete from NOMI_PROPRIETA_ARTICOLI where IDPROPRIETA in (9601, 9602)")
        oConn.Close()
    End Sub

End Class
