' Builds and manages the rows of the stock-document grid dgvROWS, and handles the form's buttons
' and panel toggles. GetNewRow turns either a recordset row or explicit objects into a
' DataGridViewRow with one text cell per grid column. The IDVEND cell doubles as a row-kind
' marker: -1 is the trailing "new row" entry, -2 is a category header, and values of zero or more
' are article rows. Clicks on the grid use that marker to choose between adding a row, folding a
' category's articles, or opening the row editor. btnOK chains several checks (document number,
' inventory lock date, date confirmation) before calling Save.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Partial Public Class frmDocMagazzino
    Inherits frmBase

#Region " Table Providers"
#End Region

#Region " Table Providers"
    ''' <summary>
    ''' Reads idvend, idarticolo, qta, idprezzo, idudm and scala_udm from the current recordset
    ''' position and passes them on to the object-based overload. The price list and unit scale are
    ''' always built here, so that overload's fallbacks to the article's own values are not used on
    ''' this path.
    ''' </summary>
    Private Overloads Function GetNewRow(ByVal oRS As IRecordSet)
        ' ottengo tutti i dati relativi all'articolo specifico che sono su una determinata riga del recordset
        Dim nIDVEND As Long = oRS.Fields("idvend").Value
        ' The article is loaded through the shared Connection, and its category is taken from the
        ' article rather than from the recordset.
        Dim oArticolo As clsArticolo = New clsArticolo(oRS.Fields("idarticolo").Value, Connection)
        Dim oCategoria As clsCategoriaArticolo = oArticolo.Categoria
        Dim nQta As Decimal = oRS.Fields("qta").Value
        Dim oListino As clsListino = New clsListino(CLng(oRS.Fields("idprezzo").Value), Connection)
        Dim oScalaUdm As clsScalaUDM = New clsScalaUDM(CLng(oRS.Fields("idudm").Value), CLng(oRS.Fields("scala_udm").Value), Connection)

        ' The result is whatever the other overload returns, which can be Nothing when neither of
        ' its branches applies.
        Return GetNewRow(nIDVEND, oArticolo, oCategoria, nQta, oListino, oScalaUdm)
    End Function


    ' FUNZIONI UTILIZZATE PER LA CREAZIONE DI UNA RIGA
    Private Overloads Function GetNewRow(ByVal IdVend As Long, ByVal Articolo As clsArticolo, ByVal Categoria As clsCategoriaArticolo, ByVal nQta As Decimal, ByVal oListino As clsListino, ByVal oScalaUdm As clsScalaUDM)
        ' Missing price list or unit scale are filled from the article before the branch test
        ' below, so an article with its own defaults takes the first branch.
        If Not Articolo Is Nothing Then
            If oListino Is Nothing Then
                oListino = GetListinoRigaArticolo(Articolo)
            End If
            If oScalaUdm Is Nothing Then
                oScalaUdm = Articolo.ScalaUdm
            End If
        End If

        ' First branch: marker rows (IdVend < 0), rows without an article, or articles with both a
        ' price list and a unit scale. Second branch: pre-packaged articles in document type 30.
        ' When neither applies, the function ends without a Return and so yields Nothing. Callers
        ' must check for that.
        If IdVend < 0 OrElse Articolo Is Nothing OrElse (Not oListino Is Nothing AndAlso Not oScalaUdm Is Nothing) Then ' non sono di preconfezionato
            Dim oNewRow As New DataGridViewRow
            Dim oTextCell As DataGridViewTextBoxCell
            For Each oColumn As DataGridViewColumn In dgvROWS.Columns
                oTextCell = New DataGridViewTextBoxCell
                ' Each cell copies the column template's format, but only when it is not blank,
                ' and always copies the alignment. This keeps numbers and dates displayed as the
                ' column defines them.
                If Not oColumn.CellTemplate Is Nothing AndAlso Not oColumn.CellTemplate.Style Is Nothing Then
                    If oColumn.CellTemplate.Style.Format.Trim() <> "" Then
                        oTextCell.Style.Format = oColumn.CellTemplate.Style.Format
                    End If
                    oTextCell.Style.Alignment = oColumn.CellTemplate.Style.Alignment
                End If
                ' Columns whose names are not listed below get an empty cell. Even so, the cell
                ' count always equals the column count.
                Select Case oColumn.Name
                    Case "IDVEND"
                        oTextCell.Value = IdVend
                    Case "IDVEND_PREC"
                        oTextCell.Value = 0
                    Case "ARTICOLO"
                        ' Marker rows (-1 and -2) carry no article, unit scale or price list
                        ' objects.
                        If IdVend < 0 Then
                            oTextCell.Value = Nothing
                        Else
                            oTextCell.Value = Articolo
                        End If
                    Case "CATEGORIA"
                        ' Only the -1 row drops the category. The -2 header keeps it, because
                        ' ExpandCollapseArticoliCategoria reads this cell to find the article rows
                        ' it folds.
                        If IdVend = -1 Then
                            oTextCell.Value = Nothing
                        Else
                            oTextCell.Value = Categoria
                        End If
                    Case "SCALA_UDM"
                        If IdVend < 0 Then
                            oTextCell.Value = Nothing
                        Else
                            oTextCell.Value = oScalaUdm
                        End If
                    Case "LISTINO"
                        If IdVend < 0 Then
                            oTextCell.Value = Nothing
                        Else
                            oTextCell.Value = oListino
                        End If
                    Case "CARICO"
                        If IdVend < 0 Then
                            oTextCell.Value = Nothing
                        ElseIf Not Articolo Is Nothing AndAlso Not Articolo.TipoCausaleEnt Is Nothing AndAlso Not Articolo.TipoCausaleEnt.Carico Is Nothing Then
                            oTextCell.Value = Articolo.TipoCausaleEnt.Carico.Tipo
                        End If
                    Case "SCARICO"
                        If IdVend < 0 Then
                            oTextCell.Value = Nothing
                        ElseIf Not Articolo Is Nothing AndAlso Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Scarico Is Nothing Then
                            oTextCell.Value = Articolo.TipoCausaleUsc.Scarico.Tipo
                        End If
                    Case "ARTICOLO_DESCR"
                        If IdVend = -1 Then
                            ' The -1 marker row is the clickable "new row" entry. IsLastRow and
                            ' GetLastRowIfExist find it by this IDVEND value.
                            oTextCell.Value = "Nuova Riga"
                        ElseIf IdVend = -2 Then
                            If Not Categoria Is Nothing Then
                                oTextCell.Value = "- " & Categoria.Descr
                                oNewRow.DefaultCellStyle.BackColor = Color.Red
                            End If
                        Else
                            If Not Articolo Is Nothing Then
                                oTextCell.Value = Articolo.Descr
                            Else
                                ' An article row without an article, such as the blank row made by
                                ' NewRowToEdit, prompts the user to choose a product.
                                oTextCell.Value = "Selezionare un prodotto"
                            End If
                        End If
                    Case "SIGLA_UDM"
                        ' An empty string rather than Nothing, so the unit column shows blank for
                        ' marker rows and for rows without a unit scale.
                        If IdVend < 0 OrElse oScalaUdm Is Nothing Then
                            oTextCell.Value = ""
                        Else
                            oTextCell.Value = oScalaUdm.Sigla
                        End If
                    Case "QTA"
                        If IdVend < 0 Then
                            ' Inside this branch IdVend is always negative, so the IIf always
                            ' yields an empty string.
                            oTextCell.Value = IIf(IdVend < 0, "", 0)
                        Else
                            oTextCell.Value = nQta
                        End If
                    Case "PREZZO"
                        If IdVend < 0 OrElse oListino Is Nothing Then
                            ' A non-marker row without a price list shows 0 here, and in IMPORTO
                            ' below, instead of a blank.
                            oTextCell.Value = IIf(IdVend < 0, "", 0)
                        Else
                            oTextCell.Value = oListino.Lordo
                        End If
                    Case "IMPORTO"
                        If IdVend < 0 OrElse oListino Is Nothing Then
                            oTextCell.Value = IIf(IdVend < 0, "", 0)
                        Else
                            ' The amount is the gross unit price times the quantity. For example,
                            ' Lordo 2.50 with nQta 4 gives 10.
                            oTextCell.Value = oListino.Lordo * nQta
                        End If
                End Select
                oNewRow.Cells.Add(oTextCell)
            Next
            Return oNewRow
        ElseIf Not Articolo Is Nothing AndAlso Not oScalaUdm Is Nothing _
                        AndAlso Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Carico Is Nothing _
                        AndAlso Articolo.TipoCausaleUsc.Carico.Tipo = "N" _
                        AndAlso Not Articolo.TipoCausaleUsc.Scarico Is Nothing _
                        AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" _
                        AndAlso Documento.TipoDocumento.IdTipoDocumento = TIPI_DOCUMENTO._30_SCARICO_PRECONFEZIONATI_VENDITA Then ' sono di preconfezionato
            ' Reached only when the article has a unit scale, outbound causal Carico type "N" and
            ' Scarico type "C", and the document is type 30. The article, unit scale and Scarico
            ' values used below are therefore known to be present.
            Dim oNewRow As New DataGridViewRow
            Dim oTextCell As DataGridViewTextBoxCell
            For Each oColumn As DataGridViewColumn In dgvROWS.Columns
                oTextCell = New DataGridViewTextBoxCell
                If Not oColumn.CellTemplate Is Nothing AndAlso Not oColumn.CellTemplate.Style Is Nothing Then
                    If oColumn.CellTemplate.Style.Format.Trim() <> "" Then
                        oTextCell.Style.Format = oColumn.CellTemplate.Style.Format
                    End If
                    oTextCell.Style.Alignment = oColumn.CellTemplate.Style.Alignment
                End If
                Select Case oColumn.Name
                    Case "IDVEND"
                        oTextCell.Value = IdVend
                    Case "IDVEND_PREC"
                        oTextCell.Value = 0
                    Case "ARTICOLO"
                        oTextCell.Value = Articolo
                    Case "CATEGORIA"
                        oTextCell.Value = Categoria
                    Case "SCALA_UDM"
                        oTextCell.Value = oScalaUdm
                    Case "LISTINO"
                        ' Exit Select leaves the cell unassigned, but the cell is still added to
                        ' the row after the Select.
                        If oListino Is Nothing Then Exit Select ' lascio le celle vuote e non assegnate
                        oTextCell.Value = oListino
                    Case "CARICO"
                        ' The condition for this branch only checked the outbound causal, so the
                        ' inbound one is tested here before use.
                        If Not Articolo.TipoCausaleEnt Is Nothing AndAlso Not Articolo.TipoCausaleEnt.Carico Is Nothing Then
                            oTextCell.Value = Articolo.TipoCausaleEnt.Carico.Tipo
                        End If
                    Case "SCARICO"
                        oTextCell.Value = Articolo.TipoCausaleUsc.Scarico.Tipo
                    Case "ARTICOLO_DESCR"
                        oTextCell.Value = Articolo.Descr
                    Case "SIGLA_UDM"
                        oTextCell.Value = oScalaUdm.Sigla
                    Case "QTA"
                        oTextCell.Value = nQta
                    Case "PREZZO"
                        If oListino Is Nothing Then Exit Select ' lascio le celle vuote e non assegnate
                        oTextCell.Value = oListino.Lordo
                    Case "IMPORTO"
                        ' With no price list, the amount cell stays empty rather than showing 0.
                        If Not oListino Is Nothing Then
                            oTextCell.Value = oListino.Lordo * nQta
                        End If
                End Select
                oNewRow.Cells.Add(oTextCell)
            Next
            Return oNewRow
        End If

    End Function

#End Region

#Region " Form Methods"

    Private Sub ExpandAnagrafiche()
        ' Each panel toggles only between its designer MinimumSize and MaximumSize. The click
        ' handlers compare against MinimumSize to decide which one to apply.
        pnlAnagraficheMAIN.Size = pnlAnagraficheMAIN.MaximumSize
    End Sub
    Private Sub ReduceAnagrafiche()
        pnlAnagraficheMAIN.Size = pnlAnagraficheMAIN.MinimumSize
    End Sub

    Private Sub ExpandTotali()
        pnlBOTTOM.Size = pnlBOTTOM.MaximumSize
    End Sub
    Private Sub ReduceTotali()
        pnlBOTTOM.Size = pnlBOTTOM.MinimumSize
    End Sub
#End Region

#Region " Properties"

    ''' <summary>
    ''' Wraps the oDocumento field. Assigning a document initialises both party controls on the
    ''' current Connection first, then stores the value and runs InitDocumento. InitDocumento
    ''' therefore sees initialised controls and the new document.
    ''' </summary>
    Public Property Documento As clsDocumento
        Get
            Return oDocumento
        End Get
        Set(value As clsDocumento)
            usrMittente.InitSingleAnagrafica(Connection)
            usrDestinatario.InitSingleAnagrafica(Connection)

            oDocumento = value
            InitDocumento()
        End Set
    End Property

    ''' <summary>
    ''' Holds the save provider unchanged. The class does not read it anywhere except in this
    ''' property.
    ''' </summary>
    Public Property SaverProvider() As ISaverProvider
        Get
            Return oSaverProvider
        End Get
        Set(ByVal value As ISaverProvider)
            oSaverProvider = value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property has a side effect: it enables or disables btnDelRIGA to match whether
    ''' a row is selected. Each read also refreshes that button. It returns only the first selected
    ''' row.
    ''' </summary>
    Public ReadOnly Property SelectedRow() As DataGridViewRow
        Get
            If dgvROWS.SelectedRows.Count > 0 Then
                btnDelRIGA.Enabled = True
                Return dgvROWS.SelectedRows(0)
            Else
                btnDelRIGA.Enabled = False
                Return Nothing
            End If
        End Get
    End Property

#End Region

#Region " Buttons"

    Private Sub btnABORT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnABORT.Click
        ' Closing with Abort rather than Cancel lets the caller tell an explicit abort apart.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim nResult As Boolean = True

        ' Disabled first so a second OK event cannot start another save. Every path that does not
        ' close the form turns it back on below.
        btnOK.Enabled = False ' per ovviare al fatto che a volte mi sparafa di nuovo l'ok

        ' A blank document number is checked only when the field is editable, and the user may
        ' still confirm and go on.
        If txtNUM_DOC.Enabled Then
            nResult = txtNUM_DOC.Text.Trim() <> ""
            If Not nResult Then
                nResult = BoxMsgBox.Message("Numero documento non inserito. Proseguire comunque ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If

        If nResult Then
            ' controllo la data di lock in inventario
            Dim nMinDataFiscaleAvailable As DateTime = DateTime.MinValue
            Try
                ' The inventory lock date is read from the general properties table. A missing
                ' row, a NULL value or text that does not parse leaves MinValue, and the date
                ' check is then skipped.
                Dim sSQL As String = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK'"
                Dim oTmp_RS As IRecordSet = Connection.ExecuteQuery(sSQL)
                If Not oTmp_RS.EOF Then
                    If Not oTmp_RS.Fields("valore").IsNull Then
                        If Not Date.TryParse(oTmp_RS.Fields("valore").Value.ToString(), nMinDataFiscaleAvailable) Then
                            nMinDataFiscaleAvailable = DateTime.MinValue ' di default non la considero
                        End If
                    End If
                End If
                oTmp_RS.Close()
                ' For the listed vending-related document types, the document date must not be
                ' later than the lock date. For example, with lock 31/03 and a document dated
                ' 02/04, nResult becomes False and the message below is shown. Other types are not
                ' checked.
                If nMinDataFiscaleAvailable <> DateTime.MinValue AndAlso Not Documento Is Nothing AndAlso Not Documento.TipoDocumento Is Nothing Then
                    ' le casistiche
                    Select Case Documento.TipoDocumento.IdTipoDocumento
                        Case TIPI_DOCUMENTO._14_ENTRATA_SOSTENIMENTO_PER_USCITA_VENDITA, TIPI_DOCUMENTO._22_USCITA_SOSTENIMENTO_PER_ENTRATA_VENDITA
                            nResult = dtDATA_DOCUMENTO.Value.Date <= nMinDataFiscaleAvailable.Date
                        Case TIPI_DOCUMENTO._26_USCITA_REFRIGERIO_PER_ENTRATA_VENDITA
                            nResult = dtDATA_DOCUMENTO.Value.Date <= nMinDataFiscaleAvailable.Date
                        Case TIPI_DOCUMENTO._32_ENTRATA_REFRIGERIO_PER_USCITA_VENDITA
                            nResult = dtDATA_DOCUMENTO.Value.Date <= nMinDataFiscaleAvailable.Date
                        Case TIPI_DOCUMENTO._30_SCARICO_PRECONFEZIONATI_VENDITA
                            nResult = dtDATA_DOCUMENTO.Value.Date <= nMinDataFiscaleAvailable.Date
                        Case TIPI_DOCUMENTO._36_CARICO_PRECONFEZIONATI_VENDITA
                            nResult = dtDATA_DOCUMENTO.Value.Date <= nMinDataFiscaleAvailable.Date
                        Case TIPI_DOCUMENTO._40_ENTRATA_SCARTO_COTTO_PER_USCITA_VENDITA
                            nResult = dtDATA_DOCUMENTO.Value.Date <= nMinDataFiscaleAvailable.Date
                    End Select
                End If
                ' At this point nResult can only be False because of the lock-date check. An
                ' earlier refusal skips this whole block.
                If Not nResult Then
                    BoxMsgBox.Message("Attenzione !!!" & vbNewLine & _
                                      String.Format("La data di inventario" & vbNewLine & "{0}" & vbNewLine & " non è compatibile con la data del documento." & vbNewLine & "{1}", _
                                                    nMinDataFiscaleAvailable.Date.ToLongDateString(), _
                                                    dtDATA_DOCUMENTO.Value.Date.ToLongDateString() _
                                                    ), _
                                      MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            Catch ex As Exception
                ' Any failure in the query or the check is swallowed. nResult keeps its previous
                ' value, so the save continues as if no lock existed.
                nMinDataFiscaleAvailable = DateTime.MinValue ' di default non la considero
            End Try
        End If

        If nResult Then
            ' chiedieri di confermare l'ultima data
            nResult = BoxMsgBox.Message("Confermare il documento con data" & vbNewLine & _
                                        dtDATA_DOCUMENTO.Value.ToLongDateString & vbNewLine & _
                                        dtDATA_DOCUMENTO.Value.ToLongTimeString, MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If

        If nResult Then
            ' The dialog closes with OK only when Save reports success. Otherwise the form stays
            ' open with OK enabled again.
            If Save() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                btnOK.Enabled = True
            End If
        Else
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnAnagrafica_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAnagrafica.Click
        ' Any size other than exactly MinimumSize, even a size in between, counts as expanded and
        ' is reduced.
        If pnlAnagraficheMAIN.Size.Equals(pnlAnagraficheMAIN.MinimumSize) Then
            ExpandAnagrafiche()
        Else
            ReduceAnagrafiche()
        End If
    End Sub

    Private Sub btnTOTALI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnTOTALI.Click
        If pnlBOTTOM.Size.Equals(pnlBOTTOM.MinimumSize) Then
            ExpandTotali()
        Else
            ReduceTotali()
        End If
    End Sub

#End Region

#Region " Grid MenuEvents"

    ''' <summary>
    ''' Returns True only when the selected row's IDVEND equals -1. Any error in reading or
    ''' comparing the cell is swallowed and gives False.
    ''' </summary>
    Private Function IsLastRow()
        Dim nResult As Boolean = False
        If dgvROWS.SelectedRows.Count > 0 Then
            Try
                nResult = dgvROWS.SelectedRows(0).Cells("IDVEND").Value = -1 ' se sono IDVEND = -1 sono nell'ultima riga con il nuovo pulsante
            Catch ex As Exception

            End Try
        End If
        Return nResult
    End Function

    ''' <summary>
    ''' Same test as IsLastRow with the -2 category-header marker.
    ''' </summary>
    Private Function IsRowCategoria()
        Dim nResult As Boolean = False
        If dgvROWS.SelectedRows.Count > 0 Then
            Try
                nResult = dgvROWS.SelectedRows(0).Cells("IDVEND").Value = -2 ' se sono IDVEND = -2 sono nella riga cattegoria
            Catch ex As Exception

            End Try
        End If
        Return nResult
    End Function

    Private Sub dgvROWS_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvROWS.CellClick
        ' Any open editor is closed and the party panel is collapsed before the click is
        ' dispatched. This happens even when the click selects nothing.
        CloseEdit()
        ReduceAnagrafiche()
        ' The SelectedRow read here also refreshes btnDelRIGA.
        If Not SelectedRow Is Nothing Then
            If IsLastRow() Then ' sono nella riga speciale NEW e creo una riga normale
                ' un documento può aggiungere solo sostenimento in entrata/uscita con articoli
                If Documento.TipoDocumento.IdTipoDocumento = TIPI_DOCUMENTO._22_USCITA_SOSTENIMENTO_PER_ENTRATA_VENDITA OrElse _
                  Documento.TipoDocumento.IdTipoDocumento = TIPI_DOCUMENTO._38_ENTRATA_SOSTENIMENTO_MATERIA_PRIMA Then
                    ' The new-row entry adds a row only for document types 22 and 38. For any
                    ' other type, clicking it does nothing.
                    NewRowToEdit()
                End If
            ElseIf IsRowCategoria() Then
                ExpandCollapseArticoliCategoria()
            Else
                ' Ordinary article rows open in the row editor.
                OpenEdit(SelectedRow)
            End If
        End If
    End Sub

    Private Sub ExpandCollapseArticoliCategoria()
        If Not SelectedRow Is Nothing Then
            Dim oCat As clsCategoriaArticolo = Nothing
            Try ' prendo la cateogiria dell'articolo
                ' Casting errors, for example when the cell holds something other than a category,
                ' leave oCat as Nothing and the method then does nothing.
                oCat = SelectedRow.Cells("CATEGORIA").Value
            Catch ex As Exception

            End Try
            If Not oCat Is Nothing Then ' ho la categoria articolo
                Dim nCanToggleText As Boolean = True
                ' Scans every row, but only article rows (IDVEND 0 or greater) with a category.
                ' Marker rows, including this header, are never hidden.
                For Each oRow As DataGridViewRow In dgvROWS.Rows
                    If Not oRow.Cells("IDVEND").Value Is Nothing AndAlso _
                       CLng(oRow.Cells("IDVEND").Value) >= 0 AndAlso _
                       Not oRow.Cells("CATEGORIA").Value Is Nothing Then ' cerco le righe con articoli che hanno la categoria 
                        Try
                            ' Each matching row flips its own visibility, so rows already in
                            ' different states stay out of step after the toggle.
                            If CType(oRow.Cells("CATEGORIA").Value, clsCategoriaArticolo).IdCategoria = oCat.IdCategoria Then
                                oRow.Visible = Not oRow.Visible
                                ' The header text follows the first matching row only: "- " when
                                ' it became visible and "+ " when it became hidden. If no row
                                ' matches, the text is left unchanged.
                                If nCanToggleText Then
                                    nCanToggleText = False
                                    If oRow.Visible Then
                                        SelectedRow.Cells("ARTICOLO_DESCR").Value = "- " & oCat.Descr
                                    Else
                                        SelectedRow.Cells("ARTICOLO_DESCR").Value = "+ " & oCat.Descr
                                    End If
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        End If
    End Sub


    Private Sub dgvROWS_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles dgvROWS.Scroll
        ' Scrolling closes the row editor, as a cell click does before it dispatches.
        CloseEdit()
    End Sub

#End Region

#Region " Row Manipulation"
    ''' <summary>
    ''' Returns the first row whose IDVEND is -1, the "new row" marker, or Nothing. A cell that
    ''' cannot be compared stops the scan and also yields Nothing.
    ''' </summary>
    Private Function GetLastRowIfExist() As DataGridViewRow
        Dim oLastRow As DataGridViewRow = Nothing
        Try
            For Each oRow As DataGridViewRow In dgvROWS.Rows
                If oRow.Cells("IDVEND").Value = -1 Then
                    oLastRow = oRow
                    Exit For
                End If
            Next
        Catch ex As Exception
            oLastRow = Nothing
        End Try
        Return oLastRow
    End Function

    Private Sub NewRowToEdit()

        ' The grid is disabled while the row is built and the editor opens, so further clicks
        ' cannot insert more rows in the meantime.
        dgvROWS.Enabled = False ' serve per uscire altrimenti rischio di avare il multi inserimento...

        ' With IdVend 0 and no article, GetNewRow takes its first branch and returns a blank
        ' article row. It holds quantity 0, price 0, amount 0, an empty unit and the text
        ' "Selezionare un prodotto".
        Dim oNewRow As DataGridViewRow = DirectCast(GetNewRow(0, Nothing, Nothing, 0, Nothing, Nothing), DataGridViewRow)

        If Not oNewRow Is Nothing Then
            AddRow(oNewRow)
            ' The selection is cleared first so the new row ends up as the only selected row,
            ' which SelectedRow and OpenEdit then use.
            dgvROWS.ClearSelection()
            oNewRow.Selected = True
            OpenEdit(oNewRow)

            dgvROWS.Enabled = True
        End If

    End Sub
#End Region

End Class
