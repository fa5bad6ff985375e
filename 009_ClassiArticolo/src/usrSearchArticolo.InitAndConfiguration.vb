' Builds, reconciles and saves the column layout of an article-search grid, and sets up its
' customer filter and column-visibility menus. Init sets the connection and then calls
' CheckCreateChangeConfigurazione, which reads the stored layout rows and matches them against the
' real columns of the search view: columns the view has gained are added and columns it has lost
' are deleted. Only when no column was added does Init then call LoadConfigurazione to rebuild the
' list with the stored positions. oListaColonne, a SortedList keyed by column index, is the shared
' state that GetColonneQueryRicerca reads. SaveConfigurazione replaces the stored rows with the
' grid's current columns. ConfigurazioneDiStampa picks either the print layout table or the search
' layout table in every query.
Imports Priradex.Data
Imports Newtonsoft.Json
Imports ClassiArticolo.ClassiArticoli
Imports System.Windows.Forms
Imports ClassiInterfaccia

Partial Public Class usrSearchArticolo
    Inherits System.Windows.Forms.UserControl

    'configurazione di stampa mantiene gli stessi campi ma rimane separata dalle colonne di ricerca

#Region " Init "

    ''' <summary>
    ''' The order of steps matters. Connection must be set before the layout check and before
    ''' IdAnagraficaFilter is assigned, because both query the database. If the check added columns,
    ''' the stored layout is not reloaded, so the reconciled list is used and lConfigurazioneChanged
    ''' stays True until SaveConfigurazione clears it.
    ''' </summary>
    Public Sub Init(oConnection As Priradex.Data.IConnection, lCanEdit As Boolean, IdAnagraficaFilter As Long, lCanOpenListaArticoli As Boolean)
        CloseEdit()
        FiledFilterValue = Nothing
        Connection = oConnection

        ' Returns True only when the view has columns that the stored layout lacks.
        lConfigurazioneChanged = CheckCreateChangeConfigurazione()
        If Not lConfigurazioneChanged Then
            LoadConfigurazione()
        End If
        lFirstLoad = True
        CanEdit = lCanEdit
        btnListaArticoli.Enabled = lCanOpenListaArticoli
        btnListaArticoli.Visible = lCanOpenListaArticoli
        chkAnagrafica.Enabled = False
        ' Goes through the property setter, which runs InitCheckDescription and may show or hide
        ' both filter checkboxes.
        Me.IdAnagraficaFilter = IdAnagraficaFilter
        If Me.IdAnagraficaFilter > 0 Then
            chkAnagrafica.Checked = True
        Else
            chkAnagrafica.Checked = False
        End If
        ' The checkbox is disabled at the start of Init and is enabled again here only when
        ' CanDisableIdAnagraficaFilter allows it.
        chkAnagrafica.Enabled = lCanDisableIdAnagraficaFilter

        ' When barcode focus was requested, no articles are loaded. The barcode box is cleared and
        ' focused instead, and the flag is reset at the end, so the request affects only one Init
        ' call.
        If Not lBarCodeFocus Then
            ' lFirstLoadEmpty is set only when contextual search is disabled, and it is set before
            ' LoadArticoli runs so that method can read it.
            If Not ContestualeAbilitata Then lFirstLoadEmpty = True
            LoadArticoli()
        End If

        dgvRow.ClearSelection()

        If lBarCodeFocus Then
            usrTxtSearchBarCode.SearchValue = ""
            usrTxtSearchBarCode.Focus()
        End If
        lBarCodeFocus = False
    End Sub

    ''' <summary>
    ''' Setting this property has a side effect: the setter refreshes the customer checkbox text and
    ''' the habitual-supplier checkbox from the database.
    ''' </summary>
    Public Property IdAnagraficaFilter As Long
        Get
            Return nIdAnagraficaFilter
        End Get
        Set(value As Long)
            nIdAnagraficaFilter = value
            Call InitCheckDescription()
        End Set
    End Property

    ''' <summary>
    ''' Unlike IdAnagraficaFilter, this setter only stores the value and does not change any
    ''' control.
    ''' </summary>
    Public Property IdCatGiacenzaFilter
        Get
            Return nIdCatGiacenzaFilter
        End Get
        Set(value)
            nIdCatGiacenzaFilter = value
        End Set
    End Property

    ''' <summary>
    ''' First resets both checkboxes to hidden, with chkArticoliAbituali also disabled and
    ''' unchecked. They are shown again only when the filter id is greater than 0 and ANAGRAFICA
    ''' returns a row. If there is no row or the query throws, both stay hidden and the error is
    ''' swallowed.
    ''' </summary>
    Private Sub InitCheckDescription()
        'modifichiamo il testo della checkbox
        chkAnagrafica.Text = "Solo articoli di..."
        chkAnagrafica.Visible = False
        chkArticoliAbituali.Enabled = False
        chkArticoliAbituali.Checked = False
        chkArticoliAbituali.Visible = False
        If nIdAnagraficaFilter > 0 Then
            Dim sDescrCliente As String = ""
            Dim sDescrClienteFascia As String = ""
            If nIdAnagraficaFilter > 0 Then
                Try
                    ' The customer id is passed as a bound parameter rather than placed in the SQL
                    ' text.
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT DESCR FROM ANAGRAFICA WHERE IDANAGRAFICA = :pIDANAGRAFICA", New clsParameters(":pIDANAGRAFICA", nIdAnagraficaFilter))
                    If Not oRs.EOF Then
                        sDescrCliente = oRs.Fields("descr").Value.ToString

                        'aggiungo dopo la descrizione del cliente in caso sia presente la fascia
                        chkAnagrafica.Text = "Solo articoli di" & vbCrLf & sDescrCliente & vbCrLf & sDescrClienteFascia
                        ' The label spans several lines: a fixed prefix, the customer description,
                        ' and the band description.
                        chkAnagrafica.Visible = True

                        'attiviamo sempre la checkbox dei fornitori abituali
                        chkArticoliAbituali.Enabled = clsArticolo.CheckFornitoriAbituali(Connection)
                        ' The habitual-supplier option is shown, and checked by default, only when
                        ' clsArticolo.CheckFornitoriAbituali reports it is available.
                        If chkArticoliAbituali.Enabled Then
                            chkArticoliAbituali.Checked = True
                            chkArticoliAbituali.Visible = True
                        Else
                            chkArticoliAbituali.Checked = False
                            chkArticoliAbituali.Visible = False
                        End If

                    End If
                    oRs.Close()
                Catch ex As Exception

                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' The setter applies the value to the checkbox at once, and Init applies it again after it
    ''' sets the filter.
    ''' </summary>
    Public Property CanDisableIdAnagraficaFilter As Boolean
        Get
            Return lCanDisableIdAnagraficaFilter
        End Get
        Set(value As Boolean)
            lCanDisableIdAnagraficaFilter = value
            chkAnagrafica.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Enables or disables the new and modify buttons together.
    ''' </summary>
    Public Property CanEdit As Boolean
        Get
            Return lCanEdit
        End Get
        Set(value As Boolean)
            lCanEdit = value
            btnNuovo.Enabled = lCanEdit
            btnModifica.Enabled = lCanEdit
        End Set
    End Property

    ''' <summary>
    ''' Scans every entry and compares Nome exactly, so the match is case-sensitive. Returns False
    ''' when the list has not been built yet.
    ''' </summary>
    Private Function CheckExistsFieldNameListaColonne(FieldName As String)
        Dim lFind As Boolean = False
        If Not oListaColonne Is Nothing Then
            For Each oCol As DictionaryEntry In oListaColonne
                If DirectCast(oCol.Value, clsItemColonna).Nome = FieldName Then
                    lFind = True
                    Exit For
                End If
            Next
        End If

        Return lFind
    End Function

    ''' <summary>
    ''' Any exception from the lookup is treated as "column not present".
    ''' </summary>
    Private Function CheckColumnShadow(ColumnName As String) As Boolean
        Dim lExistColumn As Boolean = False
        Try
            lExistColumn = ColumnsShadows.ContainsKey(ColumnName)

        Catch ex As Exception

        End Try
        Return lExistColumn

    End Function

    ''' <summary>
    ''' Works in three steps on a fresh oListaColonne. First it loads the stored rows in POS_COLONNA
    ''' order. Then it appends every view column that has no stored row. Last it removes stored
    ''' columns that the view no longer has, deleting their rows in the database too. An exception
    ''' at any point ends the work silently and returns the flag as far as it got.
    ''' </summary>
    Private Function CheckCreateChangeConfigurazione() As Boolean
        Dim lChanged As Boolean = False
        oListaColonne = New SortedList

        Try
            Dim sSQL As New System.Text.StringBuilder

            If ConfigurazioneDiStampa Then
                sSQL.Append("SELECT POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA ORDER BY POS_COLONNA")
            Else
                sSQL.Append("SELECT POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA ORDER BY POS_COLONNA")
            End If

            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL.ToString(), New clsParameters(":pTIPO_RICERCA", TipoRicerca))
            While Not oRs.EOF

                ' A POS_COLONNA of -1 marks the saved contextual-search setting, not a grid
                ' column. Here it can only turn contextual search on. A hidden row leaves the
                ' current state unchanged.
                If oRs.Fields("pos_colonna").Value = -1 Then
                    'ricerca contestuale
                    If oRs.Fields("visible").Value = 1 AndAlso ContestualeAbilitata Then
                        'ricerca contestuale conservata
                        RicercaContestuale = True
                        FieldFilterName = oRs.Fields("nome_colonna").Value.ToString
                    End If
                Else
                    Dim oColSave As New usrSearchArticolo.clsItemColonna(oRs.Fields("nome_colonna").Value.ToString, oRs.Fields("desc_colonna").Value.ToString, oListaColonne.Count, oRs.Fields("visible").Value = 1, oRs.Fields("width").Value)
                    oListaColonne.Add(oColSave.Index, oColSave)
                End If

                oRs.MoveNext()
            End While
            oRs.Close()

            sSQL = New System.Text.StringBuilder
            ' USER_TAB_COLUMNS is the Oracle data dictionary view of the current schema's columns,
            ' listed here in their definition order.
            sSQL.Append("SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = :pVIEW_NAME ORDER BY COLUMN_ID")

            Dim oClsParams As New clsParameters
            ' A blank view name falls back to the default article-search view.
            If ViewDiRicerca.Trim() = "" Then
                oClsParams.Add(":pVIEW_NAME", "V_RICERCA_ARTICOLI")
            Else
                oClsParams.Add(":pVIEW_NAME", ViewDiRicerca)
            End If

            oRs = Connection.ExecuteQuery(sSQL.ToString(), oClsParams)
            Dim oListColumnsDb As New List(Of String)
            While Not oRs.EOF

                ' oListColumnsDb collects the real column names without duplicates; the cleanup
                ' loop below checks stored columns against it.
                If Not oListColumnsDb.Contains(oRs.Fields("column_name").Value.ToString) Then
                    oListColumnsDb.Add(oRs.Fields("column_name").Value.ToString)
                End If

                Dim oColFound As clsItemColonna = Nothing
                For Each oCol As DictionaryEntry In oListaColonne
                    If DirectCast(oCol.Value, clsItemColonna).Nome = oRs.Fields("column_name").Value.ToString Then
                        oColFound = oCol.Value
                        Exit For
                    End If
                Next

                ' A view column with no stored row is appended as visible, with width -1 and a
                ' generated caption. For example, PREZZO_LISTINO gets the caption "Prezzo
                ' Listino". This is the only case that marks the layout as changed.
                If oColFound Is Nothing Then
                    lChanged = True
                    oColFound = New clsItemColonna(oRs.Fields("column_name").Value.ToString, TransformColumnNameToDesc(oRs.Fields("column_name").Value.ToString), oListaColonne.Count, True, -1)
                    oListaColonne.Add(oColFound.Index, oColFound)
                End If

                oRs.MoveNext()
            End While
            oRs.Close()

            ' Finds one stale column per pass and removes it after the For Each has ended, then
            ' scans again. Removing an entry during the enumeration would make the SortedList
            ' enumerator throw.
            Dim lFind As Boolean = True
            While lFind
                lFind = False
                Dim nIndexDel As Integer = -1
                Dim sNameDel As String = ""
                For Each oCol In oListaColonne
                    Dim DictCol As DictionaryEntry = CType(oCol, DictionaryEntry)
                    If Not oListColumnsDb.Contains(DictCol.Value.Nome) Then
                        nIndexDel = oListaColonne.IndexOfValue(DictCol.Value)
                        sNameDel = DictCol.Value.Nome
                        ' A stale column with a blank name stops the loop, so any stale columns
                        ' after it are kept for this call.
                        lFind = (sNameDel.Trim() <> "")
                        Exit For
                    End If
                Next
                If lFind Then

                    sSQL = New System.Text.StringBuilder
                    Dim oClsParamsDel As New clsParameters

                    oClsParamsDel.Add(":pTIPO_RICERCA", TipoRicerca)
                    oClsParamsDel.Add(":pNOME_COLONNA", sNameDel)

                    If ConfigurazioneDiStampa Then
                        sSQL.Append("DELETE LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA")
                    Else
                        sSQL.Append("DELETE LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA AND NOME_COLONNA = :pNOME_COLONNA")
                    End If

                    Connection.ExecuteNonQuery(sSQL.ToString(), oClsParamsDel, False)
                    ' RemoveAt takes the position returned by IndexOfValue. The remaining keys are
                    ' not renumbered, so gaps can stay: removing key 1 from 0, 1, 2 leaves 0 and
                    ' 2.
                    oListaColonne.RemoveAt(nIndexDel)
                End If
            End While

        Catch ex As Exception

        End Try

        Return lChanged
    End Function

