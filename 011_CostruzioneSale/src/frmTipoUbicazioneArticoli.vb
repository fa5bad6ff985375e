' Dialog for editing the product groups of one location type, working directly on the
' clsTipoUbicazioneListaArticoli handed to the constructor. Its Lista is a dictionary of items
' keyed by position, and each item carries a group id (IsShared), a Min/Max quantity, a product id
' and a description. dgvGruppi shows one row per group, and selecting a row fills dgvArt with that
' group's products. Additions append to Lista with key Count+1. Deletions rebuild Lista with keys
' 1..n, then call ReorderSharedAndItems and InitDati to redraw both grids.
Imports Priradex.Data

Imports ClassiGestionePosti
Imports ClassiInterfaccia

Public Class frmTipoUbicazioneArticoli

    ''' <summary>
    ''' The same object the caller passed in, changed in place, so edits remain on it whether the
    ''' dialog closes with OK or Abort.
    ''' </summary>
    Public TipoUbicazioneListaArticoli As clsTipoUbicazioneListaArticoli = Nothing
    ''' <summary>
    ''' Kept for the product search dialog and for the description lookups in GetDescArticolo.
    ''' </summary>
    Dim oConnection As Priradex.Data.IConnection = Nothing

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal oTipoUbicazioneListaArticoli As clsTipoUbicazioneListaArticoli)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        oConnection = Connection
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        TipoUbicazioneListaArticoli = oTipoUbicazioneListaArticoli

        ' Columns must exist before InitDati adds rows, because rows are built cell by cell in
        ' column order.
        InitColsGruppiArticoli()
        ' Keeps the two delete buttons at half the panel width whenever the panel is resized.
        AddHandler pnlGruppi.SizeChanged, Sub() SizePanelChanhged()
        InitDati()

    End Sub

    ''' <summary>
    ''' Rebuilds both grids from Lista. dgvArt is only cleared here and is refilled when the group
    ''' selection changes.
    ''' </summary>
    Private Sub InitDati()
        dgvGruppi.Rows.Clear()
        dgvArt.Rows.Clear()

        lblTipoUbicazione.Text = TipoUbicazioneListaArticoli.DscUbicazione

        Dim LstGruppiProcessed As New List(Of Long)
        For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
            Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
            ' One group row per distinct IsShared value, in Lista order. Min and Max come from the
            ' first item met for that group.
            If LstGruppiProcessed.Contains(oArticolo.IsShared) = False Then
                LstGruppiProcessed.Add(oArticolo.IsShared)
                Dim MyRowGruppo As DataGridViewRow = CreateRowGruppo(oArticolo.IsShared, oArticolo.Min, oArticolo.Max)
                dgvGruppi.Rows.Add(MyRowGruppo)
            End If
        Next oArtPair

    End Sub

    ''' <summary>
    ''' Width is half the parent's inner width. For example, a 300-pixel panel with 10 pixels of
    ''' padding on each side gives (300-20)/2 = 140.
    ''' </summary>
    Private Sub SizePanelChanhged()
        Me.btnGrpDEL.Width = ((Me.btnGrpDEL.Parent.Width - Me.btnGrpDEL.Parent.Padding.Horizontal) / 2)
        Me.btnArtDEL.Width = ((Me.btnArtDEL.Parent.Width - Me.btnArtDEL.Parent.Padding.Horizontal) / 2)
    End Sub

    Private Sub btnAbort_Click(sender As Object, e As EventArgs) Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnGrpDEL_Click(sender As Object, e As EventArgs) Handles btnGrpDEL.Click
        ' Does nothing unless a group row is selected.
        If dgvGruppi.SelectedRows.Count > 0 Then
            Dim IdShared As Long = dgvGruppi.SelectedRows(0).Cells("IDSHARED").Value
            Dim Ordine As Long = 0
            ' Keeps every item outside the selected group and renumbers the keys from 1. For
            ' example, items keyed 1..5 in groups 1,1,2,2,3, with group 2 deleted, become keys
            ' 1..3 in groups 1,1,3. The items' own Ordine values are not touched here.
            Dim DictArticoliModifica As New Dictionary(Of Long, clsTipoUbicazioneArticolo)
            For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
                Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
                If oArticolo.IsShared <> IdShared Then
                    Ordine += 1
                    DictArticoliModifica.Add(Ordine, oArticolo)
                End If
            Next oArtPair
            TipoUbicazioneListaArticoli.Lista = DictArticoliModifica
            clsTipoUbicazioneListaArticoli.ReorderSharedAndItems(TipoUbicazioneListaArticoli)
            ' Reloads the grids so the deleted group's row and products disappear.
            InitDati()
        End If
    End Sub

    Private Sub btnGrpADD_Click(sender As Object, e As EventArgs) Handles btnGrpADD.Click
        dgvArt.ClearSelection()
        dgvGruppi.ClearSelection()

        ' The id is computed before any input, but a group only comes into being once at least one
        ' product is added. Cancelling therefore uses no id, and the next call computes the same
        ' one.
        Dim NewIdShared As Long = GetNewIdShared()
        Dim MinimoQta As Long = 0
        Dim MassimoQta As Long = 0

        ' Non-numeric input in either prompt ends the method silently. Val returns a Double that
        ' is converted to Long, so a decimal answer is rounded.
        Dim ValQta As String = frmEvInputBox.GetInputValue("Quantità minima", "Quantità Minima richiesta (0 se opzionale):", "0", False)
        If IsNumeric(ValQta) = True Then
            MinimoQta = Val(ValQta)
            ' The maximum prompt is prefilled with the minimum just entered.
            ValQta = frmEvInputBox.GetInputValue("", "Quantità Massima richiesta:", MinimoQta.ToString, False)
            If IsNumeric(ValQta) = True Then
                MassimoQta = Val(ValQta)
                ' An equal minimum and maximum is accepted. Only a maximum below the minimum is
                ' rejected, with a message.
                If MassimoQta >= MinimoQta Then
                    Dim lstArticoli As New SortedList
                    Dim DscArticolo As String = ""

                    Dim fra As New ClassiArticolo.frmRicercaArticolo(oConnection, False, 0, 0, "", Nothing, Nothing, False, True)
                    If fra.ShowDialog = Windows.Forms.DialogResult.OK Then
                        lstArticoli = fra.IdArtsSelected
                    End If
                    ' The search form is closed and disposed whether or not the user confirmed.
                    ' Only the keys of IdArtsSelected are used, as product ids.
                    fra.Close()
                    fra.Dispose()
                    If lstArticoli.Count > 0 Then
                        Dim FirstInsert As Boolean = True
                        For Each oArticolo As DictionaryEntry In lstArticoli
                            DscArticolo = GetDescArticolo(oArticolo.Key)
                            Dim objArticoloNew As New clsTipoUbicazioneArticolo
                            objArticoloNew.IsShared = NewIdShared
                            objArticoloNew.Min = MinimoQta
                            objArticoloNew.Max = MassimoQta
                            objArticoloNew.IdArticolo = oArticolo.Key
                            objArticoloNew.DscArticolo = DscArticolo
                            ' Appending at Count+1 relies on the keys being exactly 1..Count.
                            ' Every deletion path renumbers them that way, so the new key cannot
                            ' collide with an existing one.
                            objArticoloNew.Ordine = TipoUbicazioneListaArticoli.Lista.Count + 1
                            TipoUbicazioneListaArticoli.Lista.Add(objArticoloNew.Ordine, objArticoloNew)
                            ' Only the first product adds the group row, since all selected
                            ' products share the new id.
                            If FirstInsert = True Then
                                FirstInsert = False
                                Dim MyRowGruppo As DataGridViewRow = CreateRowGruppo(objArticoloNew.IsShared, objArticoloNew.Min, objArticoloNew.Max)
                                dgvGruppi.Rows.Add(MyRowGruppo)
                            End If
                        Next oArticolo
                    End If
                Else
                    BoxMsgBox.MessageInfo("Massimo inferiore al minimo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the extended description of a product. It returns an empty string if the product is
    ''' not found or its description is null.
    ''' </summary>
    Private Function GetDescArticolo(ByVal IdArticolo As Long)
        Dim DscArticolo As String = ""

        Dim rs As IRecordSet = oConnection.ExecuteQuery("SELECT DESCRIZIONE_ESTESA FROM V_RICERCA_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO", New clsParameters(":pIDARTICOLO", IdArticolo))
        If rs.EOF = False AndAlso rs.Fields("DESCRIZIONE_ESTESA").IsNull = False Then
            DscArticolo = rs.Fields("DESCRIZIONE_ESTESA").Value.ToString
        End If
        ' The record set is closed before returning, in both the found and not-found cases.
        rs.Close()

        Return DscArticolo
    End Function

    Private Sub btnArtDEL_Click(sender As Object, e As EventArgs) Handles btnArtDEL.Click
        ' Both a group row and at least one product row must be selected. Otherwise nothing
        ' happens.
        If dgvGruppi.SelectedRows.Count > 0 Then
            Dim IdShared As Long = dgvGruppi.SelectedRows(0).Cells("IDSHARED").Value
            Dim Ordine As Long = 0

            If dgvArt.SelectedRows.Count > 0 Then
                ' Selecting every product of the group deletes the group itself, with the same
                ' rebuild as btnGrpDEL_Click. Exit Sub skips the partial removal below.
                If dgvArt.SelectedRows.Count = dgvArt.Rows.Count Then
                    Dim DictArticoliModifica As New Dictionary(Of Long, clsTipoUbicazioneArticolo)
                    For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
                        Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
                        If oArticolo.IsShared <> IdShared Then
                            Ordine += 1
                            DictArticoliModifica.Add(Ordine, oArticolo)
                        End If
                    Next oArtPair
                    TipoUbicazioneListaArticoli.Lista = DictArticoliModifica
                    clsTipoUbicazioneListaArticoli.ReorderSharedAndItems(TipoUbicazioneListaArticoli)
                    InitDati()
                    Exit Sub
                End If

                ' Products are matched by IdArticolo, so if the same product appears twice in the
                ' group, both entries are removed.
                Dim IdsArticoloEliminare As New List(Of Long)
                For Each MyRowART As DataGridViewRow In dgvArt.SelectedRows
                    Dim IdArticoloEliminare As Long = MyRowART.Cells("IDARTICOLO").Value
                    IdsArticoloEliminare.Add(IdArticoloEliminare)
                Next

                Dim DictArticoliModificaSel As New Dictionary(Of Long, clsTipoUbicazioneArticolo)
                For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
                    Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
                    ' An item is kept if it belongs to another group or is not among the selected
                    ' products. Kept items are renumbered from 1. For example, group 1 with
                    ' products A, B, C and B selected leaves A and C, keyed 1 and 2.
                    If oArticolo.IsShared <> IdShared OrElse IdsArticoloEliminare.Contains(oArticolo.IdArticolo) = False Then
                        Ordine += 1
                        DictArticoliModificaSel.Add(Ordine, oArticolo)
                    End If
                Next oArtPair
                TipoUbicazioneListaArticoli.Lista = DictArticoliModificaSel
                clsTipoUbicazioneListaArticoli.ReorderSharedAndItems(TipoUbicazioneListaArticoli)
                InitDati()
            End If
        End If
    End Sub

    Private Sub btnArtADD_Click(sender As Object, e As EventArgs) Handles btnArtADD.Click
        ' New products inherit the selected group's limits rather than asking for new ones.
        If dgvGruppi.SelectedRows.Count > 0 Then
            Dim IdShared As Long = dgvGruppi.SelectedRows(0).Cells("IDSHARED").Value
            Dim MinimoQta As Long = 0
            Dim MassimoQta As Long = 0

            For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
                Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
                ' The loop overwrites Min and Max on every match, so the values of the last item
                ' of the group in Lista order are used.
                If oArticolo.IsShared = IdShared Then
                    MinimoQta = oArticolo.Min
                    MassimoQta = oArticolo.Max
                End If
            Next oArtPair

            Dim lstArticoli As New SortedList
            Dim DscArticolo As String = ""

            Dim fra As New ClassiArticolo.frmRicercaArticolo(oConnection, False, 0, 0, "", Nothing, Nothing, False, True)
            If fra.ShowDialog = Windows.Forms.DialogResult.OK Then
                lstArticoli = fra.IdArtsSelected
            End If
            fra.Close()
            fra.Dispose()
            ' No duplicate check is made, so a product already in the group can be added again.
            If lstArticoli.Count > 0 Then
                For Each oArticolo As DictionaryEntry In lstArticoli
                    DscArticolo = GetDescArticolo(oArticolo.Key)
                    Dim objArticoloNew As New clsTipoUbicazioneArticolo
                    objArticoloNew.IsShared = IdShared
                    objArticoloNew.Min = MinimoQta
                    objArticoloNew.Max = MassimoQta
                    objArticoloNew.IdArticolo = oArticolo.Key
                    objArticoloNew.DscArticolo = DscArticolo
                    ' The key is Count+1, as in btnGrpADD_Click, which keeps the keys contiguous.
                    objArticoloNew.Ordine = TipoUbicazioneListaArticoli.Lista.Count + 1
                    TipoUbicazioneListaArticoli.Lista.Add(objArticoloNew.Ordine, objArticoloNew)
                Next oArticolo
                ' Calling the selection handler directly refreshes dgvArt. The group row already
                ' exists, so dgvGruppi needs no change.
                dgvGruppi_SelectionChanged(Me.dgvGruppi, New System.EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The column order here must match the cell order in CreateRowGruppo and CreateRowArticolo,
    ''' because those rows are filled by position. Code elsewhere reads cells by the names IDSHARED
    ''' and IDARTICOLO.
    ''' </summary>
    Private Sub InitColsGruppiArticoli()
        Dim col As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        col.Name = "IDSHARED"
        col.HeaderText = "Id"
        col.Visible = True
        dgvGruppi.Columns.Add(col)
        col = New DataGridViewTextBoxColumn()
        col.Name = "MIN"
        col.HeaderText = "Minimo"
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvGruppi.Columns.Add(col)
        col = New DataGridViewTextBoxColumn()
        col.Name = "MAX"
        col.HeaderText = "Massimo"
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvGruppi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn()
        ' Hidden, but btnArtDEL_Click reads it to know which products to remove.
        col.Name = "IDARTICOLO"
        col.Visible = False
        dgvArt.Columns.Add(col)
        col = New DataGridViewTextBoxColumn()
        col.Name = "ORDINE"
        col.HeaderText = "Ord."
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvArt.Columns.Add(col)
        col = New DataGridViewTextBoxColumn()
        col.Name = "DSC_ARTICOLO"
        col.HeaderText = "Prodotto"
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvArt.Columns.Add(col)
    End Sub

    ''' <summary>
    ''' Returns one more than the highest group id present, or 1 for an empty Lista. For example,
    ''' groups 1 and 3 give 4, so gaps are never filled.
    ''' </summary>
    Private Function GetNewIdShared() As Long
        Dim lastValue As Long = 0
        For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
            Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
            lastValue = Math.Max(lastValue, oArticolo.IsShared)
        Next oArtPair
        lastValue += 1
        Return lastValue
    End Function

    ''' <summary>
    ''' Cells are added as id, minimum, maximum, matching the dgvGruppi columns.
    ''' </summary>
    Private Function CreateRowGruppo(ByVal IdShared As Long, ByVal Minimo As Long, ByVal Massimo As Long) As DataGridViewRow
        Dim MyRowGruppo As New DataGridViewRow()
        Dim cell As New DataGridViewTextBoxCell()
        cell.Value = IdShared
        MyRowGruppo.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = Minimo
        MyRowGruppo.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = Massimo
        MyRowGruppo.Cells.Add(cell)

        Return MyRowGruppo
    End Function

    ''' <summary>
    ''' Cells are added as product id, order, description, matching the dgvArt columns. The order
    ''' cell shows the item's Ordine property, not its Lista key.
    ''' </summary>
    Private Function CreateRowArticolo(ByVal IdArticolo As Long, ByVal Ordine As Long, ByVal DscArticolo As String) As DataGridViewRow
        Dim MyRowArticolo As New DataGridViewRow()
        Dim cell As New DataGridViewTextBoxCell()
        cell.Value = IdArticolo
        MyRowArticolo.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = Ordine
        MyRowArticolo.Cells.Add(cell)
        cell = New DataGridViewTextBoxCell()
        cell.Value = DscArticolo
        MyRowArticolo.Cells.Add(cell)

        Return MyRowArticolo
    End Function

    Private Sub dgvGruppi_SelectionChanged(sender As Object, e As EventArgs) Handles dgvGruppi.SelectionChanged
        ' Cleared first, so with no group selected the product grid stays empty.
        dgvArt.Rows.Clear()

        If dgvGruppi.SelectedRows.Count > 0 Then
            Dim IdShared As Long = dgvGruppi.SelectedRows(0).Cells("IDSHARED").Value

            For Each oArtPair As KeyValuePair(Of Long, clsTipoUbicazioneArticolo) In TipoUbicazioneListaArticoli.Lista
                Dim oArticolo As clsTipoUbicazioneArticolo = oArtPair.Value
                ' Products appear in Lista enumeration order.
                If oArticolo.IsShared = IdShared Then
                    Dim MyRowArticolo As DataGridViewRow = CreateRowArticolo(oArticolo.IdArticolo, oArticolo.Ordine, oArticolo.DscArticolo)
                    dgvArt.Rows.Add(MyRowArticolo)
                End If
            Next oArtPair
        End If
    End Sub

End Class
