' Maintains list types (rows of tipo_listino) and, for the selected one, its weekly time bands
' (listino_fasce). The upper grid is bound to a recordset of list types; setting
' IdTipoListinoSelected either clears the selection and disables the band area or reloads the
' lower grid with one row per active band plus a placeholder row for each weekday that has none.
' Band times are edited through two time pickers laid over the current row, which write "HH.mm"
' text back into the cells. Saving checks every row, checks overlaps within the same day and
' against other list types' active bands, then closes the current active bands and inserts the
' grid's defined rows as new ones in one transaction.
Imports Priradex.Data
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiInterfaccia.frmBoxMenu

Public Class frmTipoListino
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Used for every query and transaction, so it must be set before any load runs.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' Stays open while it is the DataSource of dgvTIPO_LISTINO; LoadTipoListino closes it before
    ''' binding a new one.
    ''' </summary>
    Private oRSTipoListino As IRecordSet = Nothing
    ''' <summary>
    ''' Backing field for IdTipoListinoSelected, where -1 means no list type is chosen; assign
    ''' through the property so the band grid is reloaded or disabled to match.
    ''' </summary>
    Private nTipoListinoSelected As Long = -1
    ''' <summary>
    ''' Tells btnSaveListino_Click whether the edit panel is creating a list type (insert) or
    ''' renaming the selected one (update); CloseEditTipoListino resets it to False.
    ''' </summary>
    Private lAppendListino As Boolean = False

    ''' <summary>
    ''' Text shown in band cells for "no band". The load query writes it, and OpenEditFascia,
    ''' btnNewFascia_Click, btnDelFascia_Click and btnSave_Click all compare against it, so it must
    ''' stay identical everywhere.
    ''' </summary>
    Private Const DescFasciaUndefined As String = "Non Definito"
    ''' <summary>
    ''' Cell indexes in dgvFASCE, in the order InitGridFasce adds columns and CreateRowFasce adds
    ''' cells: 0 list type id, 1 day id, 2 day description, 3 start, 4 end. btnSave_Click also uses
    ''' the literals 1 to 4 for these columns.
    ''' </summary>
    Private Const nColIdGiorno = 1
    Private Const nColDescrGiorno = 2
    Private Const nColInizio = 3
    Private Const nColFine = 4


