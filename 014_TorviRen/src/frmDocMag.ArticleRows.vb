' Adds or updates article rows in the dgvDoc and dgvDiba grids from a scanned article, and opens
' the article list and article edit dialogs on behalf of the article search form. A scan goes
' through AppendRigaBarCode. It first looks for an existing row and raises its quantity or package
' count. If no row is found, it takes the trailing empty row, fills it through SetRow_ARTICOLO and
' SetRow_LISTINO, recomputes totals and scrolls to it. Both dialog routines can propose a gross
' cost per package, then report back to oFrmRicercaArticolo. The shared oCurrentGridEdit field
' decides which grid every step works on.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Partial Public Class frmDocMag
    Inherits frmBase

#Region "Dichiarazioni"

#Region "Variabili private"
#End Region

#Region "Controlli"
#End Region

#End Region

#Region "Funzioni Private"

#Region "OggettiRipetuti"

#Region "AppendRowbarcode"

    ''' <summary>
    ''' Returns True once a row has been updated or added. It returns False when oArticolo is
    ''' Nothing, when no row matched and no empty row was available, or when a failure occurred
    ''' before any row was changed.
    ''' </summary>
    Private Function AppendRigaBarCode(ByVal oArticolo As clsArticolo, nIdCosto As Long, nPrcSconto1 As Decimal, nPrcSconto2 As Decimal) As Boolean

        Dim bResult As Boolean = False

        If oArticolo IsNot Nothing Then

            Dim isMissingRow As Boolean = True

            Try

                ' Falls back to dgvDoc when no grid is being edited, so a scan with no active grid
                ' lands in the document grid.
                If oCurrentGridEdit Is Nothing Then
                    oCurrentGridEdit = dgvDoc
                End If

                If oCurrentGridEdit IsNot Nothing Then
                    ' The helper receives the article, cost id and both discounts. A negative
                    ' result is treated as "no matching row" and leads to the add branch below.
                    Dim nRiga As Object = GetRowIndexArticoloInGrid(oCurrentGridEdit, oArticolo, True, nIdCosto, nPrcSconto1, nPrcSconto2)
                    If nRiga >= 0 Then
                        isMissingRow = False
                        bResult = True

                        ' Increment rule for an article sold in packages: a positive
                        ' NUM_CONFEZIONI is raised, otherwise QTA is raised. For example,
                        ' NUM_CONFEZIONI 2 becomes 3, while NUM_CONFEZIONI 0 with QTA 5 makes QTA
                        ' 6. If QTA is empty, NUM_CONFEZIONI is raised instead. Articles without
                        ' packages only touch QTA, which is set to 1 when empty.
                        If oArticolo.QtaConfezione > 0 AndAlso oCurrentGridEdit.Rows(nRiga).Cells("NUM_CONFEZIONI").Value IsNot Nothing Then
                            If oCurrentGridEdit.Rows(nRiga).Cells("QTA").Value IsNot Nothing Then
                                If oCurrentGridEdit.Rows(nRiga).Cells("NUM_CONFEZIONI").Value > 0 Then
                                    oCurrentGridEdit.Rows(nRiga).Cells("NUM_CONFEZIONI").Value += 1
                                Else
                                    oCurrentGridEdit.Rows(nRiga).Cells("QTA").Value += 1
                                End If
                            Else
                                oCurrentGridEdit.Rows(nRiga).Cells("NUM_CONFEZIONI").Value += 1
                            End If
                        Else
                            If oCurrentGridEdit.Rows(nRiga).Cells("QTA").Value IsNot Nothing Then
                                oCurrentGridEdit.Rows(nRiga).Cells("QTA").Value += 1
                            Else
                                oCurrentGridEdit.Rows(nRiga).Cells("QTA").Value = 1
                            End If

                        End If
                        SetRow_TOTALI(oCurrentGridEdit.Rows(nRiga))

                        ' Selection and opening the editor are guarded separately, so a failure
                        ' here does not clear the True result already set.
                        Try
                            ResetSelectDgvDiba()
                            ResetSelectDgvDoc()

                            'messo indice colonna
                            Dim nIndexColumn As Integer = GetFirstColumnIndexVisible()

                            oCurrentGridEdit.FirstDisplayedCell = oCurrentGridEdit.Rows(nRiga).Cells(nIndexColumn)
                            oCurrentGridEdit.Rows(nRiga).Cells(nIndexColumn).Selected = True

                            OpenEdit(oCurrentGridEdit.SelectedCells(0).OwningColumn)

                        Catch ex As Exception

                        End Try

                    End If
                End If
            Catch ex As Exception
                ' Any failure in the lookup or update sends the method on to the add-row branch
                ' below.
                isMissingRow = True
            End Try

            Try
                Dim dgvrow As DataGridViewRow = Nothing

                If isMissingRow Then
                    'riga da aggiungere

                    If oCurrentGridEdit.Equals(dgvDoc) Then
                        ' The trailing empty row of the active grid is reused for the new article.
                        ' If it comes back Nothing, nothing is added.
                        dgvrow = CheckLastEmptyRow()
                    Else
                        dgvrow = CheckLastEmptyRowDiba()
                    End If

                End If

                If (isMissingRow AndAlso dgvrow IsNot Nothing) Then

                    dgvrow.Cells("IDVEND").Value = 0
                    ConvertLastRowToNewRow(dgvrow)
                    SetRow_ARTICOLO(dgvrow, oArticolo)

                    ' Runs after SetRow_ARTICOLO, which clears LISTINO when the row held a
                    ' different article, so the price list always matches the new article and cost
                    ' id.
                    SetRow_LISTINO(dgvrow, GetListino(oArticolo, AnagraficaArticoli, nIdCosto))

                    ' Applies the same package/quantity increment rule as for an existing row.
                    If oArticolo.QtaConfezione > 0 AndAlso dgvrow.Cells("NUM_CONFEZIONI").Value IsNot Nothing Then
                        If dgvrow.Cells("QTA").Value IsNot Nothing Then
                            If dgvrow.Cells("NUM_CONFEZIONI").Value > 0 Then
                                dgvrow.Cells("NUM_CONFEZIONI").Value += 1
                            Else
                                dgvrow.Cells("QTA").Value += 1
                            End If
                        Else
                            dgvrow.Cells("NUM_CONFEZIONI").Value += 1
                        End If

                    Else

                        If dgvrow.Cells("QTA").Value IsNot Nothing Then
                            dgvrow.Cells("QTA").Value += 1
                        Else
                            dgvrow.Cells("QTA").Value = 1
                        End If

                    End If

                    ' Scan discounts are written only for movement type "U". Otherwise the row
                    ' keeps whatever discounts the price list step left.
                    If cTipoMovimento = "U" Then
                        dgvrow.Cells("PRC_SCONTO1").Value = nPrcSconto1
                        dgvrow.Cells("PRC_SCONTO2").Value = nPrcSconto2
                    End If

                    SetRow_TOTALI(dgvrow)

                    bResult = True

                    ' The former empty row now holds the article, so the empty-row check runs
                    ' again before the grid scrolls the new row to the top.
                    If oCurrentGridEdit.Equals(dgvDoc) Then
                        CheckLastEmptyRow()

                        dgvDoc.FirstDisplayedScrollingRowIndex = dgvrow.Index

                    Else
                        CheckLastEmptyRowDiba()
                        dgvDiba.FirstDisplayedScrollingRowIndex = dgvrow.Index

                    End If


                    ' Only the document grid passes its selected row to DisplayDistintaBase.
                    If oCurrentGridEdit.Equals(dgvDoc) Then
                        If SelectedRow IsNot Nothing Then
                            DisplayDistintaBase(SelectedRow)
                        End If

                    End If

                End If

            Catch ex As Exception

            End Try

        End If

        Return bResult

    End Function

#End Region

#Region "Ricerca Articolo"

#Region "Capture Articolo Selezionato"

    ''' <summary>
    ''' Creates the articles form only on the first call and reuses it afterwards. The shared flags
    ''' below are set only before that first construction.
    ''' </summary>
    Private Sub CaptureListaArticoliSelected(ByVal IdArticolo As Long)

        If oFrmMainArticoli Is Nothing Then

            Try
                Dim objTransizioneDoc = New clsTipoDocumento(2, Connection)
            Catch ex As Exception

            End Try

            clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True
            clsEditingArticolo.EditingArticolo = oFrmRicercaArticolo.CanEdit

            oFrmMainArticoli = New MelnoTia.frmMainArticoli(Connection)

        End If

        Dim oAnagrafica As clsAnagrafica = AnagraficaArticoli

        ' The supplier is proposed on every call, including when the cached form is reused.
        oFrmMainArticoli.FornitoreProposto = AnagraficaArticoli

        Dim oArticolo As clsArticolo = Nothing
        Dim oListino As clsListino = Nothing

        If IdArticolo > 0 Then

            oArticolo = New clsArticolo(IdArticolo, Connection)
            oArticolo.LoadListiniArticolo()
            ' Picks the current price list for the document's list type, the document currency and
            ' the article supplier.
            oListino = oArticolo.GetCurrentListino(GetIdTipoListinoDocumento, Documento.Valuta.IdValuta, oAnagrafica.IdAnagrafica)

            ' Proposes the gross cost per package only for load type "C" with a positive gross and
            ' package quantity. For example, a gross of 12 with QtaConfezione 6 proposes 2. When
            ' these conditions fail, any value set on an earlier call stays on the reused form.
            If oListino IsNot Nothing AndAlso oListino.Lordo > 0 Then
                If oArticolo.TipoCausaleEnt IsNot Nothing Then
                    If oArticolo.TipoCausaleEnt.Carico IsNot Nothing Then
                        If oArticolo.TipoCausaleEnt.Carico.Tipo = "C" Then
                            If oArticolo.QtaConfezione > 0 Then
                                oFrmMainArticoli.CostoLordoProposto = oListino.Lordo / oArticolo.QtaConfezione
                            End If
                        End If
                    End If
                End If
            End If

        End If

        ' The form is hidden rather than disposed so the next call can reuse it. The search
        ' results are then refreshed.
        oFrmMainArticoli.ShowDialog()
        oFrmMainArticoli.Hide()

        oFrmRicercaArticolo.RefreshRicerca()
    End Sub
#End Region

#End Region

#Region "Modifica Articolo Selezionato"

    ''' <summary>
    ''' Builds a new edit form on each call and disposes it before returning. Only a confirmed,
    ''' positive article id is handed back to the search form.
    ''' </summary>
    Private Sub CaptureEditArticoloSelected(ByVal IdArticolo As Long)


        Dim oFrmEditArticolo As MelnoTia.frmEditArticolo = New MelnoTia.frmEditArticolo(IdArticolo, Connection)
        oFrmEditArticolo.InitUDMStandard()

        Dim nIdNewArticolo As Long = 0

        oFrmEditArticolo.FornitoreProposto = AnagraficaArticoli

        ' A proposed cost is computed only while editing dgvDiba with a parent row. It comes from
        ' the parent row's article and price list, not from the article being edited. For example,
        ' a gross of 30 with QtaConfezione 10 proposes 3.
        If oCurrentGridEdit IsNot Nothing AndAlso oCurrentGridEdit.Equals(dgvDiba) AndAlso oCurrentRowParent IsNot Nothing Then

            Dim oArticoloParent As clsArticolo = Nothing
            Dim oListinoParent As clsListino = Nothing

            If oCurrentRowParent.Cells("ARTICOLO").Value IsNot Nothing Then
                oArticoloParent = oCurrentRowParent.Cells("ARTICOLO").Value
            End If

            If oCurrentRowParent.Cells("LISTINO").Value IsNot Nothing Then
                oListinoParent = oCurrentRowParent.Cells("LISTINO").Value
            End If

            If oArticoloParent IsNot Nothing AndAlso oListinoParent IsNot Nothing AndAlso oListinoParent.Lordo > 0 Then
                If oArticoloParent.TipoCausaleEnt IsNot Nothing Then
                    If oArticoloParent.TipoCausaleEnt.Carico IsNot Nothing Then
                        If oArticoloParent.TipoCausaleEnt.Carico.Tipo = "C" Then
                            If oArticoloParent.QtaConfezione > 0 Then
                                oFrmEditArticolo.CostoLordoProposto = oListinoParent.Lordo / oArticoloParent.QtaConfezione
                            End If
                        End If
                    End If
                End If
            End If
        End If

        oFrmEditArticolo.TopMost = True

        ' The id is read only when the dialog returns OK and exposes an article. Cancel leaves it
        ' at 0, so the search form is not notified.
        If oFrmEditArticolo.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If oFrmEditArticolo.Articolo IsNot Nothing Then
                nIdNewArticolo = oFrmEditArticolo.Articolo.IdArticolo
            End If
        End If

        oFrmEditArticolo.Close()
        oFrmEditArticolo.Dispose()

        If nIdNewArticolo > 0 Then
            oFrmRicercaArticolo.IdArticoloEdited = nIdNewArticolo
        End If

    End Sub

#End Region

#Region "SetDatagridRow"

    ''' <summary>
    ''' Code and description cells are blanked first, so supplier codes from a previous article do
    ''' not survive when no matching supplier entry exists below.
    ''' </summary>
    Private Sub SetRow_ARTICOLO(ByVal oRow As DataGridViewRow, ByVal Articolo As clsArticolo)

        oRow.Cells.Item(GetColIndex("CODICE")).Value = ""
        oRow.Cells.Item(GetColIndex("BAR_CODE")).Value = ""
        oRow.Cells.Item(GetColIndex("CODICE_FORNITORE")).Value = ""
        oRow.Cells.Item(GetColIndex("BAR_CODE_FORNITORE")).Value = ""
        oRow.Cells.Item(GetColIndex("CODICE_CATALOGO")).Value = ""
        oRow.Cells.Item(GetColIndex("DESCRIZIONE")).Value = ""
        oRow.Cells.Item(GetColIndex("IDDISTINTA_NEW")).Value = 0

        ' The price list is kept only when the row already holds an article with the same
        ' IdArticolo. An empty row or a different article clears it.
        If oRow.Cells("ARTICOLO").Value IsNot Nothing Then
            If CType(oRow.Cells("ARTICOLO").Value, clsArticolo).IdArticolo <> Articolo.IdArticolo Then
                oRow.Cells("LISTINO").Value = Nothing
            End If
        Else
            oRow.Cells("LISTINO").Value = Nothing
        End If

        oRow.Cells("ARTICOLO").Value = Articolo

        oRow.Cells("SCALA_UDM").Value = Articolo.ScalaUdm
        oRow.Cells("SIGLA_UDM").Value = Articolo.ScalaUdm.Sigla

        oRow.Cells("CODICE").Value = Articolo.Codice

        oRow.Cells("BAR_CODE").Value = Articolo.BarCode

        ' The description combines the article name and, on a new line, the text of all its
        ' properties.
        oRow.Cells("DESCRIZIONE").Value = Articolo.Nome & vbNewLine & Articolo.GetDescAllProprietaArticoli


        Try
            'aggiunto per impostare il numero di decimali
            oRow.Cells("QTA").Style = New DataGridViewCellStyle(oRow.DataGridView.Columns("QTA").CellTemplate.Style)
            ' A fresh style is copied from the column template so only this cell's format changes.
            ' For example, Decimali 3 gives "#,##0.000" and Decimali 0 gives "#,##0".
            oRow.Cells("QTA").Style.Format = "#,##0" & IIf(Articolo.Decimali > 0, "." & "0".PadRight(Articolo.Decimali, "0"), "")
        Catch ex As Exception
        End Try

        ' The package column is shaded only when the row belongs to dgvDoc and dgvDoc is the grid
        ' being edited. Black means the article has packages; dark gray means it has none.
        If oCurrentGridEdit IsNot Nothing AndAlso oCurrentGridEdit.Equals(dgvDoc) AndAlso oRow.DataGridView IsNot Nothing AndAlso oCurrentGridEdit.Equals(oRow.DataGridView) Then
            'dobbiamo differenziare la colonna num confezioni
            If Articolo.QtaConfezione > 0 Then
                oRow.Cells("NUM_CONFEZIONI").Style.ForeColor = Color.Black
            Else
                oRow.Cells("NUM_CONFEZIONI").Style.ForeColor = Color.DarkGray
            End If
        End If

        Dim oAnagrafica As clsAnagrafica = Nothing

        ' Supplier codes are looked up only for a supplier with a positive IdAnagrafica.
        If AnagraficaArticoli IsNot Nothing AndAlso AnagraficaArticoli.IdAnagrafica > 0 Then : oAnagrafica = AnagraficaArticoli : End If

        If oAnagrafica IsNot Nothing AndAlso Articolo.ListaDecodeArticolo IsNot Nothing AndAlso Articolo.ListaDecodeArticolo.Count > 0 Then
            ' The first entry whose IdAnagrafica matches the supplier fills the supplier barcode,
            ' supplier code and catalog code. Later matches are ignored.
            For Each oDecode As DictionaryEntry In Articolo.ListaDecodeArticolo
                Dim oDecodeArticolo As clsDecodeArticolo = oDecode.Value
                If oDecodeArticolo.IdAnagrafica = AnagraficaArticoli.IdAnagrafica Then
                    oRow.Cells("BAR_CODE_FORNITORE").Value = oDecodeArticolo.BarCode
                    oRow.Cells("CODICE_FORNITORE").Value = oDecodeArticolo.CodExtern
                    oRow.Cells("CODICE_CATALOGO").Value = oDecodeArticolo.CodCatalogo
                    Exit For
                End If
            Next
        End If

    End Sub

#End Region

#End Region

#End Region

End Class
