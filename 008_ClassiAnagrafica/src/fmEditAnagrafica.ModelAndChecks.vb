' Builds the property area of the edit form from the property model of the selected category, and
' fills the form's fields from external check and QR-code capture modules. SetModelloProprieta
' reads the category's model id, loads the model into Modello and lays it out in GridModello. The
' layout is either a two-row table or a field layout with merged cells. In the field layout it
' also fills ListaProprieta with one property object per model name, bound to nIdAnagrafica. The
' QR capture picks a capture module, asking the user when there are several, copies the returned
' data into the text boxes with numbers split out of the address as the civic number, and then
' calls CheckAnagrafica, which sends the fields to a check module and writes its answer back.
Imports System.Text.RegularExpressions
Imports ClassiArticolo
Imports Priradex.Data


Partial Public Class fmEditAnagrafica
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Rebuilds GridModello for the category in cmbCategoria; with no category selected it only
    ''' hides pnlProperties and turns GridModello.Config off, leaving the grid and ListaProprieta as
    ''' they were. The model lookup comes first, then the grid is cleared, then one of two layouts
    ''' is built, and pnlProperties is shown again at the end.
    ''' </summary>
    Private Sub SetModelloProprieta()
        pnlProperties.Visible = False
        GridModello.Config = False
        If cmbCategoria.SelectedItem IsNot Nothing Then
            ' ListaProprieta is replaced before the model loads, so a failed load or a table
            ' layout leaves it empty; only the field layout adds to it.
            ListaProprieta = New List(Of ClassiArticoli.clsProprietaBase)
            Try
                Dim CurrentItemComboStandard As ClassiInterfaccia.clsItemComboStandard = DirectCast(cmbCategoria.SelectedItem, ClassiInterfaccia.clsItemComboStandard)
                Dim oRecordSet As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(
                    "SELECT IDMODELLO FROM CATEGORIA_ANAGRAFICA WHERE IDCATEGORIA = :pIDCATEGORIA",
                    New Priradex.Data.clsParameters(":pIDCATEGORIA", CurrentItemComboStandard.Id))
                ' A category with no row or a null IDMODELLO gives 0, which still builds a model;
                ' the check below then forces the field layout for it.
                Dim IDModello As Object = IIf(Not oRecordSet.EOF AndAlso Not oRecordSet.Fields("IDMODELLO").IsNull, oRecordSet.Fields("IDMODELLO").Value, 0)
                oRecordSet.Close()

                ' Any failure in the lookup or model load clears Modello, so the layout code below
                ' draws no properties.
                Modello = New ClassiArticoli.clsModelloProprieta("ANAGRAFICA", CLng(IDModello), oConnection)
            Catch ex As Exception
                Modello = Nothing
            End Try

            Try
                ' Cells and scroll offset from the previous category are removed before either
                ' layout adds its own cells.
                GridModello.Controls.Clear()
                GridModello.ResetScrollPosition()
                GridModello.AddMarginCells = False
                If Modello IsNot Nothing Then
                    If Modello.IdModello = 0 Then
                        Modello.TipoLayoutModello = ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Campi
                    End If

                    ' Table layout: each property name gets a column, with a name-only editor in
                    ' row 1 and a value-only editor in row 2 sharing one property object; three
                    ' names fill columns 1 to 3 over two rows. These property objects carry id 0
                    ' and no connection and are not added to ListaProprieta.
                    If Modello.TipoLayoutModello = ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Tabella Then
                        Dim ColIdx As Object = 0
                        For Each nome As ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                            ColIdx += 1

                            Dim Prop As ClassiArticoli.clsProprietaBase = Nothing
                            Prop = New ClassiArticoli.clsProprietaBase("PROPRIETA_ANAGRAFICA", "", 0, nome)

                            Dim EditValoreProprieta As New ClassiArticolo.usrEditValoreProprieta
                            EditValoreProprieta.Proprieta = Prop
                            EditValoreProprieta.DescVisible = True
                            EditValoreProprieta.ControlEditVisible = False
                            EditValoreProprieta.Font = New Font("Tahoma", 8, FontStyle.Bold)

                            Dim cell As New ClassiInterfaccia.clsCell
                            cell.CellValue = EditValoreProprieta
                            cell.MinRow = 1
                            cell.MaxRow = 1
                            cell.MinCol = ColIdx
                            cell.MaxCol = ColIdx
                            GridModello.Controls.Add(cell)

                            EditValoreProprieta = New ClassiArticolo.usrEditValoreProprieta
                            EditValoreProprieta.Proprieta = Prop
                            EditValoreProprieta.DescVisible = False
                            EditValoreProprieta.ControlEditVisible = True
                            EditValoreProprieta.Font = New Font("Tahoma", 8, FontStyle.Bold)


                            cell = New ClassiInterfaccia.clsCell
                            cell.CellValue = EditValoreProprieta
                            cell.MinRow = 2
                            cell.MaxRow = 2
                            cell.MinCol = ColIdx
                            cell.MaxCol = ColIdx
                            GridModello.Controls.Add(cell)

                        Next

                        ' Exit Try skips the field layout and goes straight to showing
                        ' pnlProperties.
                        Exit Try
                    End If

                    If Modello IsNot Nothing AndAlso Modello.TipoLayoutModello = ClassiArticoli.clsModelloProprieta.DefTipoLayoutModello.Campi Then
                        Dim MaxRows As Long = 0
                        Dim MaxCols As Long = 0

                        ' The grid size is the largest Row and Col found in the layout, spans
                        ' included, with cells counted from 1.
                        For Each TabProp As ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                            If TabProp.Row > MaxRows Then
                                MaxRows = TabProp.Row
                            End If
                            If TabProp.Col > MaxCols Then
                                MaxCols = TabProp.Col
                            End If
                        Next

                        ' For a cell at Row 2, Col 1 with RowSpan 1 and ColSpan 1, this pass
                        ' raises MaxRows to 3 and MaxCols to 2, so the cells a span reaches into
                        ' are created below.
                        For Each ModProp As ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                            If ModProp.Row + ModProp.RowSpan > MaxRows Then
                                MaxRows = ModProp.Row + ModProp.RowSpan
                            End If
                            If ModProp.Col + ModProp.ColSpan > MaxCols Then
                                MaxCols = ModProp.Col + ModProp.ColSpan
                            End If
                        Next

                        GridModello.AddMarginCells = False
                        ' Every position from 1 to MaxRows by 1 to MaxCols first gets its own
                        ' one-by-one cell; the merging below finds neighbours through GetCell, so
                        ' they must exist first.
                        For R As Long = 1 To MaxRows
                            For C As Long = 1 To MaxCols
                                Dim cell As New ClassiInterfaccia.clsCell
                                cell.MinRow = R
                                cell.MaxRow = R
                                cell.MinCol = C
                                cell.MaxCol = C
                                GridModello.Controls.Add(cell)
                            Next
                        Next

                        ' Spans are merged one step at a time: each pass selects the cell starting
                        ' at Row, Col, selects the next neighbour below while row steps remain, or
                        ' else to the right, and calls UnionSelected. With the Row 2, Col 1
                        ' example, pass one joins (2,1) with (3,1) and pass two joins that cell
                        ' with (2,2).
                        For Each TabProp As ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                            Dim R As Long = TabProp.Row
                            Dim C As Long = TabProp.Col
                            Dim RNext As Long = TabProp.Row + 1
                            Dim CNext As Long = TabProp.Col + 1

                            Dim RowOver As Long = TabProp.RowSpan
                            Dim ColOver As Long = TabProp.ColSpan
                            ' The starting cell is looked up again on every pass by MinRow and
                            ' MinCol, so the loop relies on the merged cell still starting at Row,
                            ' Col. A missing neighbour still uses up one step, leaving that span
                            ' shorter.
                            While RowOver > 0 OrElse ColOver > 0
                                For Each Control As ClassiInterfaccia.clsCell In GridModello.Controls
                                    If Control.MinRow = R AndAlso Control.MinCol = C Then
                                        GridModello.ClearSelection()
                                        Control.IsSelected = True
                                        Dim ControlNext As ClassiInterfaccia.clsCell = Nothing
                                        If RowOver > 0 Then
                                            ControlNext = GridModello.GetCell(RNext, C)
                                            If ControlNext IsNot Nothing Then
                                                RNext += 1
                                                ControlNext.IsSelected = True
                                                GridModello.UnionSelected()
                                            End If
                                            RowOver -= 1
                                        ElseIf ColOver > 0 Then
                                            ControlNext = GridModello.GetCell(R, CNext)
                                            If ControlNext IsNot Nothing Then
                                                CNext += 1
                                                ControlNext.IsSelected = True
                                                GridModello.UnionSelected()
                                            End If
                                            ColOver -= 1
                                        End If
                                        Exit For
                                    End If
                                Next
                            End While
                            If RowOver > 1 Then
                            End If
                        Next

                        ' Field layout: each model name becomes a property object bound to
                        ' nIdAnagrafica through the connection and is added to ListaProprieta,
                        ' whether or not the layout places it on the grid.
                        For Each prop As ClassiArticoli.clsNomeProprietaBase In Modello.NomiProprieta
                            Dim Proprieta As ClassiArticoli.clsProprietaBase = Nothing
                            Proprieta = New ClassiArticoli.clsProprietaBase("PROPRIETA_ANAGRAFICA", "IDANAGRAFICA", nIdAnagrafica, prop, oConnection)
                            ListaProprieta.Add(Proprieta)
                            If prop.FlagRiproponi Then
                            End If

                            Dim EditValoreProprieta As New ClassiArticolo.usrEditValoreProprieta

                            EditValoreProprieta.Font = New Font("Tahoma", 8, FontStyle.Bold)
                            EditValoreProprieta.Proprieta = Nothing
                            If EditValoreProprieta.Proprieta Is Nothing Then
                                EditValoreProprieta.Proprieta = Proprieta
                            End If

                            EditValoreProprieta.DescVisible = True
                            EditValoreProprieta.ControlEditVisible = True
                            ' The editor goes into the cell starting at the Row and Col of the
                            ' first layout entry with the same property id, taking that entry's
                            ' FlowDirection; a name with no entry gets no cell, and a layout cell
                            ' with no name stays empty.
                            For Each TabProp As ClassiArticoli.clsCellProprieta In Modello.TabsProprieta
                                If TabProp.IdProprieta = Proprieta.NomeProprieta.IdProprieta Then
                                    For Each cellControl As ClassiInterfaccia.clsCell In GridModello.Controls
                                        If cellControl.MinRow = TabProp.Row AndAlso cellControl.MinCol = TabProp.Col Then
                                            EditValoreProprieta.FlowDirection = TabProp.FlowDirection
                                            cellControl.CellValue = EditValoreProprieta
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next
                        Next

                        ' Aligns descriptions per column: it finds the widest visible description
                        ' label among left-to-right editors whose cell starts in the column, then
                        ' resizes each such editor to that width so their value controls line up.
                        ' Labels 60 and 90 wide both end up at 90. Empty cells are skipped and a
                        ' cell that throws is ignored.
                        For ColIdx As Integer = GridModello.MinCol To GridModello.MaxCol
                            Dim wAreaDesc As Integer = 0
                            For Each cellCtrl As ClassiInterfaccia.clsCell In GridModello.Controls
                                If cellCtrl.MinCol = ColIdx Then
                                    Try
                                        If cellCtrl.CellValue IsNot Nothing Then
                                            Dim EditValoreProprieta As ClassiArticolo.usrEditValoreProprieta = DirectCast(cellCtrl.CellValue, ClassiArticolo.usrEditValoreProprieta)
                                            If EditValoreProprieta.FlowDirection = FlowDirection.LeftToRight Then
                                                If EditValoreProprieta.DescVisible AndAlso EditValoreProprieta.lblDescrizione.Width > wAreaDesc Then
                                                    wAreaDesc = EditValoreProprieta.lblDescrizione.Width
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            Next

                            ' A column where no editor qualifies keeps wAreaDesc at 0 and is left
                            ' untouched.
                            If wAreaDesc > 0 Then
                                For Each cellCtrl As ClassiInterfaccia.clsCell In GridModello.Controls
                                    If cellCtrl.MinCol = ColIdx Then
                                        Try
                                            If cellCtrl.CellValue IsNot Nothing Then
                                                Dim EditValoreProprieta As ClassiArticolo.usrEditValoreProprieta = DirectCast(cellCtrl.CellValue, ClassiArticolo.usrEditValoreProprieta)
                                                If EditValoreProprieta.FlowDirection = FlowDirection.LeftToRight Then
                                                    If EditValoreProprieta.DescVisible Then
                                                        EditValoreProprieta.AdjustSize(True, wAreaDesc)
                                                    End If
                                                End If
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Next
                            End If
                        Next
                        Exit Try

                    End If
                End If

            Catch ex As Exception

            End Try

            Dim count As Integer = pnlProperties.Controls.Count
            ' Any layout error is swallowed by the catch above, so the panel is shown again even
            ' with a partly built grid.
            pnlProperties.Visible = True
        End If

    End Sub


    Private Sub chkFiliale_SizeChanged(sender As Object, e As EventArgs) Handles chkFiliale.SizeChanged
    End Sub

    Private Sub btnCheckAnagrafica_Click(sender As Object, e As EventArgs) Handles btnCheckAnagrafica.Click
        CheckAnagrafica()
    End Sub

    ''' <summary>
    ''' Sends the fields to the first module that offers Check; its answer fills the form through
    ''' AssignCheckAnagrafica, an error it hands back is shown.
    ''' </summary>
    Private Sub CheckAnagrafica()
        ' Exceptions from the module lookup or from the check itself are swallowed without a
        ' message.
        Try
            Dim oModuli As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(oConnection, defCheckAnagraficaActions.Check)
            ' With no Check module nothing happens and no message appears.
            If oModuli.Count = 0 Then Exit Sub
            ' The module used is the one at index 0 of the SortedList, the first in key order.
            Dim oChecker As ICheckDatiAnagrafici = DirectCast(oModuli.GetByIndex(0), ICheckDatiAnagrafici)
            ' The form's text boxes are sent as they currently read; the last two values are sent
            ' empty.
            Dim oInfo As New clsCheckAnagrafica(nIdAnagrafica, txtNazione.Text, txtNome.Text, txtCognome.Text, txtCFazienda.Text, txtRagSoc.Text, txtPIazienda.Text, txtIndirizzo.Text, txtCivico.Text, txtLocalita.Text, txtCap.Text, txtProvincia.Text, "", "")
            Dim oError As Exception = Nothing
            Dim oResult As clsCheckAnagrafica = oChecker.Check(oConnection, oInfo, oError)
            ' An error reported through oError is shown and any result is then ignored; with
            ' neither an error nor a result the form is left unchanged.
            If oError IsNot Nothing Then
                ClassiInterfaccia.BoxMsgBox.MessageExclamation(oError.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
            ElseIf oResult IsNot Nothing Then
                AssignCheckAnagrafica(oResult)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Chooses a QR-code capture module, runs it, copies the returned data into the form fields and
    ''' then sends them through CheckAnagrafica.
    ''' </summary>
    Private Sub btnCaptureQRCode_Click(sender As Object, e As EventArgs) Handles btnCaptureQRCode.Click
        Try

            Dim dictNext As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("")
            If dictNext.Count > 0 Then
                Dim capture As ICaptureQrCodeAnagrafica = Nothing
                Dim CodeCapture As String = ""
                Dim lst As New Collection
                For Each RowDef As DictionaryEntry In dictNext
                    capture = DirectCast(RowDef.Value, ICaptureQrCodeAnagrafica)
                    ' With exactly one module its code is taken directly and no menu appears; with
                    ' several, each becomes a menu entry showing Descrizione and returning Codice,
                    ' with its image shrunk to a 32 by 32 PNG icon when it has one.
                    If dictNext.Count = 1 Then
                        CodeCapture = capture.Codice
                    Else
                        Dim ImageReturn As Image = Nothing
                        If capture.Image IsNot Nothing Then
                            ImageReturn = clsFunzioniCheckAnagraficaCollector.GetStreamImageResize(capture.Image, New Size(32, 32), Imaging.ImageFormat.Png)
                        End If
                        lst.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(capture.Descrizione, capture.Codice, ImageReturn))
                    End If
                Next

                If String.IsNullOrEmpty(CodeCapture) AndAlso lst.Count > 0 Then
                    ' The "Abbandona" entry returning "#_ABORT_#" is appended last so the user can
                    ' cancel.
                    lst.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "#_ABORT_#"))
                    Dim fm As ClassiInterfaccia.frmBoxMenu = New ClassiInterfaccia.frmBoxMenu
                    CodeCapture = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Selezionare il metodo di cattura", "", lst, True,
                                                                                    New Font("Tahoma", 12, FontStyle.Bold))
                End If
                If Not String.IsNullOrEmpty(CodeCapture) Then
                    ' The module is looked up again by the chosen code; SortedList's indexer gives
                    ' Nothing for a key it lacks, so a code with no matching module leaves capture
                    ' as Nothing and the capture is skipped.
                    dictNext = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode(CodeCapture)
                    capture = DirectCast(dictNext(CodeCapture), ICaptureQrCodeAnagrafica)
                End If

                If capture IsNot Nothing Then
                    ' Init comes before the capture, and Close sits in Finally so the module is
                    ' closed even if the capture throws; that exception then reaches the message
                    ' in the outer catch.
                    capture.Init(oConnection)

                    Dim QrCodeReturn As clsQrCodeAnagrafica = Nothing
                    Try
                        QrCodeReturn = capture.CaptureQrCodeAnagrafica
                    Finally
                        capture.Close(oConnection)
                    End Try
                    If QrCodeReturn IsNot Nothing Then
                        txtRagSoc.Text = QrCodeReturn.anag.denom
                        txtPIazienda.Text = QrCodeReturn.anag.piva
                        ' Numbers found in the fiscal address are removed from the street text and
                        ' joined with spaces as the civic number: "Via Roma 12/A" gives address
                        ' "Via Roma" and civic "12/A". Replace removes every occurrence of each
                        ' match, so the same digits inside the street name are removed as well.
                        Dim ValueIdentifiedList As List(Of String) = ExtractNumericValues(QrCodeReturn.anag.domFisc.ind)
                        If ValueIdentifiedList.Count > 0 Then
                            Dim ValueIdentifiedCollapse As String = ""
                            Dim IndNext As String = QrCodeReturn.anag.domFisc.ind
                            For Each value As String In ValueIdentifiedList 'Try to get the civic number
                                IndNext = IndNext.Replace(value, "")
                                ValueIdentifiedCollapse &= IIf(String.IsNullOrEmpty(ValueIdentifiedCollapse), "", " ") & value
                            Next
                            ' A single Replace pass shrinks the double spaces left by the removals
                            ' before trimming.
                            IndNext = IndNext.Replace("  ", " ").Trim()
                            ValueIdentifiedCollapse = ValueIdentifiedCollapse.Trim()
                            txtIndirizzo.Text = IndNext
                            txtCivico.Text = ValueIdentifiedCollapse
                        Else
                            ' With no numbers found the whole address goes to txtIndirizzo, and
                            ' txtCivico keeps its previous text.
                            txtIndirizzo.Text = QrCodeReturn.anag.domFisc.ind
                        End If
                        txtLocalita.Text = QrCodeReturn.anag.domFisc.com
                        txtCap.Text = QrCodeReturn.anag.domFisc.cap
                        txtNazione.Text = QrCodeReturn.anag.domFisc.naz
                        txtProvincia.Text = QrCodeReturn.anag.domFisc.prov
                        ' The captured data then goes through the check module, whose answer may
                        ' overwrite these fields.
                        CheckAnagrafica()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure ends the capture with a message. Fields already filled before the failure keep
            ' their new values.
            ex.ToString()
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ''' <summary>
    ''' Returns each regex match in Text, trimmed, in order of appearance; any error, including a
    ''' Nothing Text, which Regex.Matches rejects, gives an empty list.
    ''' </summary>
    Public Function ExtractNumericValues(Text As String) As List(Of String)
        Dim ReturnValue As New List(Of String)
        Try
            ' This matches digits, then optionally one of "{", ".", ",", "}", then optionally one
            ' digit and one "/", and then optionally one character that is not the letter "w". For
            ' example, in "Via Roma 12/A" it matches "12/A".
            Dim oRegEx As New Regex("[\d]+[{\.,\,}]?[\d]?[/]?[^w]?")
            Dim oMatches As MatchCollection = oRegEx.Matches(Text)
            Dim rowValue As String = String.Empty
            For Each oMatch As Match In oMatches
                ' Trim drops a space that the final optional character can take: in "Via Roma 12
                ' bis" the match is "12 " and "12" is stored.
                rowValue = oMatch.Value.ToString().Trim()
                ReturnValue.Add(rowValue)
            Next
        Catch ex As Exception
            ReturnValue = New List(Of String)
        End Try
        Return ReturnValue
    End Function

End Class