#End Region

#Region " ContextMenuColonne "

    ''' <summary>
    ''' Each menu item's Tag holds either a column name or a command starting with "%". %ALL, %NONE
    ''' and %REVERSE act on every column item, skip the command items, and update the header grid
    ''' and the row grid together. Each check mark mirrors the header column's visibility. The menu
    ''' is then reopened at its last point so the user can keep working in it. %EXIT does nothing,
    ''' so the menu simply closes.
    ''' </summary>
    Private Sub CaptureMenuFunzioneItemClick(sender As Object, e As EventArgs)
        ' cattura il comando in caso appartetenga 
        ' a un Menu Contestuale in funzione
        CloseEdit()
        Try
            ' A sender that is not a ToolStripMenuItem, or an item with no Tag, throws here, and
            ' the catch turns the click into a no-op.
            Dim sCommand = CType(sender, ToolStripMenuItem).Tag.ToString()

            If sCommand = "%SAVE" Then
                ' Writes the current grid layout to the database.
                Call SaveConfigurazione()
            ElseIf sCommand = "%ALL" Then
                For Each oMenuColumn As ToolStripMenuItem In ContextMenuColonne.Items
                    If oMenuColumn.Tag IsNot Nothing AndAlso oMenuColumn.Tag.ToString().StartsWith("%") = False Then
                        Dim sColumnName As String = oMenuColumn.Tag.ToString()
                        dgvHeader.Columns(sColumnName).Visible = True
                        dgvRow.Columns(sColumnName).Visible = True
                        oMenuColumn.Checked = dgvHeader.Columns(sColumnName).Visible
                    End If
                Next
                ContextMenuColonne.Show(oLastPointContextMenuColonne)
                ContextMenuColonne.BringToFront()
            ElseIf sCommand = "%NONE" Then
                For Each oMenuColumn As ToolStripMenuItem In ContextMenuColonne.Items
                    If oMenuColumn.Tag IsNot Nothing AndAlso oMenuColumn.Tag.ToString().StartsWith("%") = False Then
                        Dim sColumnName As String = oMenuColumn.Tag.ToString()
                        dgvHeader.Columns(sColumnName).Visible = False
                        dgvRow.Columns(sColumnName).Visible = False
                        oMenuColumn.Checked = dgvHeader.Columns(sColumnName).Visible
                    End If
                Next
                ContextMenuColonne.Show(oLastPointContextMenuColonne)
                ContextMenuColonne.BringToFront()
            ElseIf sCommand = "%REVERSE" Then
                For Each oMenuColumn As ToolStripMenuItem In ContextMenuColonne.Items
                    If oMenuColumn.Tag IsNot Nothing AndAlso oMenuColumn.Tag.ToString().StartsWith("%") = False Then
                        Dim sColumnName As String = oMenuColumn.Tag.ToString()
                        ' Each grid's visibility is flipped on its own, so the two grids keep
                        ' whatever difference they had before.
                        dgvHeader.Columns(sColumnName).Visible = Not dgvHeader.Columns(sColumnName).Visible
                        dgvRow.Columns(sColumnName).Visible = Not dgvRow.Columns(sColumnName).Visible
                        oMenuColumn.Checked = dgvHeader.Columns(sColumnName).Visible
                    End If
                Next
                ContextMenuColonne.Show(oLastPointContextMenuColonne)
                ContextMenuColonne.BringToFront()
            ElseIf sCommand = "%EXIT" Then
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Toggles one column, named by the item's Tag, in both grids, sets the check mark from the
    ''' header grid, and reopens the menu at its last point.
    ''' </summary>
    Private Sub CaptureMenuColonnaItemClick(sender As Object, e As EventArgs)
        CloseEdit()
        Try
            Dim oItemMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

            Dim sColumnName As String = oItemMenu.Tag.ToString()

            dgvHeader.Columns(sColumnName).Visible = Not dgvHeader.Columns(sColumnName).Visible
            dgvRow.Columns(sColumnName).Visible = Not dgvRow.Columns(sColumnName).Visible

            oItemMenu.Checked = dgvHeader.Columns(sColumnName).Visible

            ContextMenuColonne.Show(oLastPointContextMenuColonne)
            ContextMenuColonne.BringToFront()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Makes a caption from a column name. Underscores become spaces, and each part longer than one
    ''' character is written with a capital first letter and lowercase for the rest.
    ''' Single-character parts are kept as they are. For example, "IVA_A" becomes "IVA A", which is
    ''' split into "Iva" and "A", giving "Iva A"; "CODICE" becomes "Codice".
    ''' </summary>
    Private Function TransformColumnNameToDesc(ColumnName As String) As String
        Dim sColumn As String = ColumnName.Replace("_", " ").Trim()
        Dim sDesc As String = ""
        If Not sColumn.Contains(" ") Then
            If sColumn.Length > 1 Then
                sDesc = sColumn.Substring(0, 1).ToUpper() & sColumn.ToLower().Substring(1)
            Else
                sDesc = sColumn
            End If
        Else
            Dim sColumnSplit() As String = sColumn.Split(" ")
            For Each sPart In sColumnSplit
                If sPart.Length > 1 Then
                    sDesc &= IIf(sDesc.Trim() <> "", " ", "") & sPart.Substring(0, 1).ToUpper() & sPart.ToLower.Substring(1)
                Else
                    sDesc &= IIf(sDesc.Trim() <> "", " ", "") & sPart
                End If
            Next
        End If

        Return sDesc
    End Function

#End Region

#Region " Ricerca "

    ''' <summary>
    ''' Joins every column name in key order with commas, hidden columns included. An empty list
    ''' gives "".
    ''' </summary>
    Private Function GetColonneQueryRicerca() As String
        Dim sCols As String = ""
        For Each oCol In oListaColonne
            Dim DictCol As DictionaryEntry = CType(oCol, DictionaryEntry)
            If sCols.Trim() = "" Then
                sCols = DirectCast(DictCol.Value, clsItemColonna).Nome
            Else
                sCols &= "," & DirectCast(DictCol.Value, clsItemColonna).Nome
            End If
        Next
        Return sCols
    End Function

    ''' <summary>
    ''' Reads the same stored rows as CheckCreateChangeConfigurazione, but keys each column by its
    ''' stored POS_COLONNA. Two rows with the same position make SortedList.Add throw; the exception
    ''' is swallowed and the list keeps only the columns read before that row.
    ''' </summary>
    Private Sub LoadConfigurazione()
        oListaColonne = New SortedList

        Try
            Dim sSQL As New System.Text.StringBuilder

            If ConfigurazioneDiStampa Then
                sSQL.Append("SELECT POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA ORDER BY POS_COLONNA")
            Else
                sSQL.Append("SELECT POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA ORDER BY POS_COLONNA")
            End If

            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL.ToString(), New clsParameters(":pTIPO_RICERCA", TipoRicerca))
            While Not oRs.EOF
                If oRs.Fields("pos_colonna").Value = -1 Then
                    'ricerca contestuale
                    If ContestualeAbilitata Then
                        'ricerca contestuale conservata
                        RicercaContestuale = (oRs.Fields("visible").Value = 1)
                        FieldFilterName = oRs.Fields("nome_colonna").Value.ToString
                    End If
                Else
                    Dim oColSave As New usrSearchArticolo.clsItemColonna(oRs.Fields("nome_colonna").Value.ToString,
                                                                         oRs.Fields("desc_colonna").Value.ToString,
                                                                         oRs.Fields("pos_colonna").Value,
                                                                         oRs.Fields("visible").Value = 1, oRs.Fields("width").Value)
                    oListaColonne.Add(oColSave.Index, oColSave)
                End If

                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Runs only while the grid is bound to data. It deletes every stored row for this TipoRicerca
    ''' and then inserts one row per grid column, so after a successful run the stored layout
    ''' matches the grid. lConfigurazioneChanged is cleared whether or not the grid is bound, as
    ''' long as nothing throws.
    ''' </summary>
    Public Sub SaveConfigurazione()
        Try
            If dgvRow.DataSource IsNot Nothing Then

                Dim sSQL As System.Text.StringBuilder
                sSQL = New System.Text.StringBuilder

                If ConfigurazioneDiStampa Then
                    sSQL.Append("DELETE FROM LAYOUT_PRINT_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA")
                Else
                    sSQL.Append("DELETE FROM LAYOUT_RICERCA_ARTICOLO WHERE TIPO_RICERCA = :pTIPO_RICERCA")
                End If

                Connection.ExecuteNonQuery(sSQL.ToString(), New clsParameters(":pTIPO_RICERCA", TipoRicerca), False)

                For Each oCllC As DataGridViewColumn In dgvRow.Columns
                    sSQL = New System.Text.StringBuilder
                    If ConfigurazioneDiStampa Then
                        sSQL.Append("INSERT INTO LAYOUT_PRINT_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH, DATA_AGG)")
                    Else
                        sSQL.Append("INSERT INTO LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH, DATA_AGG)")
                    End If
                    sSQL.Append("VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH, SYSDATE)")

                    Dim oClsParams As New clsParameters

                    oClsParams.Add(":pTIPO_RICERCA", TipoRicerca)
                    ' DisplayIndex stores the column's on-screen order, which LoadConfigurazione
                    ' later uses as the column key.
                    oClsParams.Add(":pPOS_COLONNA", oCllC.DisplayIndex)
                    oClsParams.Add(":pNOME_COLONNA", oCllC.Name)
                    oClsParams.Add(":pDESC_COLONNA", oCllC.HeaderText)
                    oClsParams.Add(":pVISIBLE", IIf(oCllC.Visible, 1, 0))
                    oClsParams.Add(":pWIDTH", oCllC.Width)

                    Connection.ExecuteNonQuery(sSQL.ToString(), oClsParams, True)
                Next

                'memorizzo le ricerca contestuale
                If FieldFilterName.Trim() <> "" Then

                    sSQL = New System.Text.StringBuilder
                    If ConfigurazioneDiStampa Then
                        sSQL.Append("INSERT INTO LAYOUT_PRINT_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH, DATA_AGG)")
                    Else
                        sSQL.Append("INSERT INTO LAYOUT_RICERCA_ARTICOLO (TIPO_RICERCA, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH, DATA_AGG)")
                    End If
                    sSQL.Append("VALUES (:pTIPO_RICERCA, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH, SYSDATE)")

                    Dim oClsParams As New clsParameters

                    oClsParams.Add(":pTIPO_RICERCA", TipoRicerca)
                    ' Position -1 is the marker that both loaders read back as the
                    ' contextual-search setting; VISIBLE stores whether the checkbox is checked.
                    oClsParams.Add(":pPOS_COLONNA", -1)
                    oClsParams.Add(":pNOME_COLONNA", FieldFilterName)
                    oClsParams.Add(":pDESC_COLONNA", FieldFilterName)
                    oClsParams.Add(":pVISIBLE", IIf(chkRicerca.Checked, 1, 0))
                    oClsParams.Add(":pWIDTH", 0)

                    Connection.ExecuteNonQuery(sSQL.ToString(), oClsParams, True)
                End If

            End If

            lConfigurazioneChanged = False

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When contextual search is not enabled, the setter forces the checkbox off and ignores the
    ''' value, so the getter can return True only while the feature is enabled.
    ''' </summary>
    Private Property RicercaContestuale
        Get
            Return chkRicerca.Checked
        End Get
        Set(value)
            If ContestualeAbilitata Then
                chkRicerca.Checked = value
                chkRicerca.Enabled = True
            Else
                chkRicerca.Enabled = False
                chkRicerca.Checked = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Backed directly by chkRicerca.Enabled, so anything that disables that checkbox also turns
    ''' contextual search off.
    ''' </summary>
    Public Property ContestualeAbilitata As Boolean
        Get
            Return chkRicerca.Enabled
        End Get
        Set(value As Boolean)
            chkRicerca.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Ignored while lLoading is set. Otherwise the handler flips the check state itself and then
    ''' reloads the articles.
    ''' </summary>
    Private Sub chkRicerca_Click(sender As Object, e As EventArgs) Handles chkRicerca.Click
        If lLoading Then Exit Sub

        chkRicerca.Checked = Not chkRicerca.Checked

        LoadArticoli()
    End Sub

    Public Sub RefreshRicerca()
        LoadArticoli()
    End Sub

    ''' <summary>
    ''' Before reloading, the open article-list tab is closed and released, but only when contextual
    ''' search is disabled.
    ''' </summary>
    Private Sub btnRicerca_Click(sender As Object, e As EventArgs) Handles btnRicerca.Click

        'forziamo il refresh anche se è contestuale, altrimenti se c'è una ricerca contestuale ma non digita nulla e clicca, non aggiorna
        If Not ContestualeAbilitata AndAlso Not TabListaArticoli Is Nothing Then
            TabListaArticoli.Close()
            TabListaArticoli = Nothing
        End If

        Call LoadArticoli()
    End Sub

    ''' <summary>
    ''' Returns True when FORNITORI_ABITUALI holds a row for this article and supplier pair. Returns
    ''' False when there is no row or the query throws.
    ''' </summary>
    Private Function CheckExistIdFornitorieAbituale(IdArticolo As Long, IdFornitore As Long)
        Dim lFind As Boolean = False
        Try
            Dim oClsParamsCheckFA As New clsParameters
            oClsParamsCheckFA.Add(":pIDARTICOLO", IdArticolo)
            oClsParamsCheckFA.Add(":pIDFORNITORE", IdFornitore)

            Dim oRsFA As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDARTICOLO FROM FORNITORI_ABITUALI WHERE IDARTICOLO = :pIDARTICOLO AND IDFORNITORE = :pIDFORNITORE", oClsParamsCheckFA)
            lFind = Not oRsFA.EOF
            oRsFA.Close()

        Catch ex As Exception

        End Try
        Return lFind

    End Function

#End Region

End Class