#Region "Connessione al Database"
    ''' <summary>
    ''' Connection is assigned before the grid set-up and LoadTipoListino because loading runs a
    ''' query on it; the grid set-up also prepares the band grid and leaves its controls disabled.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Connection = Connection
        InitGridTipoListino()
        LoadTipoListino()
    End Sub

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oConnection = Value
        End Set
    End Property

#End Region

#Region "Tipo Listino"
    ''' <summary>
    ''' Columns are built by hand with AutoGenerateColumns off, so only these two exist: hidden
    ''' column 0 holds the id read by GetIdTipoListinoByRow, and column 1 holds the description read
    ''' by GetDescrTipoListinoByRow.
    ''' </summary>
    Private Sub InitGridTipoListino()
        dgvTIPO_LISTINO.AutoGenerateColumns = False
        dgvTIPO_LISTINO.Columns.Clear()

        Dim oColT As New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "IDTIPO_LISTINO"
        oColT.HeaderText = ""
        oColT.Visible = False
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        oColT.Width = oColT.MinimumWidth
        dgvTIPO_LISTINO.Columns.Add(oColT)

        oColT = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "DESCR"
        oColT.HeaderText = "Descrizione"
        oColT.Visible = True
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oColT.Width = oColT.MinimumWidth
        dgvTIPO_LISTINO.Columns.Add(oColT)

        ' The band grid is prepared here as well, so it has columns from the moment the form is
        ' constructed.
        InitGridFasce()
    End Sub

    ''' <summary>
    ''' Also called at the start of each band load, so the grid is rebuilt with a fresh column set
    ''' and the time pickers are hidden before new rows are added.
    ''' </summary>
    Private Sub InitGridFasce()
        ' Disables the band buttons and grid and hides the pickers until a list type's bands have
        ' loaded.
        EnableDisableFasce(False)

        ' This grid is filled row by row rather than bound; DataPropertyName serves as a label
        ' here, and OpenEditFascia uses it to find the start and end columns.
        dgvFASCE.AutoGenerateColumns = False
        dgvFASCE.Columns.Clear()
        dgvFASCE.RowHeadersVisible = False

        Dim oColT As New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "IDTIPO_LISTINO"
        oColT.HeaderText = ""
        oColT.Visible = False
        oColT.Width = oColT.MinimumWidth
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        dgvFASCE.Columns.Add(oColT)

        oColT = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "IDGIORNO"
        oColT.HeaderText = ""
        oColT.Visible = False
        oColT.Width = oColT.MinimumWidth
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        dgvFASCE.Columns.Add(oColT)

        oColT = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "GIORNO_SETTIMANA"
        oColT.HeaderText = "Giorno"
        oColT.Visible = True
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvFASCE.Columns.Add(oColT)

        oColT = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "INIZIO_FASCIA"
        oColT.HeaderText = "Dalle Ore"
        oColT.Visible = True
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        ' The time columns are exactly as wide as the pickers, so a picker placed over a cell
        ' covers it.
        oColT.Width = oraINIZIO.Width
        dgvFASCE.Columns.Add(oColT)

        oColT = New System.Windows.Forms.DataGridViewTextBoxColumn
        oColT.DataPropertyName = "FINE_FASCIA"
        oColT.HeaderText = "Alle Ore"
        oColT.Visible = True
        oColT.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        oColT.Width = oraFINE.Width
        dgvFASCE.Columns.Add(oColT)
    End Sub

    ''' <summary>
    ''' Loads all list types into the upper grid and resets the selection; called at construction
    ''' and after every successful insert, rename or delete.
    ''' </summary>
    Private Sub LoadTipoListino()
        Try

            ' The sort key is decode(...) || descr: id 0 gets the prefix '0' and every other id
            ' gets '1'. Id 0 therefore always comes first and the rest follow alphabetically, e.g.
            ' id 0 "ZETA" gives "0ZETA", which sorts before "1ALFA".
            Dim Sql As String = "" & _
                                "select IDTIPO_LISTINO, DESCR" & _
                                " from tipo_listino" & _
                                " order by decode(idtipo_listino,0,'0','1') || descr"

            ' Closes the previous recordset before rebinding so it is not left open.
            If Not oRSTipoListino Is Nothing Then
                oRSTipoListino.Close()
            End If

            oRSTipoListino = Connection.ExecuteQuery(Sql)

            dgvTIPO_LISTINO.DataSource = oRSTipoListino
            ' The reloaded grid has no row chosen by code, so the selection is reset, which also
            ' disables the band area.
            IdTipoListinoSelected = -1
        Catch ex As Exception
            ' On failure the grid is unbound and the field is cleared, so the next load does not
            ' try to close a broken recordset.
            dgvTIPO_LISTINO.DataSource = Nothing
            oRSTipoListino = Nothing
            Message("Errore durante il caricamento dei tipi listino.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an unbound grid row from the current record of oRS without advancing it. The cells
    ''' must follow the column order of InitGridFasce, because other methods read them by index.
    ''' </summary>
    Private Function CreateRowFasce(ByVal oRS As IRecordSet) As System.Windows.Forms.DataGridViewRow
        Dim oRow As New System.Windows.Forms.DataGridViewRow

        Dim oCell As DataGridViewTextBoxCell

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("idtipo_listino").Value()
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("idgiorno").Value()
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("giorno_settimana").Value()
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("inizio_fascia").Value()
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = oRS.Fields("fine_fascia").Value()
        oRow.Cells.Add(oCell)

        Return oRow
    End Function

    ''' <summary>
    ''' Builds a row from a Collection keyed by the upper-case column names; btnNewFascia_Click uses
    ''' it for rows that do not come from the database. A missing key makes the Collection lookup
    ''' throw.
    ''' </summary>
    Private Function CreateRowFasce(ByVal Values As Collection) As System.Windows.Forms.DataGridViewRow
        Dim oRow As New System.Windows.Forms.DataGridViewRow

        Dim oCell As DataGridViewTextBoxCell

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Values("IDTIPO_LISTINO")
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Values("IDGIORNO")
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Values("GIORNO_SETTIMANA")
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Values("INIZIO_FASCIA")
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Values("FINE_FASCIA")
        oRow.Cells.Add(oCell)

        Return oRow
    End Function

    ''' <summary>
    ''' Called from the IdTipoListinoSelected setter whenever a non-negative id is set, so any
    ''' unsaved band edits in the grid are discarded.
    ''' </summary>
    Private Sub LoadFasceTipoListino()
        InitGridFasce()

        If IdTipoListinoSelected >= 0 Then
            Try
                Dim Sql As String = ""

                Sql = ""
                Sql &= "select "
                Sql &= " l.idtipo_listino,"
                Sql &= " l.idgiorno,"
                Sql &= " g.descr as giorno_settimana,"
                ' Null band times become the placeholder text, and real ones are formatted as
                ' HH24.MI (e.g. "08.30"), the same dotted form that OpenEditFascia splits and the
                ' pickers write back. Quotes in the placeholder are doubled to keep the SQL
                ' literal valid.
                Sql &= " decode(l.inizio_fascia,null,'" & DescFasciaUndefined.Replace("'", "''") & "',to_char(l.inizio_fascia,'HH24.MI')) as inizio_fascia,"
                Sql &= " decode(l.fine_fascia,null,'" & DescFasciaUndefined.Replace("'", "''") & "',to_char(l.fine_fascia,'HH24.MI')) as fine_fascia"
                Sql &= " from"
                Sql &= " giorni_settimana g,"
                ' The derived table l joins two halves: days with no active band for this type
                ' (shown with null times) and every active band of the type. A band is active once
                ' sysdate has reached inizio_validita while fine_validita is still null. Example:
                ' active bands only on days 1 and 3 give one placeholder row for each other
                ' weekday.
                Sql &= " ("
                ' [CON LA QUERY CHE SEGUE SI ESTRAGGONO I GIORNI PER I QUALI NON ESISTONO FASCE ORARIE ATTIVE]
                Sql &= " select "
                Sql &= " l.idtipo_listino,"
                Sql &= " l.idgiorno,"
                Sql &= " null as inizio_fascia,"
                Sql &= " null as fine_fascia"
                Sql &= " from"
                Sql &= " ("
                Sql &= "  select "
                ' The selected id is written as a constant column, so minus compares (type, day)
                ' pairs against listino_fasce and leaves the days without an active band.
                Sql &= "  " & IdTipoListinoSelected.ToString() & " as idtipo_listino,"
                Sql &= "  idgiorno"
                Sql &= "  from"
                Sql &= "  giorni_settimana"
                Sql &= "  minus"
                Sql &= "  select "
                Sql &= "  idtipo_listino,"
                Sql &= "  idgiorno "
                Sql &= "  from "
                Sql &= "  listino_fasce "
                Sql &= "  where "
                Sql &= "  sysdate >= inizio_validita "
                Sql &= "  and "
                Sql &= "  fine_Validita is null "
                Sql &= "  and "
                Sql &= "  idtipo_listino = " & IdTipoListinoSelected.ToString()
                Sql &= "  ) l"
                Sql &= " union all"
                ' [CON LA QUERY CHE SEGUE SI ESTRAGGONO I GIORNI PER I QUALI ESISTONO FASCE ORARIE ATTIVE]
                Sql &= " select "
                Sql &= " idtipo_listino,"
                Sql &= " idgiorno,"
                Sql &= " inizio_fascia,"
                Sql &= " fine_fascia"
                Sql &= " from "
                Sql &= " listino_fasce "
                Sql &= " where "
                Sql &= " sysdate >= inizio_validita "
                Sql &= " and "
                Sql &= " fine_Validita is null "
                Sql &= " and "
                ' Same activity filter as the first half, so the two halves never both cover the
                ' same day.
                Sql &= " idtipo_listino = " & IdTipoListinoSelected.ToString()
                Sql &= " ) l"
                Sql &= " where"
                ' The join adds the day description; no order by is given, so rows appear in the
                ' order the database returns them.
                Sql &= " l.idgiorno = g.idgiorno"

                Dim oRS As IRecordSet = Nothing
                oRS = Connection.ExecuteQuery(Sql)
                ' Rows are added one at a time instead of binding, which lets the add and delete
                ' band buttons change the grid freely before saving.
                While Not oRS.EOF
                    dgvFASCE.Rows.Add(CreateRowFasce(oRS))
                    oRS.MoveNext()
                End While

                ' Deseleziono le righe
                Try
                    ' Clears any automatic selection so no band is highlighted and no picker opens
                    ' until the user clicks; errors here are ignored.
                    Dim oRow As DataGridViewRow
                    For Each oRow In dgvFASCE.Rows
                        oRow.Selected = False
                    Next
                    dgvFASCE.CurrentCell = Nothing
                Catch ex As Exception

                End Try

                dgvFASCE.Refresh()
            Catch ex As Exception
                ' On a load failure the selection goes back to -1, which disables the band area;
                ' Exit Sub skips the enable below.
                Message("Errore durante il caricamento delle fasce orarie.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                IdTipoListinoSelected = -1
                Exit Sub
            End Try
        End If
        ' Band buttons and grid are enabled only after a load that did not fail.
        EnableDisableFasce(True)
    End Sub

    ''' <summary>
    ''' The selection is taken on mouse click; the property setter then reloads the bands for that
    ''' row's id.
    ''' </summary>
    Private Sub dgvTIPO_LISTINO_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvTIPO_LISTINO.MouseClick
        IdTipoListinoSelected = GetIdTipoListinoByRow()
    End Sub

    ''' <summary>
    ''' Returns the hidden id in column 0 of the first selected row, or -1 when nothing is selected
    ''' or the value cannot be converted. Rename, delete and save read the row through this rather
    ''' than the cached property.
    ''' </summary>
    Private Function GetIdTipoListinoByRow() As Long
        Dim oId As Long = -1
        Try
            If dgvTIPO_LISTINO.SelectedRows.Count > 0 Then
                oId = dgvTIPO_LISTINO.SelectedRows(0).Cells(0).Value
            End If
        Catch ex As Exception
            oId = -1
        End Try

        Return oId
    End Function

    ''' <summary>
    ''' Returns the description in column 1 of the first selected row, or "" when there is none or
    ''' reading fails.
    ''' </summary>
    Private Function GetDescrTipoListinoByRow() As String
        Dim sDescr As String = ""
        Try
            If dgvTIPO_LISTINO.SelectedRows.Count > 0 Then
                sDescr = dgvTIPO_LISTINO.SelectedRows(0).Cells(1).Value
            End If
        Catch ex As Exception
            sDescr = ""
        End Try

        Return sDescr
    End Function

    ''' <summary>
    ''' Setting this drives the band area: negative values clear the list selection and disable band
    ''' editing, and non-negative values reload the bands.
    ''' </summary>
    Public Property IdTipoListinoSelected() As Long
        Get
            Return nTipoListinoSelected
        End Get
        Set(ByVal Value As Long)
            ' Stored before branching because LoadFasceTipoListino reads the new id back through
            ' the getter.
            nTipoListinoSelected = Value
            If Value < 0 Then
                Try
                    ' Deseleziono le righe
                    Dim oRow As DataGridViewRow
                    For Each oRow In dgvTIPO_LISTINO.Rows
                        oRow.Selected = False
                    Next
                    dgvTIPO_LISTINO.CurrentCell = Nothing
                Catch ex As Exception

                End Try
                EnableDisableFasce(False)
            Else
                ' Reloads even when the id is unchanged, so clicking the same list type again
                ' discards unsaved band edits.
                LoadFasceTipoListino()
            End If
        End Set
    End Property

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnNewListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewListino.Click
        ' The flag must be set before opening the panel, because OpenEditTipoListino and the save
        ' handler both read it.
        lAppendListino = True
        OpenEditTipoListino()
    End Sub

    Private Sub btnRenameListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenameListino.Click
        lAppendListino = False
        ' Rename opens only when a row is selected; otherwise nothing happens.
        If GetIdTipoListinoByRow() >= 0 Then
            OpenEditTipoListino()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected list type only when no listini_articoli row refers to it and the user
    ''' confirms.
    ''' </summary>
    Private Sub btnDelListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelListino.Click
        Dim bOK As Boolean = (GetIdTipoListinoByRow() >= 0)
        Dim sSql As String = ""

        If bOK Then
            Try
                sSql = "select count(*) as numero from listini_articoli where idtipo_listino = " & GetIdTipoListinoByRow().ToString()
                Dim oRS As IRecordSet = Connection.ExecuteQuery(sSql)
                ' An empty result or a null count counts as zero references, and any error during
                ' the check blocks the delete.
                If oRS.EOF Then
                    bOK = True
                Else
                    If oRS.Fields("numero").IsNull Then
                        bOK = True
                    Else
                        bOK = (oRS.Fields("numero").Value = 0)
                    End If
                End If
                oRS.Close()
            Catch ex As Exception
                bOK = False
            End Try

            If bOK Then
                bOK = (Message("Confermare la cancellazione del tipo listino " & vbCrLf & GetDescrTipoListinoByRow() & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
            End If

            If bOK Then
                ' The delete runs in a transaction that is committed only when at least one row
                ' was removed; otherwise it is rolled back and the user is told it could not be
                ' deleted.
                sSql = "delete from tipo_listino where idtipo_listino = " & GetIdTipoListinoByRow().ToString()

                Connection.BeginTransaction()
                Try
                    bOK = Connection.ExecuteNonQuery(sSql, False) > 0
                    If bOK Then
                        ' After a commit the list is reloaded, which also resets the selection.
                        Connection.EndTransaction()

                        '' Ricarico la query principale
                        LoadTipoListino()
                    Else
                        Connection.RollBack()
                    End If
                Catch ex As Exception
                    Connection.RollBack()
                    bOK = False
                End Try

                If Not bOK Then
                    Message("Impossibile eliminare il tipo listino.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the edit panel and locks the menu, the list grid and the band area, so the selected
    ''' row cannot change before save or undo. When renaming, the trimmed current description is
    ''' copied in; if it is blank, the textbox keeps what it already held.
    ''' </summary>
    Private Sub OpenEditTipoListino()
        If lAppendListino Then
            txtDescrTipoListino.Text = ""
        Else
            If GetDescrTipoListinoByRow().Trim() <> "" Then
                txtDescrTipoListino.Text = GetDescrTipoListinoByRow().Trim()
            End If
        End If
        pnlMenu.Enabled = False
        dgvTIPO_LISTINO.Enabled = False
        EnableDisableFasce(False)
        pnlEditListino.Visible = True
        txtDescrTipoListino.Focus()
    End Sub

    ''' <summary>
    ''' Undoes the locking done by OpenEditTipoListino, then clears the selection, which leaves the
    ''' band area disabled.
    ''' </summary>
    Private Sub CloseEditTipoListino()
        lAppendListino = False
        pnlEditListino.Visible = False
        pnlMenu.Enabled = True
        dgvTIPO_LISTINO.Enabled = True
        EnableDisableFasce(False)
        Me.IdTipoListinoSelected = -1
    End Sub

    Private Sub btnUndoEditListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndoEditListino.Click
        CloseEditTipoListino()
    End Sub

    Private Sub btnSaveListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveListino.Click
        ' The description is trimmed, single quotes are doubled for the SQL literal, and the text
        ' is upper-cased, e.g. " ab'c " becomes "AB''C". Stored descriptions are therefore upper
        ' case, and the duplicate check compares against that form.
        Dim DescrTipoListino As String = txtDescrTipoListino.Text.Trim().Replace("'", "''").ToUpper()
        Dim bOK As Boolean = (DescrTipoListino.Trim() <> "")
        Dim sSql As String = ""

        If Not bOK Then
            Message("Inserire una descrizione per il tipo listino.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        If bOK Then
            If lAppendListino Then
                ' For a new type any row with the same description counts as a duplicate; for a
                ' rename the renamed row itself is excluded, so keeping the same name is allowed.
                sSql = "select count(*) as numero from tipo_listino where descr = '" & DescrTipoListino & "'"
            Else
                ' Se invece si è in modifica viene verificato che non ci sia un altro tipo listino con seemplice descrizione
                sSql = "select count(*) as numero from tipo_listino where descr = '" & DescrTipoListino & "' and idtipo_listino <> " & GetIdTipoListinoByRow().ToString()
            End If
            Dim oRST_TL As IRecordSet = Connection.ExecuteQuery(sSql)

            ' An empty result or a null count leaves bOK True.
            If Not oRST_TL.EOF Then
                If Not oRST_TL.Fields("numero").IsNull Then
                    bOK = (oRST_TL.Fields("numero").Value = 0)
                End If
            End If
            oRST_TL.Close()

            If Not bOK Then
                Message("Descrizione del Tipo Listino duplicata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If

        If bOK Then
            Connection.BeginTransaction()

            Try
                If lAppendListino Then
                    ' The id comes from seq_tipo_listino.nextval; idstato_riga and idattr are
                    ' fixed at 0 and 1, and both dates are sysdate.
                    sSql = "insert into tipo_listino (idtipo_listino, descr, idstato_riga, idattr, data_ins, data_agg)"
                    sSql &= " values "
                    sSql &= " ( "
                    sSql &= " seq_tipo_listino.nextval,"
                    sSql &= " '" & DescrTipoListino & "',"
                    sSql &= " 0,"
                    sSql &= " 1,"
                    sSql &= " sysdate,"
                    sSql &= " sysdate"
                    sSql &= " ) "

                    bOK = (Connection.ExecuteNonQuery(sSql, False) > 0)
                Else
                    sSql = "update tipo_listino"
                    sSql &= " set"
                    sSql &= " descr = '" & DescrTipoListino & "',"
                    sSql &= " data_agg = sysdate"
                    sSql &= " where"
                    sSql &= " idtipo_listino = " & GetIdTipoListinoByRow().ToString()

                    bOK = (Connection.ExecuteNonQuery(sSql, False) > 0)
                End If

                ' Commits only when the insert or update affected at least one row.
                If bOK Then
                    Connection.EndTransaction()
                Else
                    Connection.RollBack()
                End If
            Catch ex As Exception
                Connection.RollBack()
                bOK = False
            End Try

            If bOK Then
                '' Ricarico la query principale
                LoadTipoListino()
            Else
                Message("Errore durante il salvataggio.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        ' On any failure the panel stays open so the user can correct the description.
        If bOK Then
            CloseEditTipoListino()
        End If
    End Sub
#End Region

#Region "Fasce di Tipi Listino"
    ''' <summary>
    ''' Disabling also hides the time pickers, so no picker stays over a grid the user cannot use.
    ''' </summary>
    Private Sub EnableDisableFasce(ByVal Enable As Boolean)
        btnNewFascia.Enabled = Enable
        btnDelFascia.Enabled = Enable
        dgvFASCE.Enabled = Enable
        If Not Enable Then
            CloseEditFascia()
        End If
    End Sub

    Private Sub dgvFASCE_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvFASCE.MouseClick
        OpenEditFascia()
    End Sub

    ''' <summary>
    ''' Places the two time pickers over the start and end cells of the selected band row and loads
    ''' them with that row's times.
    ''' </summary>
    Private Sub OpenEditFascia()
        Dim Hour As Long = 0
        Dim Min As Long = 0
        Dim Ore() As String

        ' Needs both a selected row and a current row, because values come from the first and the
        ' position from the second.
        If dgvFASCE.SelectedRows.Count = 0 OrElse dgvFASCE.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' The pickers are disabled while their values are set, so their ValueChanged handlers,
        ' which require Enabled and Visible, do not write back to the cell.
        oraINIZIO.Enabled = False
        oraFINE.Enabled = False

        ' The placeholder gives 00:00; otherwise the "HH.MM" text is split on the dot, e.g.
        ' "08.30" gives Hour 8 and Min 30. The fixed date 2000-01-01 only carries the time.
        If dgvFASCE.SelectedRows(0).Cells(nColInizio).Value = DescFasciaUndefined Then
            Hour = 0
            Min = 0
        Else
            Ore = dgvFASCE.SelectedRows(0).Cells(nColInizio).Value.ToString().Split(".")
            Hour = CLng(Ore(0))
            Min = CLng(Ore(1))
        End If

        oraINIZIO.Value = New System.DateTime(2000, 1, 1, Hour, Min, 0)


        If dgvFASCE.SelectedRows(0).Cells(nColFine).Value = DescFasciaUndefined Then
            Hour = 0
            Min = 0
        Else
            Ore = dgvFASCE.SelectedRows(0).Cells(nColFine).Value.ToString().Split(".")
            Hour = CLng(Ore(0))
            Min = CLng(Ore(1))
        End If

        oraFINE.Value = New System.DateTime(2000, 1, 1, Hour, Min, 0)

        oraINIZIO.Enabled = True
        oraFINE.Enabled = True

        ' nX adds up the widths of the visible columns already passed, skipping the hidden id
        ' columns, so each picker starts at its column's left edge. Example: with Giorno 200 wide,
        ' oraINIZIO goes at x 200 and oraFINE at 200 plus the start column width. The Y position
        ' comes from the current row's cell rectangle plus the header height.
        Dim nX As Single = 0
        For Each oColum As DataGridViewTextBoxColumn In dgvFASCE.Columns
            If oColum.DataPropertyName = "INIZIO_FASCIA" Then
                oraINIZIO.Location = New System.Drawing.Point(CInt(nX), dgvFASCE.GetCellDisplayRectangle(nColInizio, dgvFASCE.CurrentRow.Index, True).Location.Y + dgvFASCE.ColumnHeadersHeight)
            End If
            If oColum.DataPropertyName = "FINE_FASCIA" Then
                oraFINE.Location = New System.Drawing.Point(CInt(nX), dgvFASCE.GetCellDisplayRectangle(nColInizio, dgvFASCE.CurrentRow.Index, False).Location.Y + dgvFASCE.ColumnHeadersHeight)
            End If

            If oColum.Visible Then
                nX = nX + oColum.Width
            End If
        Next

        oraINIZIO.Visible = True
        oraFINE.Visible = True

        oraINIZIO.Focus()
    End Sub

    ''' <summary>
    ''' Hides and disables both pickers, which also stops their ValueChanged handlers from writing
    ''' to the grid.
    ''' </summary>
    Private Sub CloseEditFascia()
        oraINIZIO.Enabled = False
        oraFINE.Enabled = False
        oraINIZIO.Visible = False
        oraFINE.Visible = False
    End Sub

    ''' <summary>
    ''' On scroll the pickers would no longer sit over their row, so they are hidden.
    ''' </summary>
    Private Sub dgvFASCE_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvFASCE.Scroll
        CloseEditFascia()
    End Sub

    ''' <summary>
    ''' Writes the picked time to the selected row's start cell as "HH.mm", e.g. 9:05 becomes
    ''' "09.05". The guard skips changes made while the picker is disabled or hidden.
    ''' </summary>
    Private Sub oraINIZIO_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oraINIZIO.ValueChanged
        If oraINIZIO.Enabled And oraINIZIO.Visible Then
            If dgvFASCE.SelectedRows.Count > 0 Then
                dgvFASCE.SelectedRows(0).Cells(nColInizio).Value = Format(oraINIZIO.Value, "HH.mm")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the start picker, for the end cell.
    ''' </summary>
    Private Sub oraFINE_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oraFINE.ValueChanged
        If oraFINE.Enabled And oraFINE.Visible Then
            If dgvFASCE.SelectedRows.Count > 0 Then
                dgvFASCE.SelectedRows(0).Cells(nColFine).Value = Format(oraFINE.Value, "HH.mm")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes oRow the only selected row and sets its day cell as current, so CurrentRow, which
    ''' OpenEditFascia positions by, follows it; errors are ignored.
    ''' </summary>
    Private Function SelectRowFascia(ByVal oRow As DataGridViewRow) As Boolean
        Try
            Dim iRiga As DataGridViewRow
            ' Deseleziono le righe
            For Each iRiga In dgvFASCE.Rows
                iRiga.Selected = False
            Next

            oRow.Selected = True
            dgvFASCE.Refresh()
            dgvFASCE.CurrentCell = oRow.Cells(2)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Asks the user for a weekday built from giorni_settimana, then reuses that day's placeholder
    ''' row or adds a new row, and opens the pickers on it. Nothing is saved until btnSave_Click
    ''' runs.
    ''' </summary>
    Private Sub btnNewFascia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewFascia.Click
        Dim IdGiorno As Long = 0

        CloseEditFascia()

        Try
            Dim Sql As String = ""

            Sql = "select * from giorni_settimana order by idgiorno"

            Dim oRS As IRecordSet = Connection.ExecuteQuery(Sql)

            Dim oColT As Collection = New Collection
            While Not oRS.EOF
                Dim oOpt As New BoxMsgBoxOptionMenu(oRS.Fields("descr").Value.ToString(), oRS.Fields("idgiorno").Value.ToString())
                ' Options are keyed by the idgiorno text, so oColT(oRes) can later fetch the
                ' chosen day's description.
                oColT.Add(oOpt, oRS.Fields("idgiorno").Value.ToString())
                oRS.MoveNext()
            End While
            oRS.Close()

            If oColT.Count > 0 Then
                Dim oRes As String = MessageMenuFreeResult("Selezionare il giorno della settimana", "Giorno", oColT)

                Dim lCreato As Boolean = False
                ' A non-numeric menu result leaves the grid unchanged.
                If IsNumeric(oRes) Then
                    IdGiorno = CLng(Val(oRes))

                    ' Cerco tra le righe visualizzate nella griglia se ce ne è
                    ' una che non sia configurata per il giorno selezionato.
                    ' In caso di più righe non configurate per  quel giorno 
                    ' restituisce solo la prima.
                    For Each row As DataGridViewRow In dgvFASCE.Rows
                        ' Seleziono la prima riga che sia libera
                        ' e se ne trova una allora esco
                        If (row.Cells(nColIdGiorno).Value = IdGiorno) AndAlso _
                            ( _
                            (row.Cells(nColInizio).Value = DescFasciaUndefined) Or _
                            (row.Cells(nColFine).Value = DescFasciaUndefined) _
                            ) Then
                            lCreato = True
                            SelectRowFascia(row)
                            OpenEditFascia()
                            Exit For
                        End If
                    Next

                    ' Se non ha individuato una riga allora ne aggiuge una. Se
                    ' invece la trova non fa nulla
                    If Not lCreato Then
                        ' The new row starts as 00.00 to 00.00; save accepts this because the
                        ' start is not later than the end.
                        Dim oColRow As New Collection
                        oColRow.Add(IdTipoListinoSelected, "IDTIPO_LISTINO")
                        oColRow.Add(IdGiorno, "IDGIORNO")
                        ' The day description is the text of the chosen menu option.
                        oColRow.Add(CType(oColT(oRes), BoxMsgBoxOptionMenu).OptionText, "GIORNO_SETTIMANA")
                        oColRow.Add("00.00", "INIZIO_FASCIA")
                        oColRow.Add("00.00", "FINE_FASCIA")

                        Dim oRowGrid As DataGridViewRow = CreateRowFasce(oColRow)
                        dgvFASCE.Rows.Add(oRowGrid)
                        SelectRowFascia(oRowGrid)
                        OpenEditFascia()
                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changes only the grid. If the current row is the only one for its day, it becomes a
    ''' placeholder so the day keeps a row; otherwise it is removed. Example: Monday with two bands
    ''' loses one row, and deleting again turns the remaining row into a placeholder.
    ''' </summary>
    Private Sub btnDelFascia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelFascia.Click
        Dim IdSelectedGiorno As Long
        Dim CountRowsSelectedGiorno As Long

        CloseEditFascia()

        If IdTipoListinoSelected >= 0 Then
            If Not dgvFASCE.CurrentRow Is Nothing Then
                CountRowsSelectedGiorno = 0
                IdSelectedGiorno = CLng(dgvFASCE.CurrentRow.Cells(nColIdGiorno).Value)
                For Each row As DataGridViewRow In dgvFASCE.Rows
                    If row.Cells(nColIdGiorno).Value = dgvFASCE.CurrentRow.Cells(nColIdGiorno).Value Then
                        CountRowsSelectedGiorno += 1
                    End If
                Next
                If CountRowsSelectedGiorno = 1 Then
                    dgvFASCE.CurrentRow.Cells(nColInizio).Value = DescFasciaUndefined
                    dgvFASCE.CurrentRow.Cells(nColFine).Value = DescFasciaUndefined
                Else
                    dgvFASCE.Rows.RemoveAt(dgvFASCE.CurrentRow.Index())
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the band grid, asks about overlaps with other list types, then replaces the stored
    ''' active bands of the selected type with the grid's defined rows.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim Sql As String = ""
        Dim oRS As IRecordSet = Nothing

        Dim bOK As Boolean = False

        CloseEditFascia()

        If IdTipoListinoSelected >= 0 Then
            bOK = True
            For Each row As DataGridViewRow In dgvFASCE.Rows
                ' And binds tighter than Or, so a row fails when exactly one of start or end is
                ' the placeholder.
                If (row.Cells(3).Value = DescFasciaUndefined) And (row.Cells(4).Value <> DescFasciaUndefined) Or _
                    (row.Cells(3).Value <> DescFasciaUndefined) And (row.Cells(4).Value = DescFasciaUndefined) Then
                    bOK = False
                    SelectRowFascia(row)
                    Message("Fascia oraria non valida " & vbCrLf & row.Cells(3).Value & " " & row.Cells(4).Value, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Exit For
                Else
                    ' Rows with both times as placeholder are skipped. For the others, start and
                    ' end are compared as "HH.mm" text, where zero-padding makes text order match
                    ' time order, e.g. "09.30" > "10.00" is false; equal start and end pass.
                    If row.Cells(3).Value = DescFasciaUndefined And row.Cells(4).Value = DescFasciaUndefined Then

                    Else
                        ' Non deve essere possibile l'inserimento di una fascia che inizia dopo la data di 
                        ' fine della stessa
                        If row.Cells(3).Value > row.Cells(4).Value Then
                            bOK = False
                            SelectRowFascia(row)
                            Message("Fascia oraria non valida " & vbCrLf & row.Cells(3).Value & " " & row.Cells(4).Value, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    End If
                End If
            Next
        End If

        ' Verifico se c'è qualche sovrapposizione tra le fasce appena inserite
        If bOK Then

            ' Each pair of defined rows on the same day (column 1) overlaps when any endpoint of
            ' one lies within the other's inclusive range. Touching bands overlap too: for
            ' 08.00-10.00 and 10.00-12.00, 10.00 lies in both.
            For Each row As DataGridViewRow In dgvFASCE.Rows
                If (row.Cells(3).Value <> DescFasciaUndefined) And (row.Cells(4).Value <> DescFasciaUndefined) Then
                    For Each row2 As DataGridViewRow In dgvFASCE.Rows
                        If (row2.Index <> row.Index) AndAlso _
                            ((row2.Cells(3).Value <> DescFasciaUndefined) And (row2.Cells(4).Value <> DescFasciaUndefined)) AndAlso _
                            (row2.Cells(1).Value = row.Cells(1).Value) AndAlso _
                            ( _
                                (row2.Cells(3).Value >= row.Cells(3).Value And row2.Cells(3).Value <= row.Cells(4).Value) Or _
                                (row2.Cells(4).Value >= row.Cells(3).Value And row2.Cells(4).Value <= row.Cells(4).Value) Or _
                                (row.Cells(3).Value >= row2.Cells(3).Value And row.Cells(3).Value <= row2.Cells(4).Value) Or _
                                (row.Cells(4).Value >= row2.Cells(3).Value And row.Cells(4).Value <= row2.Cells(4).Value) _
                            ) Then

                            bOK = False
                            SelectRowFascia(row2)
                            Message(row2.Cells(2).Value & " fasce orarie sovrapposte " & vbCrLf & row.Cells(3).Value & " " & row.Cells(4).Value & vbCrLf & row2.Cells(3).Value & " " & row2.Cells(4).Value, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                End If
                ' Stops at the first overlap found, after the offending row has been selected and
                ' reported.
                If Not bOK Then
                    Exit For
                End If
            Next
        End If

        ' Verifico le eventuali sovrapposizinoi tra fasce del tipo listino corrente e fasce di altri tipi di listino
        ' Attiva solo se bOK = True
        If bOK Then
            ' For each defined row, one query finds other list types' active bands on the same day
            ' using the same inclusive endpoint test. Times go through the fixed date 01-01-2000,
            ' the same way save stores them. Each conflicting grid row adds a header option
            ' followed by one option per clashing band.
            Dim oColKO As New Collection
            Dim oOpt As BoxMsgBoxOptionMenu
            Dim SqlTemp As String

            For Each row As DataGridViewRow In dgvFASCE.Rows
                If (row.Cells(3).Value <> DescFasciaUndefined) And (row.Cells(4).Value <> DescFasciaUndefined) Then
                    SqlTemp = "select tl.descr as tipo_listino, g.descr as giorno_settimana, to_char(lf.inizio_fascia,'HH24.MI') as inizio_fascia, to_char(lf.fine_fascia,'HH24.MI') as fine_fascia from tipo_listino tl, listino_fasce lf, giorni_settimana g"
                    SqlTemp &= " where"
                    SqlTemp &= " lf.idtipo_listino <> " & IdTipoListinoSelected.ToString()
                    SqlTemp &= " and"
                    SqlTemp &= " sysdate >= lf.inizio_validita"
                    SqlTemp &= " and"
                    SqlTemp &= " lf.fine_validita is null"
                    SqlTemp &= " and"
                    SqlTemp &= " lf.idgiorno = " & row.Cells(nColIdGiorno).Value.ToString()
                    SqlTemp &= " and"
                    SqlTemp &= " lf.idtipo_listino = tl.idtipo_listino"
                    SqlTemp &= " and"
                    SqlTemp &= " lf.idgiorno = g.idgiorno"
                    SqlTemp &= " and"
                    SqlTemp &= " ("
                    SqlTemp &= "  ("
                    SqlTemp &= "   lf.inizio_fascia >= to_date('01-01-2000 " & row.Cells(nColInizio).Value.ToString() & "','DD-MM-YYYY HH24.MI')"
                    SqlTemp &= "   and"
                    SqlTemp &= "   lf.inizio_fascia <= to_date('01-01-2000 " & row.Cells(nColFine).Value.ToString() & "','DD-MM-YYYY HH24.MI')"
                    SqlTemp &= "  )"
                    SqlTemp &= " or"
                    SqlTemp &= "  ("
                    SqlTemp &= "   lf.fine_fascia >= to_date('01-01-2000 " & row.Cells(nColInizio).Value.ToString() & "','DD-MM-YYYY HH24.MI')"
                    SqlTemp &= "   and"
                    SqlTemp &= "   lf.fine_fascia <= to_date('01-01-2000 " & row.Cells(nColFine).Value.ToString() & "','DD-MM-YYYY HH24.MI')"
                    SqlTemp &= "  )"
                    SqlTemp &= " or"
                    SqlTemp &= "  ("
                    SqlTemp &= "   to_date('01-01-2000 " & row.Cells(nColInizio).Value.ToString() & "','DD-MM-YYYY HH24.MI') >= lf.inizio_fascia"
                    SqlTemp &= "   and"
                    SqlTemp &= "   to_date('01-01-2000 " & row.Cells(nColInizio).Value.ToString() & "','DD-MM-YYYY HH24.MI') <= lf.fine_fascia"
                    SqlTemp &= "  )"
                    SqlTemp &= " or"
                    SqlTemp &= "  ("
                    SqlTemp &= "   to_date('01-01-2000 " & row.Cells(nColFine).Value.ToString() & "','DD-MM-YYYY HH24.MI') >= lf.inizio_fascia"
                    SqlTemp &= "   and"
                    SqlTemp &= "   to_date('01-01-2000 " & row.Cells(nColFine).Value.ToString() & "','DD-MM-YYYY HH24.MI') <= lf.fine_fascia"
                    SqlTemp &= "  )"
                    SqlTemp &= " )"

                    SqlTemp &= " order by "
                    SqlTemp &= " tl.descr,lf.idgiorno,lf.inizio_fascia"

                    oRS = Connection.ExecuteQuery(SqlTemp)
                    If Not oRS.EOF Then
                        oOpt = New BoxMsgBoxOptionMenu(row.Cells(nColDescrGiorno).Value.ToString() & vbCrLf & "dalle ore " & row.Cells(nColInizio).Value & " alle ore " & row.Cells(nColFine).Value & vbCrLf & "si sovrappone con:", "FALSE", My.Resources.collection_accounting_48_hot_Hijack)
                        oColKO.Add(oOpt)

                        While Not oRS.EOF
                            oOpt = New BoxMsgBoxOptionMenu("Tipo Listino " & oRS.Fields("tipo_listino").Value.ToString() & vbCrLf & "Giorno " & oRS.Fields("giorno_settimana").Value.ToString() & vbCrLf & "dalle ore " & oRS.Fields("inizio_fascia").Value.ToString() & " alle ore " & oRS.Fields("fine_fascia").Value.ToString(), "FALSE", My.Resources.hijack_48)
                            oColKO.Add(oOpt)
                            oRS.MoveNext()
                        End While
                    End If
                    oRS.Close()
                End If
            Next

            ' Every listed option returns "FALSE" except "Salva comunque", so the save continues
            ' only when the user picks that one.
            If oColKO.Count > 0 Then
                oOpt = New BoxMsgBoxOptionMenu("Abbandona", "FALSE", My.Resources.close_48)
                oColKO.Add(oOpt)
                oOpt = New BoxMsgBoxOptionMenu("Salva comunque", "TRUE", My.Resources.diskette_48_hot)
                oColKO.Add(oOpt)

                bOK = (MessageMenuFreeResult("Sovrapposizione " & GetDescrTipoListinoByRow() & " con altri tipi listino", "Verificare se le seguenti sovrapposizioni sono corrette comuqnue e procedere nel salvataggio o abbandonare", oColKO) = "TRUE")
            End If
        End If

        ' Every active band of the type is closed with fine_validita = sysdate. The defined rows
        ' are then inserted with inizio_validita one second later, since 1/86400 of a day is one
        ' second. Because of the load filter sysdate >= inizio_validita, the new bands show only
        ' after that second. Placeholder rows are not inserted, so their days have no active band
        ' and come back as placeholders.
        If bOK Then
            Connection.BeginTransaction()

            Try
                Sql = "update listino_fasce set fine_validita = sysdate where idtipo_listino = " & IdTipoListinoSelected.ToString() & " and fine_validita is null"
                Connection.ExecuteNonQuery(Sql, False)

                For Each row As DataGridViewRow In dgvFASCE.Rows
                    If (row.Cells(3).Value <> DescFasciaUndefined) And (row.Cells(4).Value <> DescFasciaUndefined) Then

                        Sql = "insert into listino_fasce"
                        Sql &= " (idtipo_listino,"
                        Sql &= "  idgiorno,"
                        Sql &= "  inizio_validita,"
                        Sql &= "  fine_validita,"
                        Sql &= "  inizio_fascia,"
                        Sql &= "  fine_fascia)"
                        Sql &= " values"
                        Sql &= " ("
                        Sql &= " " & IdTipoListinoSelected.ToString() & ","
                        Sql &= " " & row.Cells(nColIdGiorno).Value.ToString() & ","
                        Sql &= " sysdate + (1/86400),"
                        Sql &= " null,"
                        ' Trimmed "HH.MM" text is stored as a date on 01-01-2000, matching how the
                        ' load and overlap queries format and compare band times.
                        Sql &= " to_date('01-01-2000 " & row.Cells(nColInizio).Value.ToString().Trim() & "','DD-MM-YYYY HH24.MI'),"
                        Sql &= " to_date('01-01-2000 " & row.Cells(nColFine).Value.ToString().Trim() & "','DD-MM-YYYY HH24.MI')"
                        Sql &= " )"
                        Connection.ExecuteNonQuery(Sql, False)
                    End If
                Next

                If bOK Then
                    Connection.EndTransaction()
                    Message("Salvataggio terminato con successo!", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    Connection.RollBack()
                    Message("Salvataggio terminato con errori!", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If

            Catch ex As Exception
                ' Rollback
                Message("Errore durante il salvataggio!", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                ' The rollback undoes the closing update and all inserts together.
                Connection.RollBack()
            End Try
        End If
    End Sub

#End Region

End Class
