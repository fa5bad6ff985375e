' Lets the user pick a code type from the CODART_CONTATORI table and shows an article code in
' txtContatore. The code is either the one stored in ARTICOLI or a proposed one: the type's prefix
' plus its counter + 1, zero-padded. SetUsrCodArt is the entry point and must receive the
' connection first. It calls InitTipoCodice to fill the grid and combo in step, then chooses a
' combo item from the stored code, the caller's hint, the category's external code or the
' PROPRIETA_GENERALI default. Choosing an item rewrites txtContatore, and every text change raises
' CodiceChanged. The edit panel inserts, updates or deletes CODART_CONTATORI rows and then reloads
' both lists through InitTipoCodice.
Imports Priradex.Data
Imports System.Windows.Forms

Partial Public Class usrCodArt
    Inherits System.Windows.Forms.UserControl

#Region "classe usata per combobox identificazione codice"

    ''' <summary>
    ''' Item type held by cmdTipoCodice: each item pairs a CODART_CONTATORI code with its
    ''' description, and SetUsrCodArt and CaptureTipoCodiceChanged read Codice back from the
    ''' selected item.
    ''' </summary>
    Private Class clsItemDropDown
        Public Codice As String = ""
        Public Descrizione As String = ""
        Public Sub New()
        End Sub
        Public Sub New(ByVal cCodice As String, ByVal cDescrizione As String)
            Codice = cCodice
            Descrizione = cDescrizione
        End Sub
        ''' <summary>
        ''' Builds the combo text as the code padded to 10 characters, then " | " and the
        ''' description; e.g. "AB" and "Viti" give "AB" plus eight spaces, then " | Viti". Longer
        ''' codes are not cut, so columns then misalign.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim result = ""
            result += Codice.PadRight(10)

            result += " | " & Me.Descrizione

            Return result
        End Function
    End Class

#End Region

    ''' <summary>
    ''' Raised on every change of txtContatore, both typing and proposed codes, carrying the whole
    ''' current text.
    ''' </summary>
    Public Event CodiceChanged(ByVal Codice As String)
    ''' <summary>
    ''' Raised when Down is pressed inside txtContatore, so the host can move on.
    ''' </summary>
    Public Event KeyPressArrowDown()

    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Above zero means a stored article whose code SetUsrCodArt reads from ARTICOLI; zero or less
    ''' takes the new-article branch.
    ''' </summary>
    Private nIdArticolo As Long = 0
    ''' <summary>
    ''' True from the ADD click until save, abort or close; it makes save insert instead of update
    ''' and widens the duplicate check to every row.
    ''' </summary>
    Private lAppend As Boolean = False
    ''' <summary>
    ''' Code read from ARTICOLI at load, or "" for a new article; HasChanged and the prefix restore
    ''' in CaptureTipoCodiceChanged compare against it.
    ''' </summary>
    Private cActualCodice As String = ""
    ''' <summary>
    ''' Longest type code that starts the stored code, so reselecting that type brings the stored
    ''' code back instead of a new number.
    ''' </summary>
    Private cActualCodicePfx As String = ""

    ''' <summary>
    ''' The handlers are attached after InitializeComponent so the controls exist.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler cmdTipoCodice.SelectedValueChanged, AddressOf CaptureTipoCodiceChanged
        AddHandler txtContatore.TextChanged, AddressOf CaptureCodiceChanged
        AddHandler dgvCODART_CONTATORI.SelectionChanged, AddressOf CaptureGridViewSelectionChanged
        AddHandler Me.GotFocus, AddressOf CaptureUsrCodArtGotFocus
    End Sub

    ''' <summary>
    ''' Forwards focus from the control to the first enabled input, combo before text box.
    ''' </summary>
    Private Sub CaptureUsrCodArtGotFocus()
        If cmdTipoCodice.Enabled Then
            cmdTipoCodice.Focus()
        ElseIf txtContatore.Enabled Then
            txtContatore.Focus()
        End If
    End Sub

    Private Sub CaptureCodiceChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent CodiceChanged(Codice)
    End Sub


    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ' Keeps the dropdown reaching the control's right edge; e.g. Width 400 and Left 120 give
        ' 279.
        cmdTipoCodice.DropDownWidth = Width - cmdTipoCodice.Left - 1
    End Sub

    Private Sub CaptureTipoCodiceChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' A disabled combo is ignored. InitTipoCodice disables it while filling, and SetUsrCodArt
        ' disables it while loading a stored article, so those selections never overwrite
        ' txtContatore.
        If cmdTipoCodice.Enabled AndAlso cmdTipoCodice.SelectedItem IsNot Nothing Then
            Try
                Dim sTipoCodice As String = CType(cmdTipoCodice.SelectedItem, clsItemDropDown).Codice
                ' Returning to the prefix of the stored code restores that code rather than
                ' proposing another.
                If sTipoCodice = cActualCodicePfx Then
                    txtContatore.Text = cActualCodice
                Else
                    ' Cleared first, so a type with no grid row, or a row that fails to parse
                    ' (caught by the empty Catch), leaves the box empty.
                    txtContatore.Text = ""
                    For Each oRow As DataGridViewRow In dgvCODART_CONTATORI.Rows
                        If oRow.Cells("CODICE").Value.ToString = sTipoCodice Then
                            ' Proposed code is trimmed prefix + (CONTATORE + 1) padded to
                            ' LUNGHEZZA digits; e.g. CODICE "AB", CONTATORE 41, LUNGHEZZA 5 gives
                            ' format "00000" and "AB00042". A LUNGHEZZA of 0 still yields the
                            ' format "0", so at least one digit.
                            txtContatore.Text = oRow.Cells("CODICE").Value.ToString.Trim & (Long.Parse(oRow.Cells("CONTATORE").Value.ToString) + 1).ToString("0".PadRight(Integer.Parse(oRow.Cells("LUNGHEZZA").Value.ToString), "0"c))
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub CaptureGridViewSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Copies the selected row into the edit fields, so a later save works on that row.
        If dgvCODART_CONTATORI.SelectedRows.Count > 0 Then
            txtEditCodice.Text = dgvCODART_CONTATORI.SelectedRows(0).Cells("CODICE").Value.ToString
            txtEditDescrizione.Text = dgvCODART_CONTATORI.SelectedRows(0).Cells("DESCR").Value.ToString
            numLength.Value = Integer.Parse(dgvCODART_CONTATORI.SelectedRows(0).Cells("LUNGHEZZA").Value.ToString)
        End If
    End Sub


    ReadOnly Property HasChanged() As Boolean
        Get
            ' For a new article cActualCodice is "", so any proposed or typed code counts as a
            ' change.
            Return cActualCodice <> txtContatore.Text
        End Get
    End Property

    Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    Property IdArticolo() As Long
        Get
            Return nIdArticolo
        End Get
        Set(ByVal value As Long)
            nIdArticolo = value
        End Set
    End Property

    ReadOnly Property Codice As String
        Get
            ' Whatever txtContatore holds, typed or proposed; no validation here.
            Return txtContatore.Text
        End Get
    End Property
    ReadOnly Property TipoCodice As String
        Get
            ' Returns the selected type's code, or "" when nothing is selected or the item is not
            ' a clsItemDropDown.
            Dim result = ""
            If cmdTipoCodice.SelectedItem Is Nothing = False Then
                Try
                    result = CType(cmdTipoCodice.SelectedItem, clsItemDropDown).Codice
                Catch ex As Exception
                    result = ""
                End Try
            End If
            Return result
        End Get
    End Property

    Sub SetUsrCodArt(ByVal Connection As IConnection, ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal lLoading As Boolean, Optional ByVal cTipoCodiceOptional As String = "")
        ' Sets up the control for one article: reloads the types, then selects one in a fixed
        ' order, and with lLoading it leaves a stored code untouched.
        Me.Connection = Connection
        Me.IdArticolo = oArticolo.IdArticolo
        Dim lTipoCodiceLoaded As Boolean = False
        Dim lEnabledTipoCodice As Boolean = False
        InitTipoCodice()

        ' InitTipoCodice has just re-enabled the combo, so this records the enabled state that the
        ' end of the method restores.
        lEnabledTipoCodice = cmdTipoCodice.Enabled
        Dim cTipoCodiceDefault As String = ""
        Dim cTipoCodiceCategoria As String = ""
        Try
            ' Global default type; a missing row, null value or failed query leaves it "".
            Dim cQry As String = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'CODART_TIPO_DEFAULT'"
            Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery(cQry)
            If oRecordSet.EOF = False AndAlso Not oRecordSet.Fields("valore").IsNull Then
                cTipoCodiceDefault = CStr(oRecordSet.Fields("valore").Value)
            End If
            oRecordSet.Close()
        Catch ex As Exception
        End Try

        Try
            If Not oArticolo Is Nothing AndAlso Not oArticolo.Categoria Is Nothing Then
                ' Category's external code, used as the preferred type when no prefix matches.
                cTipoCodiceCategoria = oArticolo.Categoria.CodExtern
            End If
        Catch ex As Exception
        End Try

        ' Cleared before choosing so no selection from an earlier article carries over.
        cmdTipoCodice.SelectedItem = Nothing
        lTipoCodiceLoaded = False
        cActualCodice = ""
        cActualCodicePfx = ""
        If Me.IdArticolo > 0 Then 'articolo già censito
            If lLoading Then
                cmdTipoCodice.Enabled = False
            End If
            ' Empty when the row, the value or the query is missing.
            Dim cCodice As String = GetCodArt()
            cActualCodice = cCodice
            If cCodice.Trim <> "" Then ' gestione tipo codice
                ' Set while the combo may still be disabled, so the selection below does not
                ' replace it.
                txtContatore.Text = cCodice
                Dim nLunghezzaPiuLunga As Long = 0
                ' The loop keeps the item with the longest code that starts the stored code,
                ' whatever the DESCR order from InitTipoCodice.
                For Each oItem As clsItemDropDown In cmdTipoCodice.Items
                    ' E.g. items "A" and "AB" with stored code "AB0042": both match, and "AB" wins
                    ' because its length 2 beats 1.
                    If cCodice.StartsWith(oItem.Codice) AndAlso nLunghezzaPiuLunga < oItem.Codice.Length Then
                        nLunghezzaPiuLunga = oItem.Codice.Length
                        Dim cPfx As String = oItem.Codice
                        cActualCodicePfx = oItem.Codice
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                    End If
                Next
                If lTipoCodiceLoaded = False Then
                    ' Items are scanned in DESCR order and the first one equal to either the
                    ' category code or the default wins, so a default item listed before the
                    ' category item is taken. When both are empty, the first item wins.
                    For Each oItem As clsItemDropDown In cmdTipoCodice.Items
                        If oItem.Codice = cTipoCodiceCategoria Then
                            cmdTipoCodice.SelectedItem = oItem
                            lTipoCodiceLoaded = True
                            Exit For
                        ElseIf oItem.Codice = cTipoCodiceDefault Then
                            cmdTipoCodice.SelectedItem = oItem
                            lTipoCodiceLoaded = True
                            Exit For
                        ElseIf cTipoCodiceDefault.Trim = "" AndAlso cTipoCodiceCategoria.Trim = "" Then
                            cmdTipoCodice.SelectedItem = oItem
                            lTipoCodiceLoaded = True
                            Exit For
                        End If
                    Next
                End If
            Else 'tipo codice deve essere quello associato alla categoria se espresso
                ' Stored article without a code: same category/default rule as the fallback above.
                For Each oItem As clsItemDropDown In cmdTipoCodice.Items
                    If oItem.Codice = cTipoCodiceCategoria Then
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                        Exit For
                    ElseIf oItem.Codice = cTipoCodiceDefault Then
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                        Exit For
                    ElseIf cTipoCodiceDefault.Trim = "" AndAlso cTipoCodiceCategoria.Trim = "" Then
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                        Exit For
                    End If
                Next
            End If
        Else 'articolo non ancora caricato
            If cTipoCodiceOptional.Trim <> "" Then
                Dim nLunghezzaPiuLunga As Long = 0
                For Each oItem As clsItemDropDown In cmdTipoCodice.Items
                    ' New article with a hint: the longest item code that starts the hint, e.g.
                    ' hint "AB7" with items "A" and "AB" selects "AB".
                    If cTipoCodiceOptional.StartsWith(oItem.Codice) AndAlso nLunghezzaPiuLunga < oItem.Codice.Length Then
                        nLunghezzaPiuLunga = oItem.Codice.Length
                        Dim cPfx As String = oItem.Codice
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                    End If
                Next
            End If
            If lTipoCodiceLoaded = False Then
                For Each oItem As clsItemDropDown In cmdTipoCodice.Items
                    If oItem.Codice = cTipoCodiceCategoria Then
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                        Exit For
                    ElseIf oItem.Codice = cTipoCodiceDefault Then
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                        Exit For
                    ElseIf cTipoCodiceDefault.Trim = "" AndAlso cTipoCodiceCategoria.Trim = "" Then
                        cmdTipoCodice.SelectedItem = oItem
                        lTipoCodiceLoaded = True
                        Exit For
                    End If
                Next
            End If
        End If

        If lTipoCodiceLoaded = False Then
            ' Last resort: first item; with an empty list nothing is selected and txtContatore
            ' keeps its text.
            For Each oItem As clsItemDropDown In cmdTipoCodice.Items
                cmdTipoCodice.SelectedItem = oItem
                Exit For
            Next
        End If

        If lLoading Then
            ' Only when loading: re-enables the combo that the stored-article branch disabled.
            cmdTipoCodice.Enabled = lEnabledTipoCodice
        End If

    End Sub

    Private Sub InitTipoCodice()
        ' Both lists are disabled while refilled, so selection events during the rebuild change
        ' nothing.
        cmdTipoCodice.Enabled = False
        dgvCODART_CONTATORI.Enabled = False
        cmdTipoCodice.Items.Clear()
        dgvCODART_CONTATORI.Rows.Clear()
        Dim oColumn As DataGridViewTextBoxColumn
        ' Columns are rebuilt on each call; their names must match the query's field names, since
        ' cells are filled by column name.
        dgvCODART_CONTATORI.Columns.Clear()
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "CODICE"
        oColumn.HeaderText = "Cod."
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvCODART_CONTATORI.Columns.Add(oColumn)
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "DESCR"
        oColumn.HeaderText = "Descrizione"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvCODART_CONTATORI.Columns.Add(oColumn)
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "LUNGHEZZA"
        oColumn.HeaderText = "Dimensione"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvCODART_CONTATORI.Columns.Add(oColumn)
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "CONTATORE"
        oColumn.HeaderText = "Contatore Attuale"
        oColumn.HeaderCell.Style.WrapMode = DataGridViewTriState.True
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvCODART_CONTATORI.Columns.Add(oColumn)


        Try
            ' Grid rows and combo items are added in the same DESCR order, so both lists show the
            ' types in the same sequence.
            Dim cQry As String = "select CODICE, DESCR, LUNGHEZZA, CONTATORE from CODART_CONTATORI order by DESCR"
            Dim oRecordSet As IRecordSet = Connection.ExecuteQuery(cQry)
            While oRecordSet.EOF = False
                Dim oRow As New DataGridViewRow
                For Each oColumn In dgvCODART_CONTATORI.Columns
                    Dim oCell As New DataGridViewTextBoxCell
                    oCell.Value = CType(oRecordSet.Fields(oColumn.Name).Value, Object).ToString()
                    oRow.Cells.Add(oCell)
                Next
                dgvCODART_CONTATORI.Rows.Add(oRow)
                cmdTipoCodice.Items.Add(New clsItemDropDown(CType(oRecordSet.Fields("codice").Value, Object).ToString(), CType(oRecordSet.Fields("descr").Value, Object).ToString()))
                oRecordSet.MoveNext()
            End While
            ' A failure mid-loop leaves the rows already added, and both lists are re-enabled
            ' either way.
            oRecordSet.Close()
        Catch ex As Exception

        End Try
        cmdTipoCodice.Enabled = True
        dgvCODART_CONTATORI.Enabled = True
    End Sub


    Private Function GetCodArt() As String
        Dim cResult As String = ""
        Try
            Dim cQry As String = "select * from ARTICOLI where IDARTICOLO = :pIDARTICOLO"
            ' Looks up the article by IdArticolo through a bound parameter.
            Dim oRecordSet As IRecordSet = Connection.ExecuteQuery(cQry, New clsParameters(":pIDARTICOLO", IdArticolo))
            If oRecordSet.EOF = False AndAlso Not oRecordSet.Fields("codice").IsNull Then
                cResult = CType(oRecordSet.Fields("codice").Value, Object).ToString()
            End If
            oRecordSet.Close()
        Catch ex As Exception
            cResult = ""
        End Try
        Return cResult
    End Function


    Private Sub btnEditADD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditADD.Click
        ' Enters append mode: the cleared selection copies nothing into the edit fields, and both
        ' fields start empty while numLength keeps its last value.
        lAppend = True
        dgvCODART_CONTATORI.ClearSelection()
        btnEditADD.Enabled = False
        btnDEL.Enabled = False
        txtEditCodice.Text = ""
        txtEditDescrizione.Text = ""
        pnlEditCode.Visible = True
        txtEditCodice.Focus()
    End Sub

    Private Sub btnDEL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDEL.Click
        If dgvCODART_CONTATORI.SelectedRows.Count > 0 Then
            ' Deletes each selected type by its code with no confirmation; the shown code touches
            ' only CODART_CONTATORI, then reloads both lists.
            For Each oRow As DataGridViewRow In dgvCODART_CONTATORI.SelectedRows
                Dim cCodice As String = oRow.Cells("CODICE").Value.ToString
                Dim cQry As String = "delete from CODART_CONTATORI where CODICE = :pCODICE"
                Connection.ExecuteNonQuery(cQry, New clsParameters(":pCODICE", cCodice), True)
            Next
            InitTipoCodice()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' Leaves edit mode: restores MinimumSize and the selection panel, the counterpart of
        ' btnOpenEdit_Click.
        lAppend = False
        pnlEdit.Enabled = False
        btnEditADD.Enabled = True
        btnDEL.Enabled = True
        txtEditCodice.Text = ""
        txtEditDescrizione.Text = ""
        pnlSelect.Visible = True
        Me.Size = Me.MinimumSize
        If txtContatore.Enabled Then
            txtContatore.Focus()
        End If
    End Sub

    Private Sub btnEditAbort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditAbort.Click
        ' Drops append mode and clears the fields without touching the database.
        lAppend = False
        btnEditADD.Enabled = True
        btnDEL.Enabled = True
        txtEditCodice.Text = ""
        txtEditDescrizione.Text = ""
    End Sub

    Private Sub btnEditSAVE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEditSAVE.Click
        Dim cCodice As String = txtEditCodice.Text
        Dim cDescrizione As String = txtEditDescrizione.Text
        Dim nLunghezza As Long = Convert.ToInt64(numLength.Value)
        Dim lOK As Boolean = False

        ' Checks run in order: code, then description, then duplicates, and the first failure
        ' shows a message and stops the save.
        lOK = cCodice.Trim <> ""
        If lOK = False Then
            ClassiInterfaccia.BoxMsgBox.Message("Indicare un codice.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        If lOK Then
            lOK = cDescrizione.Trim <> ""
            If lOK = False Then
                ClassiInterfaccia.BoxMsgBox.Message("Indicare una descrizione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If

        If lOK Then
            For Each oRow As DataGridViewRow In dgvCODART_CONTATORI.Rows
                ' AndAlso binds tighter than OrElse, so appending checks every row; editing checks
                ' every row except the selected one, and editing with no selection checks none.
                ' Matches are exact and case-sensitive.
                If lAppend OrElse dgvCODART_CONTATORI.SelectedRows.Count > 0 AndAlso dgvCODART_CONTATORI.SelectedRows(0).Equals(oRow) = False Then
                    If oRow.Cells("CODICE").Value.ToString = cCodice Then
                        lOK = False
                        ClassiInterfaccia.BoxMsgBox.Message("Codice duplicato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        Exit For
                    ElseIf oRow.Cells("DESCR").Value.ToString = cDescrizione Then
                        lOK = False
                        ClassiInterfaccia.BoxMsgBox.Message("Descrizione duplicata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        Exit For
                    End If
                End If
            Next
        End If

        If lOK Then
            If lAppend Then
                Try
                    ' CONTATORE is left out of the column list; only code, description and length
                    ' are written.
                    Dim cQry As String = "insert into CODART_CONTATORI (CODICE, DESCR, LUNGHEZZA) values (:pCODICE, :pDESCR, :pLUNGHEZZA)"
                    Dim oParameters As New clsParameters
                    oParameters.Add(":pCODICE", cCodice)
                    oParameters.Add(":pDESCR", cDescrizione)
                    oParameters.Add(":pLUNGHEZZA", nLunghezza)
                    Connection.ExecuteNonQuery(cQry, oParameters, True)
                Catch ex As Exception
                    ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    ' On failure the entered values stay in the fields so the user can correct and
                    ' save again.
                    Exit Sub
                End Try
            Else
                ' The row is found by the code typed in txtEditCodice, not by the selected grid
                ' row, and this update has no Try.
                Dim cQry As String = "update CODART_CONTATORI set DESCR = :pDESCR, LUNGHEZZA = :pLUNGHEZZA where CODICE = :pCODICE"
                Dim oParameters As New clsParameters
                oParameters.Add(":pCODICE", cCodice)
                oParameters.Add(":pDESCR", cDescrizione)
                oParameters.Add(":pLUNGHEZZA", nLunghezza)
                Connection.ExecuteNonQuery(cQry, oParameters, True)
            End If
            lAppend = False
            btnEditADD.Enabled = True
            btnDEL.Enabled = True
            txtEditCodice.Text = ""
            txtEditDescrizione.Text = ""
            ' Reloads so the combo and grid show the saved type.
            InitTipoCodice()
        End If

    End Sub

    Private Sub btnOpenEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenEdit.Click
        pnlEdit.Enabled = True
        pnlSelect.Visible = False
        ' Grows to MaximumSize and comes to the front so the edit panel can overlap neighbouring
        ' controls.
        Me.Size = Me.MaximumSize
        Me.BringToFront()
    End Sub

    Private Sub txtContatore_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtContatore.KeyDown
        If e.KeyCode = Keys.Down Then
            RaiseEvent KeyPressArrowDown()
        End If
    End Sub
End Class
