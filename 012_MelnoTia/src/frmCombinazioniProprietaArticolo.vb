' Lets the user pick values for each article property and turns the picks into every combination,
' in two phases driven by FaseComposizione. In phase 1 the user works with the checkable lists
' that InitForm builds, one per property, from PROPRIETA_ARTICOLI_VALORI. Pressing OK moves to
' phase 2, whose setter calls InitResult; InitResult enumerates the cross product through
' Combinazioni and shows it in dgvResult. When a source article id is given, rows whose values
' already exist for that article's description are marked and left out of generation.
' oCombinazioniApply holds the combinations flagged for generation: InitResult fills it, clicks on
' the Genera column add or remove entries, and CombinazioniApply exposes it.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Public Class frmCombinazioniProprietaArticolo
    ''' <summary>
    ''' Properties offered for combination, in the order used both for the lists and for the result
    ''' grid columns.
    ''' </summary>
    Private NomiProprieta As List(Of clsNomeProprietaBase) = Nothing
    Private Connection As IConnection = Nothing
    ''' <summary>
    ''' Article whose existing combinations are checked in InitResult; 0 (the default) skips that
    ''' check entirely.
    ''' </summary>
    Private IdArticoloSource As Long = 0

    ''' <summary>
    ''' Current phase: 1 is value selection; any other value is treated as the result phase by the
    ''' FaseComposizione setter.
    ''' </summary>
    Private nFaseComposizione As Integer = 1
    ''' <summary>
    ''' Combinations marked for generation, keyed by the same number Combinazioni assigned them, so
    ''' grid rows can be matched back to entries.
    ''' </summary>
    Private oCombinazioniApply As New Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))


    Public Sub New(ByVal oConnection As IConnection, ByVal oNomiProprieta As List(Of clsNomeProprietaBase), Optional ByVal IdArticolo As Long = 0)
        InitializeComponent()
        Me.Connection = oConnection
        Me.NomiProprieta = oNomiProprieta
        Me.IdArticoloSource = IdArticolo
        ' Goes through the property setter after InitializeComponent, so the help label and panel
        ' visibility start in the phase 1 state.
        Me.FaseComposizione = 1
        Me.InitForm()
    End Sub

    Private Sub InitForm()

        ' Properties with no non-empty values get no panel at all, so the number of panels can be
        ' lower than NomiProprieta.Count.
        For Each oNomeProprieta As clsNomeProprietaBase In Me.NomiProprieta
            Dim oCheckComboBox As New CheckedListBox
            oCheckComboBox.CheckOnClick = True

            Dim sSQL As String = "select * from PROPRIETA_ARTICOLI_VALORI where IDPROPRIETA = :pIDPROPRIETA ORDER BY VALORE"
            Dim oRecordSetValori As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDPROPRIETA", oNomeProprieta.IdProprieta))

            ' Starts from the property description so the list is at least wide enough for its
            ' header; it grows to the longest value read.
            Dim stringa As String = oNomeProprieta.Descrizione
            While Not oRecordSetValori.EOF
                ' Null values become "" and are then skipped, so they never appear as selectable
                ' items.
                Dim sValore As String = IIf(oRecordSetValori.Fields("VALORE").IsNull,
                                            "",
                                            oRecordSetValori.Fields("VALORE").Value.ToString)
                If sValore <> "" Then
                    stringa = CType(IIf(sValore.Length > stringa.Length,
                                        sValore,
                                        stringa), String)
                    oCheckComboBox.Items.Add(New clsItemComboStandard(sValore, sValore))
                End If
                oRecordSetValori.MoveNext()
            End While
            oRecordSetValori.Close()

            If oCheckComboBox.Items.Count > 0 Then
                Dim oPanelCheck As New Panel
                ' A single property fills the whole area; with several, each panel docks Left and
                ' they sit side by side.
                oPanelCheck.Dock = IIf(Me.NomiProprieta.Count = 1,
                                       DockStyle.Fill,
                                       DockStyle.Left)

                Dim oLabel As New Label
                oLabel.BorderStyle = BorderStyle.Fixed3D
                oLabel.Text = oNomeProprieta.Descrizione
                oLabel.AutoSize = False
                oLabel.AutoEllipsis = True
                oLabel.TextAlign = ContentAlignment.MiddleCenter
                oLabel.Dock = DockStyle.Top

                oPanelCheck.Controls.Add(oLabel)
                ' BringToFront puts the label at child index 0; the list added later is brought to
                ' the front too, so it ends up ahead of the label in the panel's Controls.
                oLabel.BringToFront()

                pnlMainLists.Controls.Add(oPanelCheck)


                ' The property object rides in Tag so Combinazioni can tell which property each
                ' checked list belongs to.
                oCheckComboBox.Tag = oNomeProprieta

                Dim sz As SizeF
                Using oGraphics As Graphics = oCheckComboBox.CreateGraphics()
                    sz = oGraphics.MeasureString(stringa, Font)
                End Using


                ' Width is the measured text of the longest entry plus a scrollbar and 30 pixels
                ' of margin; the panel gets the same minimum so the list is never squeezed below
                ' it.
                oCheckComboBox.MinimumSize = New Size(CType(sz.Width + SystemInformation.VerticalScrollBarWidth + 30, Integer), 10)
                oPanelCheck.MinimumSize = New Size(CType(sz.Width + SystemInformation.VerticalScrollBarWidth + 30, Integer), 10)

                oPanelCheck.Controls.Add(oCheckComboBox)
                oCheckComboBox.Dock = DockStyle.Fill
                oCheckComboBox.BringToFront()

            End If


        Next

        AddHandler dgvResult.CellClick, AddressOf CaptureDgvCelClick


    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' In phase 2 Abort means "go back": it returns to the selection lists without closing the
        ' dialog.
        If FaseComposizione = 2 Then
            FaseComposizione = 1
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object,
                            ByVal e As System.EventArgs) Handles btnOK.Click

        ' In phase 1 OK only advances to the result grid; a second OK in phase 2 closes the dialog
        ' with OK.
        If FaseComposizione = 1 Then
            FaseComposizione = 2
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Builds every combination of the checked values (cross product) and numbers them from 1 in
    ''' enumeration order.
    ''' </summary>
    Private ReadOnly Property Combinazioni As Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))
        Get
            Dim oCombinazioni As New Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))

            Dim oCounters As New List(Of clsProprietaBase.clsCounterCombinazioniProprieta)
            ' Each panel holds the list and its label; the empty Catch absorbs the failed cast of
            ' a non-list control, after the list, which sits ahead of the label, has been read.
            For Each oPanel As Panel In pnlMainLists.Controls
                Try
                    For Each oCheckComboBox As CheckedListBox In oPanel.Controls
                        If oCheckComboBox.CheckedItems.Count > 0 Then

                            Dim oNomeProprieta As clsNomeProprietaBase = oCheckComboBox.Tag
                            Dim oCounter As New clsProprietaBase.clsCounterCombinazioniProprieta(oNomeProprieta)
                            ' Only lists with checked items get a counter, so IndexProprieta runs
                            ' 1..n without gaps; n is the odometer's last (fastest) digit.
                            oCounter.IndexProprieta = oCounters.Count + 1

                            For Each oItemCombo As clsItemComboStandard In oCheckComboBox.CheckedItems
                                ' Values is keyed 1..k in check order, which is the range
                                ' IndexValue steps through.
                                oCounter.Values.Add(oCounter.Values.Count + 1, oItemCombo.Text)
                            Next

                            If oCounter.Values.Count > 0 Then
                                oCounters.Add(oCounter)
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            Next

            ' nLastCount points at the counter being advanced; with no checked lists it is 0 and
            ' the result is empty.
            Dim nLastCount As Long = oCounters.Count
            While nLastCount > 0
                Dim oNewOne As New List(Of clsProprietaBase.clsCounterCombinazioniProprieta)
                ' Records the current reading of every counter as one combination before
                ' advancing.
                For Each oCounter As clsProprietaBase.clsCounterCombinazioniProprieta In oCounters
                    Dim oNew As New clsProprietaBase.clsCounterCombinazioniProprieta(oCounter.NomeProprieta)
                    oNew.SingleValue = oCounter.Values(oCounter.IndexValue)
                    oNewOne.Add(oNew)
                Next
                oCombinazioni.Add(oCombinazioni.Count + 1, oNewOne)

                Dim bContinue As Boolean = True
                While bContinue
                    bContinue = False
                    For Each oCounter As clsProprietaBase.clsCounterCombinazioniProprieta In oCounters
                        ' Odometer step: advance the counter at position nLastCount; if it is
                        ' exhausted, move left one position and try again.
                        If oCounter.IndexProprieta = nLastCount Then
                            If oCounter.IndexValue < oCounter.Values.Count Then
                                oCounter.IndexValue += 1

                                ' Every counter to the right of the one just advanced restarts at
                                ' its first value, then advancing resumes from the last position.
                                ' Example: A={a1,a2}, B={b1,b2,b3}: after (a1,b3) B is exhausted,
                                ' A moves to a2, B resets to b1, giving 6 combinations in all.
                                For Each oCount As clsProprietaBase.clsCounterCombinazioniProprieta In oCounters
                                    If oCount.IndexProprieta > nLastCount Then
                                        oCount.IndexValue = 1
                                    End If
                                Next
                                nLastCount = oCounters.Count

                                bContinue = True
                                ' Leaves only the inner loop; the outer loop then records the new
                                ' combination.
                                Exit While
                            Else
                                nLastCount -= 1
                                ' All positions exhausted: the inner loop ends and the outer
                                ' condition nLastCount > 0 also fails, ending enumeration.
                                If nLastCount <= 0 Then
                                    Exit While
                                Else
                                    bContinue = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End While
            End While
            Return oCombinazioni
        End Get
    End Property

    Public Property FaseComposizione() As Integer
        Get
            Return nFaseComposizione
        End Get
        Set(value As Integer)

            nFaseComposizione = value
            If nFaseComposizione = 1 Then
                lblHelp.Text = "Selezionare le proprietà da abilitare"
                ' Returning to phase 1 drops the grid data; the user's checks in the lists are
                ' kept.
                dgvResult.DataSource = Nothing
                pnlMainLists.Visible = True
                pnlResult.Visible = False
            Else
                ' Every entry into phase 2 recomputes combinations from the current checks.
                oCombinazioniApply = New Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))
                lblHelp.Text = "Verificare le combinazioni"

                pnlResult.Dock = DockStyle.Fill
                Me.InitResult()

                pnlMainLists.Visible = False
                pnlResult.Visible = True
            End If

        End Set
    End Property

    Public ReadOnly Property CombinazioniApply As Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))
        Get
            Return oCombinazioniApply
        End Get
    End Property


    ''' <summary>
    ''' Rebuilds the grid and oCombinazioniApply from scratch; any exception leaves the grid as far
    ''' as it got.
    ''' </summary>
    Private Sub InitResult()
        oCombinazioniApply = New Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))

        Try
            Dim MyString As New System.Text.StringBuilder
            Dim oDatatable As DataTable = Nothing
            Dim dProprieta As New Dictionary(Of String, String)

            If Me.IdArticoloSource > 0 Then
                Try

                    Dim oRecordSet As IRecordSet = Nothing

                    For Each oNome As clsNomeProprietaBase In Me.NomiProprieta
                        ' Reads each property's physical column name from the property's own
                        ' table, to query existing values by column.
                        oRecordSet = Connection.ExecuteQuery("SELECT NOME_COLONNA FROM " & oNome.Table & " WHERE IDPROPRIETA = :pIDPROPRIETA",
                                                             New clsParameters(":pIDPROPRIETA", oNome.IdProprieta))

                        If Not oRecordSet.EOF Then
                            If MyString.ToString.Trim = "" Then
                                ' Aliases each column with the property description in double
                                ' quotes, doubling embedded quotes, so result columns can be read
                                ' by description below.
                                MyString.Append("SELECT DISTINCT " & oRecordSet.Fields("NOME_COLONNA").Value.ToString & " AS """ & oNome.Descrizione.Replace("""", """""") & """")
                            Else
                                MyString.Append(", " & oRecordSet.Fields("NOME_COLONNA").Value.ToString & " AS """ & oNome.Descrizione.Replace("""", """""") & """")
                            End If
                            ' Maps description to column; a duplicate description throws here and
                            ' the Catch leaves oDatatable as Nothing, so nothing is marked
                            ' existing.
                            dProprieta.Add(oNome.Descrizione, oRecordSet.Fields("NOME_COLONNA").Value.ToString)
                        End If
                        oRecordSet.Close()
                    Next


                    If MyString.ToString.Trim <> "" Then
                        MyString.Append(" FROM V_RICERCA_ARTICOLI ")
                        ' Existing rows are those in V_RICERCA_ARTICOLI sharing the description of
                        ' the source article.
                        MyString.Append(" WHERE DESCRIZIONE = (SELECT DESCR FROM ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO)")
                    End If

                    oDatatable = Connection.ExecuteQuery(MyString.ToString,
                                                         New clsParameters(":pIDARTICOLO", Me.IdArticoloSource))

                Catch ex As Exception
                    oDatatable = Nothing
                End Try


            End If


            Dim oCombinazioni As Dictionary(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta)) = Combinazioni

            dgvResult.Columns.Clear()

            ' Hidden column 0 carries the whole KeyValuePair of the combination; the click handler
            ' reads it back to find the key.
            Dim oDGTextColumn As New DataGridViewTextBoxColumn
            oDGTextColumn = New DataGridViewTextBoxColumn
            oDGTextColumn.Visible = False
            dgvResult.Columns.Add(oDGTextColumn)

            oDGTextColumn = New DataGridViewTextBoxColumn
            ' Column 1 is the toggle: "OK" means generate; the click handler watches only this
            ' index.
            oDGTextColumn.HeaderText = "Genera"
            oDGTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgvResult.Columns.Add(oDGTextColumn)

            oDGTextColumn = New DataGridViewTextBoxColumn
            oDGTextColumn.HeaderText = "Esistente"
            oDGTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgvResult.Columns.Add(oDGTextColumn)

            ' One column per property in NomiProprieta order; properties with nothing checked
            ' still get a column and their cells stay empty.
            For Each oNome As clsNomeProprietaBase In Me.NomiProprieta
                oDGTextColumn = New DataGridViewTextBoxColumn
                oDGTextColumn.HeaderText = oNome.Descrizione
                oDGTextColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                dgvResult.Columns.Add(oDGTextColumn)
            Next

            For Each oCombo As KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta)) In oCombinazioni

                Dim oDGRow As New DataGridViewRow()

                Dim DGC_Object As New DataGridViewTextBoxCell
                DGC_Object.Value = oCombo
                oDGRow.Cells.Add(DGC_Object)

                Dim DGC_Chiave As New DataGridViewTextBoxCell
                DGC_Chiave.Value = "OK"
                oDGRow.Cells.Add(DGC_Chiave)

                Dim DGC_Esiste As New DataGridViewTextBoxCell
                DGC_Esiste.Value = ""
                oDGRow.Cells.Add(DGC_Esiste)


                Dim sKey As String = ""
                For Each oNomeCol As clsNomeProprietaBase In Me.NomiProprieta

                    Dim oDGC As New DataGridViewTextBoxCell
                    oDGC.Value = ""
                    For Each oCounter As clsProprietaBase.clsCounterCombinazioniProprieta In oCombo.Value
                        If oCounter.NomeProprieta Is oNomeCol Then
                            oDGC.Value = oCounter.SingleValue
                            sKey &= oCounter.SingleValue
                            Exit For
                        End If
                    Next
                    oDGRow.Cells.Add(oDGC)

                Next

                dgvResult.Rows.Add(oDGRow)


                Dim esiste As Boolean = False
                If Not oDatatable Is Nothing AndAlso
                        Not oDatatable.Rows Is Nothing AndAlso
                        oDatatable.Rows.Count > 0 Then

                    For Each oDR As DataRow In oDatatable.Rows
                        '' Metto a posto i valori della tabella per poterli comparare
                        Dim nValori As Long = NomiProprieta.Count
                        For Each oNome As clsNomeProprietaBase In Me.NomiProprieta
                            If dProprieta.ContainsKey(oNome.Descrizione) Then
                                Dim sValore As String = ""
                                Try
                                    sValore = oDR.Item(oNome.Descrizione).ToString
                                    For Each oCounter As clsProprietaBase.clsCounterCombinazioniProprieta In oCombo.Value
                                        If oCounter.NomeProprieta.Descrizione = oNome.Descrizione Then
                                            ' A mismatch leaves nValori unchanged, so this row
                                            ' cannot match; the next property is still checked but
                                            ' the row stays rejected.
                                            If Not oCounter.SingleValue = sValore Then
                                                'Esco...
                                                Exit For
                                            Else
                                                nValori -= 1
                                            End If
                                            Exit For
                                        End If
                                    Next
                                Catch ex As Exception
                                End Try
                            End If

                        Next

                        If nValori <= 0 Then
                            DGC_Esiste.Value = "esiste"
                            ' Existing combinations start unticked and are not added to
                            ' oCombinazioniApply; the user can still tick them by clicking.
                            DGC_Chiave.Value = "" '' Nel dubbio metto vuoto e lascio il controllo di esistenza
                            esiste = True
                            Exit For
                        End If

                    Next

                End If

                If Not esiste Then
                    ' Keys come from Combinazioni numbering and are unique per run; the check
                    ' guards against adding the same key twice.
                    If Not oCombinazioniApply.ContainsKey(oCombo.Key) Then
                        oCombinazioniApply.Add(oCombo.Key, oCombo.Value)
                    End If

                End If


            Next

            dgvResult.ClearSelection()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the Genera cell between "OK" and empty and keeps oCombinazioniApply in step, using
    ''' the combination stored in hidden column 0.
    ''' </summary>
    Private Sub CaptureDgvCelClick(ByVal sender As Object,
                                   ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Reacts only to the Genera column and not to the header row (RowIndex -1).
        If e.ColumnIndex = 1 AndAlso e.RowIndex >= 0 Then
            If dgvResult.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "OK" Then
                dgvResult.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                If oCombinazioniApply.ContainsKey(CType(dgvResult.Rows(e.RowIndex).Cells(0).Value, KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))).Key) Then
                    oCombinazioniApply.Remove(CType(dgvResult.Rows(e.RowIndex).Cells(0).Value, KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))).Key)
                End If
            Else
                dgvResult.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "OK"
                If Not oCombinazioniApply.ContainsKey(CType(dgvResult.Rows(e.RowIndex).Cells(0).Value, KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))).Key) Then
                    oCombinazioniApply.Add(CType(dgvResult.Rows(e.RowIndex).Cells(0).Value, KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))).Key,
                                           CType(dgvResult.Rows(e.RowIndex).Cells(0).Value, KeyValuePair(Of Long, List(Of clsProprietaBase.clsCounterCombinazioniProprieta))).Value)
                End If
            End If
        End If
        ' Clearing the selection after each click keeps rows from appearing highlighted, as
        ' InitResult also does after filling the grid.
        dgvResult.ClearSelection()
    End Sub

End Class
