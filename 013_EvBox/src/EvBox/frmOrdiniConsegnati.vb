' Shows a dialog of orders in a chosen progress state, lets the operator search them by code
' (on-screen keypad or text box), flag rows, inspect the lines of the chosen order, and either
' confirm it or mark all flagged orders as deleted. The constructor stores the proposed filters
' and, in preloaded mode, fills the orders grid right away. Every change to Filter either hides
' and flags the already-loaded rows or, when not preloaded, reloads the grid by a parsed id.
' Assigning IdDoc enables the confirm button and reloads the lines grid. Orders gathers the
' flagged rows for deletion.
Namespace EvBox
Public Class frmOrdiniConsegnati
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Backing field of IdDoc; 0 means no order is chosen and keeps the confirm button disabled.
    ''' </summary>
    Private nIdDoc As Long = 0
    ''' <summary>
    ''' Only used when one of the random or daily order-number properties is enabled; blank adds no
    ''' condition on the random id.
    ''' </summary>
    Private cIdRandomProposed As String = ""
    Private nIdDocProposed As Long = 0
    Private nIdVendProposed As Long = 0
    Private nIdTipDocProposed As Long = 0
    ''' <summary>
    ''' 0 means no state was proposed, so LoadGridORDINI falls back to RIO_PRONTO.
    ''' </summary>
    Private nIdStatoAvanzamentoProposed As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0

    Private oConnection As Priradex.Data.IConnection = Nothing
    Private cFilter As String = ""
    Private ClientPC As ClassiInterfaccia.ClientPC = Nothing

    ''' <summary>
    ''' "DOCUMENTI" filters the query by document id and "VENDITE" by sale id; any other value adds
    ''' no id condition.
    ''' </summary>
    Private cModRicerca As String = ""

    ''' <summary>
    ''' True loads every matching order once, and Filter then only hides, shows and flags rows;
    ''' False leaves the grid empty until a code is entered, and each code then reloads it from the
    ''' database.
    ''' </summary>
    Private lLoadGridProposed As Boolean = True

    Public Sub New(Connection As Priradex.Data.IConnection, ClientPC As ClassiInterfaccia.ClientPC, LoadGridProposed As Boolean, ModRicerca As String, Optional cIdrandom As String = "", Optional IdDoc As Long = 0, Optional IdVend As Long = 0, Optional ByVal IdTipDocProposed As Long = 0, Optional ByVal IdStatoAvanzamento As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0)
        InitializeComponent()
        Me.oConnection = Connection
        Me.ClientPC = ClientPC
        Me.cIdRandomProposed = cIdrandom
        Me.nIdDocProposed = IdDoc
        Me.nIdVendProposed = IdVend
        Me.nIdTipDocProposed = IdTipDocProposed
        Me.nIdStatoAvanzamentoProposed = IdStatoAvanzamento
        cModRicerca = ModRicerca
        ' The handler is attached before the first load, so keypad input is routed to Filter from
        ' the start.
        AddHandler usrKeyboardNumeric.ButtonPressed, AddressOf NumberKeyPressed
        Me.lLoadGridProposed = LoadGridProposed
        ' In non-preloaded mode neither grid gets its columns until the first search calls
        ' LoadGridORDINI.
        If lLoadGridProposed Then
            LoadGridORDINI()
        End If
    End Sub

    Private Sub NumberKeyPressed(Tasto As ClassiInterfaccia.usrTasto)
        ' ENTER confirms only when an order is chosen; without one the press does nothing.
        If Tasto.ValueChar = "ENTER" Then
            If IdDoc > 0 Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        ElseIf Tasto.ValueChar = "DELETE" Then
            txtCodice.Text = ""
            ' Removes the last character, e.g. "123" becomes "12"; a one-character filter becomes
            ' empty, which resets the grid in the setter.
            If Filter.Length > 1 Then
                Filter = Filter.Substring(0, Filter.Length - 1)
            Else
                Filter = ""
            End If
        Else
            ' Each digit goes through the Filter setter, so the grid is re-filtered, or reloaded,
            ' on every keypress.
            Filter &= Tasto.ValueChar
        End If
        txtCodice.Focus()
    End Sub

    Private Property Filter As String
        Get
            Return cFilter
        End Get
        Set(value As String)
            ' Setting this property has side effects on both grids, so even reassigning the same
            ' value re-applies the filter.
            cFilter = value
            If cFilter.Trim = "" Then
                lblTitleOrdini.Text = "Ordini da CONSEGNARE"
            Else
                lblTitleOrdini.Text = "Ricerca Ordine " & cFilter.Trim
            End If
            ' An empty filter unflags and shows every row and clears the chosen order; the lines
            ' grid is not cleared, because IdDoc only reloads it for values above 0.
            If cFilter.Length = 0 Then
                IdDoc = 0
                For Each oRow As DataGridViewRow In dgvORDINI.Rows
                    oRow.Cells(GetColumnIndex("IMAGE_INDEX")).Value = 0
                    oRow.Cells(GetColumnIndex("IMAGE")).Value = ImageListFLAG.Images(0)
                    oRow.Visible = True
                Next
                dgvORDINI.ClearSelection()
                dgvORDINI.Refresh()
                My.Application.DoEvents()
                txtCodice.Focus()
            Else
                If lLoadGridProposed Then
                    For Each oRow As DataGridViewRow In dgvORDINI.Rows
                        ' An exact match on the displayed order code flags the row and chooses its
                        ' document. If several rows match, the last one wins, and each match
                        ' reloads the lines grid.
                        If oRow.Cells(GetColumnIndex("IDORDINE")).Value = cFilter Then
                            oRow.Visible = True
                            oRow.Cells(GetColumnIndex("IMAGE_INDEX")).Value = 1
                            oRow.Cells(GetColumnIndex("IMAGE")).Value = ImageListFLAG.Images(1)
                            IdDoc = CLng(oRow.Cells(GetColumnIndex("IDDOC")).Value)
                        Else
                            ' Rows whose document id starts with the trimmed filter stay visible
                            ' but keep their current flag. For example, filter "12" keeps IDDOC
                            ' "125" visible and hides IDDOC "34".
                            If oRow.Cells(GetColumnIndex("IDDOC")).Value.ToString.StartsWith(cFilter.Trim, StringComparison.Ordinal) Then
                                oRow.Visible = True
                            Else
                                oRow.Cells(GetColumnIndex("IMAGE_INDEX")).Value = 0
                                oRow.Cells(GetColumnIndex("IMAGE")).Value = ImageListFLAG.Images(0)
                                oRow.Visible = False
                            End If
                        End If
                    Next
                Else
                    If cModRicerca = "DOCUMENTI" Then
                        ' On a failed parse TryParse sets the target to 0, so a non-numeric code
                        ' clears the proposed id and no reload happens.
                        If Long.TryParse(cFilter, nIdDocProposed) Then
                            LoadGridORDINI()
                        End If
                    ElseIf cModRicerca = "VENDITE" Then
                        If Long.TryParse(cFilter, nIdVendProposed) Then
                            LoadGridORDINI()
                            ' Cleared after the load so this sale id no longer satisfies the load
                            ' condition in LoadGridORDINI on later reloads.
                            nIdVendProposed = 0
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        ' Abort tells the caller that no order was confirmed.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOrdineConsegnato_Click(sender As System.Object, e As System.EventArgs) Handles btnOrdineConsegnato.Click
        ' The button is also disabled by the IdDoc setter when no order is chosen.
        If IdDoc > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Property IdDoc As Long
        Get
            Return nIdDoc
        End Get
        Set(value As Long)
            nIdDoc = value
            ' Enablement follows the value, so every path that assigns IdDoc keeps the confirm
            ' button consistent.
            btnOrdineConsegnato.Enabled = (nIdDoc > 0)
            If nIdDoc > 0 Then
                LoadGridRIGHE()
            End If
        End Set
    End Property

    Public ReadOnly Property Orders As SortedList
        Get
            Dim oList As New SortedList
            For Each oRow As DataGridViewRow In dgvORDINI.Rows
                ' Cells(0) is the hidden IMAGE_INDEX column, where 1 means flagged. Hidden rows
                ' are included, so flags set before narrowing the filter still count.
                If oRow.Cells(0).Value = 1 Then
                    Dim IdDoc As String = oRow.Cells(GetColumnIndex("IDDOC")).Value.ToString
                    ' Keys are document ids as strings, so duplicates are skipped and the list
                    ' sorts as text, e.g. "10" before "9".
                    If Not oList.ContainsKey(IdDoc) Then
                        oList.Add(IdDoc, IdDoc)
                    End If
                End If
            Next
            Return oList
        End Get
    End Property


    ''' <summary>
    ''' Linear scan by DataPropertyName on each call; returns -1 when no column has that name.
    ''' </summary>
    Private Function GetColumnIndex(PropertyName As String) As Integer
        Dim nRV As Integer = -1
        For Each oColumn As DataGridViewColumn In dgvORDINI.Columns
            If oColumn.DataPropertyName = PropertyName Then
                nRV = oColumn.Index
                Exit For
            End If
        Next
        Return nRV
    End Function

    ''' <summary>
    ''' Column order matters: IMAGE_INDEX must stay at index 0 because Orders and the mouse-click
    ''' handler read Cells(0) directly.
    ''' </summary>
    Private Sub InitGridORDINI()
        Dim oCol As DataGridViewTextBoxColumn = Nothing
        Dim oColImage As DataGridViewImageColumn = Nothing
        dgvORDINI.Rows.Clear()
        dgvORDINI.Columns.Clear()

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = ""
        oCol.Visible = False
        oCol.DataPropertyName = "IMAGE_INDEX"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        dgvORDINI.Columns.Add(oCol)

        ' Shows the flag image chosen by the IMAGE_INDEX value (0 unflagged, 1 flagged) from
        ' ImageListFLAG.
        oColImage = New DataGridViewImageColumn(False)
        oColImage.HeaderText = ""
        oColImage.Visible = True
        oColImage.DataPropertyName = "IMAGE"
        oColImage.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColImage.Width = 40
        dgvORDINI.Columns.Add(oColImage)

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = ""
        oCol.Visible = False
        oCol.DataPropertyName = "IDDOC"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        dgvORDINI.Columns.Add(oCol)

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = ""
        oCol.Visible = True
        oCol.DataPropertyName = "DATA_ORA"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvORDINI.Columns.Add(oCol)

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = ""
        oCol.Visible = True
        oCol.DataPropertyName = "IDORDINE"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvORDINI.Columns.Add(oCol)
    End Sub

    ''' <summary>
    ''' Builds cells in column order; every column other than the two image columns reads the
    ''' recordset field of the same name, so the query must return IDDOC, DATA_ORA and IDORDINE.
    ''' </summary>
    Private Function GetNewRowORDINI(oRS As Priradex.Data.IRecordSet) As DataGridViewRow
        Dim oCell As DataGridViewTextBoxCell = Nothing
        Dim oCellImage As DataGridViewImageCell = Nothing
        Dim oRow As New DataGridViewRow
        oRow.Height = dgvORDINI.RowTemplate.Height
        oRow.DefaultCellStyle = dgvORDINI.DefaultCellStyle
        For Each oColD As DataGridViewColumn In dgvORDINI.Columns
            If oColD.DataPropertyName = "IMAGE_INDEX" Then
                oCell = New DataGridViewTextBoxCell
                ' New rows always start unflagged.
                oCell.Value = 0
                oRow.Cells.Add(oCell)
            ElseIf oColD.DataPropertyName = "IMAGE" Then
                oCellImage = New DataGridViewImageCell
                oCellImage.Value = ImageListFLAG.Images(0)
                oCellImage.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oRow.Cells.Add(oCellImage)
            Else
                oCell = New DataGridViewTextBoxCell
                ' Values are stored as strings, which is why the Filter setter compares them with
                ' the typed text.
                oCell.Value = oRS.Fields(oColD.DataPropertyName).Value.ToString
                oRow.Cells.Add(oCell)
            End If
        Next
        Return oRow
    End Function

    Private Sub LoadGridORDINI()
        ' Both grids are rebuilt first, so a reload always drops previous rows, flags and order
        ' lines.
        InitGridORDINI()
        InitGridRIGHE()
        ' In non-preloaded mode the database is queried only when a document or sale id has been
        ' proposed.
        If lLoadGridProposed OrElse nIdVendProposed > 0 OrElse nIdDocProposed > 0 Then
            Try
                Dim Sql As String = ""
                ' Either property switches the displayed order code from the document id to the
                ' random_ordini id.
                Dim UseRandomId As Boolean = (ClientPC.ProprietaGenerali.GetProprieta("NUMERO_ORDINE_CASUALE_SU_COMANDA", "DISABILITATO") = "ABILITATO" OrElse ClientPC.ProprietaGenerali.GetProprieta("NUMERO_ORDINE_GIORNALIERO_SU_COMANDA", "DISABILITATO") = "ABILITATO")

                Sql = "select d.iddoc, d.data_ins, to_char(d.data_ins, 'DD-MM-YY HH24.MI') as DATA_ORA"
                If UseRandomId Then
                    Sql &= " , r.idrandom as idordine"
                Else
                    Sql &= " , d.iddoc as idordine"
                End If
                Sql &= " from "
                Sql &= " vendite v, "
                Sql &= " documenti d "
                If UseRandomId Then
                    Sql &= " , random_ordini r"
                End If
                ' Each optional condition ends with " and ", so the fixed conditions below always
                ' complete the WHERE clause. Example with DOCUMENTI, id 42 and no random id:
                ' "d.iddoc = 42 and v.iddoc = 42 and v.idstato_avanzamento = … and d.idtip_doc =
                ' 16 and d.idstato = 0 and v.idstato = 0 and v.iddoc = d.iddoc".
                Sql &= " where"
                If UseRandomId Then
                    Sql &= " d.iddoc = r.iddoc "
                    Sql &= " and "
                    If cIdRandomProposed.Trim <> "" Then
                        Sql &= " r.idrandom = '" & cIdRandomProposed.Replace("'", "''") & "'"
                        Sql &= " and "
                    End If
                End If
                If cModRicerca = "DOCUMENTI" Then
                    If nIdDocProposed > 0 Then
                        Sql &= " d.iddoc = " & nIdDocProposed.ToString
                        Sql &= " and "
                        Sql &= " v.iddoc = " & nIdDocProposed.ToString
                        Sql &= " and "
                    End If
                ElseIf cModRicerca = "VENDITE" Then
                    If nIdVendProposed > 0 Then
                        Sql &= " v.idvend = " & nIdVendProposed.ToString
                        Sql &= " and "
                    End If
                End If
                If nIdStatoAvanzamentoProposed <> 0 Then
                    Sql &= " v.idstato_avanzamento = " & nIdStatoAvanzamentoProposed
                Else
                    Sql &= " v.idstato_avanzamento = " & ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.RIO_PRONTO
                End If
                Sql &= " and"
                If nIdTipDocProposed > 0 Then
                    Sql &= " d.idtip_doc = " & nIdTipDocProposed.ToString
                Else
                    ' With no proposed document type the query falls back to type 16.
                    Sql &= " d.idtip_doc = " & CLng(16).ToString
                End If
                Sql &= " and"
                Sql &= " d.idstato = 0"
                Sql &= " and"
                Sql &= " v.idstato = 0"
                Sql &= " and"
                Sql &= " v.iddoc = d.iddoc"

                ' The join with vendite gives one row per sale line, and grouping reduces it to
                ' one row per document.
                Sql &= " group by d.data_ins, to_char(d.data_ins, 'DD-MM-YY HH24.MI'), d.iddoc"
                If UseRandomId Then
                    Sql &= " , r.idrandom"
                End If
                ' Oldest insertion first, with the document id as tie-breaker.
                Sql &= " order by d.data_ins, d.iddoc"


                ' Any query error is reported, and the grid keeps whatever rows were added before
                ' it.
                Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(Sql)
                Do While Not oRS.EOF
                    dgvORDINI.Rows.Add(GetNewRowORDINI(oRS))
                    oRS.MoveNext()
                Loop
                oRS.Close()
            Catch ex As Exception
                ClassiInterfaccia.BoxMsgBox.Message("Errore durante il caricamento degli ordini." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)

            End Try
        End If
        ' Clearing the current cell leaves no row looking chosen, but IdDoc keeps its previous
        ' value.
        dgvORDINI.ClearSelection()
        dgvORDINI.CurrentCell = Nothing
        txtCodice.Focus()
        ' Rebuilds the lines grid after a search by sale id; it is filled only if IdDoc is already
        ' above 0.
        If Not lLoadGridProposed AndAlso nIdVendProposed > 0 Then
            LoadGridRIGHE()
        End If
    End Sub

    Private Sub InitGridRIGHE()
        Dim oCol As DataGridViewTextBoxColumn = Nothing
        dgvRIGHE.Rows.Clear()
        dgvRIGHE.Columns.Clear()

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = ""
        oCol.Visible = False
        ' Hidden column 0; the row-navigation buttons target Cells(1) because a cell in a hidden
        ' column cannot be made current.
        oCol.DataPropertyName = "IDVEND"
        dgvRIGHE.Columns.Add(oCol)

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = "Prodotto"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCol.Visible = True
        oCol.DataPropertyName = "ARTICOLO"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvRIGHE.Columns.Add(oCol)

        oCol = New DataGridViewTextBoxColumn
        oCol.HeaderText = "Q.tà"
        oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCol.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        oCol.Visible = True
        oCol.DataPropertyName = "QTA"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvRIGHE.Columns.Add(oCol)
    End Sub

    ''' <summary>
    ''' Cells are added in the same fixed order as the columns in InitGridRIGHE; changing one
    ''' requires changing the other.
    ''' </summary>
    Private Function GetNewRowRIGHE(oRS As Priradex.Data.IRecordSet) As DataGridViewRow
        Dim oRow As New DataGridViewRow
        Dim oCell As DataGridViewTextBoxCell = Nothing
        oRow.Height = dgvRIGHE.RowTemplate.Height
        oRow.DefaultCellStyle = dgvRIGHE.DefaultCellStyle

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("IDVEND").Value
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("ARTICOLO").Value.ToString
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        ' Rounds to a whole number with group separators, e.g. 1234.6 shows as "1,235" where the
        ' comma is the group separator.
        oCell.Value = Format(oRS.Fields("QTA").Value, "#,##0")
        oRow.Cells.Add(oCell)

        Return oRow
    End Function

    Private Sub LoadGridRIGHE()
        ' Always rebuilds the grid, so calling this with IdDoc 0 simply empties it.
        InitGridRIGHE()
        If IdDoc > 0 Then
            Try
                Dim Sql As String = ""
                Sql = "select "
                Sql &= " v.idvend,"
                Sql &= " a.descr as articolo,"

                ' nvl turns a missing quantity into 0 so the formatting above always receives a
                ' number.
                Sql &= " nvl(v.qta,0) as qta"

                Sql &= " from"
                Sql &= " vendite v, articoli a"
                Sql &= " where"
                Sql &= " v.iddoc = " & IdDoc.ToString
                Sql &= " and"
                Sql &= " v.idstato = 0"
                Sql &= " and"
                ' Only active lines in the RIO_PRONTO state are listed; the inner join with
                ' articoli also drops lines without a matching article.
                Sql &= " v.idstato_avanzamento = " & ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.RIO_PRONTO
                Sql &= " and"
                Sql &= " v.idarticolo = a.idarticolo"

                Dim oRS As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(Sql)
                Do While Not oRS.EOF
                    dgvRIGHE.Rows.Add(GetNewRowRIGHE(oRS))
                    oRS.MoveNext()
                Loop
                oRS.Close()
            Catch ex As Exception
                ClassiInterfaccia.BoxMsgBox.Message("Errore durante il caricamento delle righe dell'ordine." & vbCrLf & ex.Message, MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)

            End Try
        End If
        txtCodice.Focus()
    End Sub

    Private Sub btnORDINI_UP_Click(sender As System.Object, e As System.EventArgs) Handles btnORDINI_UP.Click
        Try
            ' GetPreviousRow with the Visible state skips rows hidden by the filter and returns -1
            ' at the top. When no row is current, CurrentRow is Nothing and the empty Catch makes
            ' the press do nothing.
            Dim nIndex As Integer = dgvORDINI.Rows.GetPreviousRow(dgvORDINI.CurrentRow.Index, DataGridViewElementStates.Visible)
            If nIndex >= 0 Then
                dgvORDINI.ClearSelection()
                ' DATA_ORA is a visible column, so it can be made current. Moving the selection
                ' does not flag the row or change IdDoc; only a mouse click does.
                dgvORDINI.CurrentCell = dgvORDINI.Rows(nIndex).Cells(GetColumnIndex("DATA_ORA"))
                dgvORDINI.Rows(nIndex).Selected = True
                dgvORDINI.Refresh()
            End If
        Catch ex As Exception

        End Try
        txtCodice.Focus()
    End Sub

    Private Sub btnORDINI_DN_Click(sender As System.Object, e As System.EventArgs) Handles btnORDINI_DN.Click
        Try
            ' Same as the up button, moving to the next visible row; -1 at the bottom leaves the
            ' selection unchanged.
            Dim nIndex As Integer = dgvORDINI.Rows.GetNextRow(dgvORDINI.CurrentRow.Index, DataGridViewElementStates.Visible)
            If nIndex >= 0 Then
                dgvORDINI.ClearSelection()
                dgvORDINI.CurrentCell = dgvORDINI.Rows(nIndex).Cells(GetColumnIndex("DATA_ORA"))
                dgvORDINI.Rows(nIndex).Selected = True
                dgvORDINI.Refresh()
            End If
        Catch ex As Exception

        End Try
        txtCodice.Focus()
    End Sub

    Private Sub btnRIGHE_UP_Click(sender As System.Object, e As System.EventArgs) Handles btnRIGHE_UP.Click
        Try
            ' The lines grid is never filtered, so plain index arithmetic is enough here.
            Dim nIndex As Integer = dgvRIGHE.CurrentRow.Index
            If nIndex > 0 Then
                dgvRIGHE.ClearSelection()
                dgvRIGHE.CurrentCell = dgvRIGHE.Rows(nIndex - 1).Cells(1)
                dgvRIGHE.Rows(nIndex - 1).Selected = True
                dgvRIGHE.Refresh()
            End If
        Catch ex As Exception

        End Try
        txtCodice.Focus()
    End Sub

    Private Sub btnRIGHE_DN_Click(sender As System.Object, e As System.EventArgs) Handles btnRIGHE_DN.Click
        Try
            Dim nIndex As Integer = dgvRIGHE.CurrentRow.Index
            ' Stops at the last row; with an empty grid or no current row the Catch absorbs the
            ' error.
            If nIndex < dgvRIGHE.RowCount - 1 Then
                dgvRIGHE.ClearSelection()
                dgvRIGHE.CurrentCell = dgvRIGHE.Rows(nIndex + 1).Cells(1)
                dgvRIGHE.Rows(nIndex + 1).Selected = True
                dgvRIGHE.Refresh()
            End If
        Catch ex As Exception

        End Try
        txtCodice.Focus()
    End Sub

    Private Sub dgvORDINI_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dgvORDINI.MouseClick
        ' Acts on the first selected row and toggles its flag between 0 and 1.
        If dgvORDINI.SelectedRows.Count > 0 Then
            If dgvORDINI.SelectedRows(0).Cells(0).Value = 0 Then
                dgvORDINI.SelectedRows(0).Cells(0).Value = 1
            Else
                dgvORDINI.SelectedRows(0).Cells(0).Value = 0
            End If
            ' The image is taken from the new IMAGE_INDEX value, so the icon always matches the
            ' flag.
            dgvORDINI.SelectedRows(0).Cells(GetColumnIndex("IMAGE")).Value = ImageListFLAG.Images(dgvORDINI.SelectedRows(0).Cells(GetColumnIndex("IMAGE_INDEX")).Value)
            ' The row becomes the chosen order even when the click unflags it, so its lines are
            ' still shown.
            IdDoc = CLng(dgvORDINI.SelectedRows(0).Cells(GetColumnIndex("IDDOC")).Value)
        End If
        dgvORDINI.Refresh()
        My.Application.DoEvents()
        txtCodice.Focus()
    End Sub

    Private Sub btnElimina_Click(sender As System.Object, e As System.EventArgs) Handles btnElimina.Click
        ' Only flagged rows are deleted, not the row chosen through IdDoc.
        Dim oList As SortedList = Orders
        If oList.Count > 0 Then
            Dim cMsg As String = "Eliminare gli ordini selezionati ?"
            Dim Response As MsgBoxResult = ClassiInterfaccia.BoxMsgBox.Message(cMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Drawing.ContentAlignment.MiddleCenter)
            If Response = MsgBoxResult.Yes Then
                Dim lRes As Boolean = False
                Dim oProgressBar As New ClassiInterfaccia.frmProgressBar
                oProgressBar.MaxValue = oList.Count
                oProgressBar.Value = 0
                oProgressBar.ApplyHourglassImage()
                ' TopMost and the DoEvents calls keep the progress window visible and repainted
                ' while the loop runs on the UI thread.
                oProgressBar.TopMost = True
                oProgressBar.Show()
                My.Application.DoEvents()
                Try
                    Dim Sql As String = ""
                    Dim nIdDoc As Long = 0
                    ' All updates share one transaction; any exception rolls back every order, so
                    ' either all flagged orders are marked or none are.
                    oConnection.BeginTransaction()
                    For Each oDiRe As DictionaryEntry In oList
                        oProgressBar.Value += 1
                        nIdDoc = CLng(oDiRe.Value.ToString)
                        oProgressBar.InfoText = "Eliminazione Ordine " & nIdDoc.ToString
                        My.Application.DoEvents()
                        If nIdDoc > 0 Then
                            Sql = "update vendite"
                            Sql &= " set "
                            ' Every sale line of the document is set to RIO_ELIMINATO, whatever
                            ' its current state.
                            Sql &= " idstato_avanzamento = " & ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.RIO_ELIMINATO
                            Sql &= " where "
                            Sql &= " iddoc = " & nIdDoc.ToString

                            oConnection.ExecuteNonQuery(Sql, False)
                        End If
                    Next
                    oConnection.EndTransaction()
                    lRes = True
                Catch ex As Exception
                    oConnection.RollBack()
                    lRes = False
                End Try
                oProgressBar.Close()
                oProgressBar.Dispose()
                If lRes Then
                    ClassiInterfaccia.BoxMsgBox.Message("Eliminazione terminata.", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
                    ' Closing with Abort keeps the caller from treating a deletion as a
                    ' confirmation.
                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'emilinazione.", MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)
                End If
            End If
        Else
            ClassiInterfaccia.BoxMsgBox.Message("Selezionare almeno un ordine", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
        End If
        txtCodice.Focus()
    End Sub

    Private Sub frmOrdiniConsegnati_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' Focus is kept on the code box so scanner or keyboard input always reaches it.
        txtCodice.Focus()
    End Sub

    Private Sub frmOrdiniConsegnati_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        txtCodice.Focus()
    End Sub

    Private Sub txtCodice_GotFocus(sender As Object, e As System.EventArgs) Handles txtCodice.GotFocus
        ' Selecting all text lets the next code replace the previous one instead of being
        ' appended.
        txtCodice.SelectAll()
    End Sub

    Private Sub txtCodice_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtCodice.KeyDown
        If txtCodice.Enabled Then
            ' Enter or LineFeed, as a scanner may send, applies the whole box text as the filter
            ' and replaces any filter built with the keypad.
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.LineFeed Then
                Filter = txtCodice.Text
            End If
        End If
    End Sub

    Private Sub frmOrdiniConsegnati_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        txtCodice.Focus()
    End Sub
End Class
End Namespace
