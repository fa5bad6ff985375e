' Dialog that lets an operator pick sale lines to move from one progress state to another. A sale
' is loaded either from the constructor or by typing a code on the on-screen numeric keypad, and
' its lines are shown in a grid. LoadGrid fills the grid with the sale's main row and, when that
' row belongs to a numbered document line, with the sub-rows of the same group and line; it then
' marks every main row still in the read state as selected. Clicking a row toggles its pending new
' state together with its related rows through SetNewIdStatoGruppo and SetNewIdStatoSingolaRiga,
' and a flag image shows the choice. OK closes with DialogResult.OK only when ListIdVendSelected
' is not empty, and the caller then reads that list; Exit closes with Abort.
Namespace EvBox
Public Class frmRitiroVendite
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Connection used by LoadGrid for both queries; it is supplied by the caller and only read
    ''' here.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' State a line must currently have (IDSTATO_AVANZAMENTO) to be toggled or returned in
    ''' ListIdVendSelected.
    ''' </summary>
    Private nIdStatoRead As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0
    ''' <summary>
    ''' Target state written into IDSTATO_AVANZAMENTO_NEW when a line is selected; a row counts as
    ''' selected only while that column equals this value.
    ''' </summary>
    Private nIdStatoWrite As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0

    ''' <summary>
    ''' Opens the form on a known sale id; a value of zero or less shows only the empty grid, so the
    ''' operator can type a code.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdStatoRead As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal IdStatoWrite As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal IdVend As Long)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        oConnection = Connection
        ' Both states must be stored before InitTextButtonOK and LoadGrid run, because both of
        ' them read these fields.
        nIdStatoRead = IdStatoRead
        nIdStatoWrite = IdStatoWrite
        InitTextButtonOK()
        If IdVend > 0 Then
            LoadGrid(IdVend)
        Else
            InitGrid()
        End If

        ' Keypad keys edit txtCodice; each change fires txtCodice_TextChanged, which reloads the
        ' grid.
        AddHandler usrKeyboardNumeric.ButtonPressed, AddressOf NumberKeyPressed
        txtCodice.Enabled = True
    End Sub


    ''' <summary>
    ''' Same as the other constructor, but it receives the scanned code as text and resolves it with
    ''' CheckIdVendRitiro; a result of zero or less leaves the grid empty.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdStatoRead As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal IdStatoWrite As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal IdRitiroIdVend As String)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        oConnection = Connection
        nIdStatoRead = IdStatoRead
        nIdStatoWrite = IdStatoWrite
        InitTextButtonOK()
        Dim IdVend As Long = ClassiArticolo.ClassiArticoli.clsRigaDocumento.CheckIdVendRitiro(IdRitiroIdVend)
        If IdVend > 0 Then
            LoadGrid(IdVend)
        Else
            InitGrid()
        End If

        AddHandler usrKeyboardNumeric.ButtonPressed, AddressOf NumberKeyPressed
        txtCodice.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the title label and a four-line OK caption (confirm text, read state, "a", write
    ''' state), padding each line with spaces to the longest one so the lines look centred.
    ''' </summary>
    Private Sub InitTextButtonOK()
        lblTitleRitiro.Text = "Selezionare le righe " & _
        ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nIdStatoRead) & _
        vbCrLf & "per passare a " & ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nIdStatoWrite)

        Dim sTextOK As String = "Conferma passaggio da"
        Dim sTextTO As String = "a"
        Dim sTextSTATE1 As String = ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nIdStatoRead)
        Dim sTextSTATE2 As String = ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nIdStatoWrite)

        ' The width is the longest of the confirm text and the two state descriptions; the confirm
        ' text is 21 characters, so the width is never below that.
        Dim nLenght As Integer = sTextOK.Length
        If sTextSTATE1.Length > nLenght Then nLenght = sTextSTATE1.Length
        If sTextSTATE2.Length > nLenght Then nLenght = sTextSTATE2.Length

        ' bAedd alternates between appending and prepending a space, and it is shared across the
        ' four loops, so where a line's padding starts depends on how many spaces the earlier
        ' lines took. Example: the confirm text at 21 needs no padding and bAedd stays False; an
        ' 18-character state then gets a trailing, a leading and another trailing space, and bAedd
        ' ends True.
        Dim bAedd As Boolean = False
        While (sTextOK.Length < nLenght)
            sTextOK = IIf(bAedd, " " & sTextOK, sTextOK & " ")
            bAedd = Not bAedd
        End While

        While (sTextSTATE1.Length < nLenght)
            sTextSTATE1 = IIf(bAedd, " " & sTextSTATE1, sTextSTATE1 & " ")
            bAedd = Not bAedd
        End While
        While (sTextSTATE2.Length < nLenght)
            sTextSTATE2 = IIf(bAedd, " " & sTextSTATE2, sTextSTATE2 & " ")
            bAedd = Not bAedd
        End While
        While (sTextTO.Length < nLenght)
            sTextTO = IIf(bAedd, " " & sTextTO, sTextTO & " ")
            bAedd = Not bAedd
        End While

        btnOK.Text = sTextOK & vbCrLf & _
                     sTextSTATE1 & vbCrLf & _
                     sTextTO & vbCrLf & _
                     sTextSTATE2
    End Sub

    ''' <summary>
    ''' Focus goes to the code box once the form is visible, so keypad or scanner input lands there
    ''' at once.
    ''' </summary>
    Private Sub frmRitiroVendite_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If txtCodice.Enabled Then txtCodice.Focus()

    End Sub
    ''' <summary>
    ''' Result read by the caller after OK: one entry per distinct IDVEND whose row was in the read
    ''' state and is now marked for the write state, keyed by the sale id and holding the new state.
    ''' The ContainsKey check skips a repeated id instead of letting SortedList.Add throw.
    ''' </summary>
    Public ReadOnly Property ListIdVendSelected() As System.Collections.SortedList
        Get
            Dim oGridRow As DataGridViewRow
            Dim Lista As New System.Collections.SortedList

            For Each oGridRow In dgvVendite.Rows
                ' Text cells hold strings set by GetNewRowVendita, so these comparisons rely on
                ' VB's late-bound conversion to the enum's numeric value.
                If oGridRow.Cells("IDSTATO_AVANZAMENTO").Value = nIdStatoRead AndAlso _
                    oGridRow.Cells("IDSTATO_AVANZAMENTO_NEW").Value = nIdStatoWrite Then
                    If Not Lista.ContainsKey(oGridRow.Cells("IDVEND").Value) Then
                        Lista.Add(oGridRow.Cells("IDVEND").Value, oGridRow.Cells("IDSTATO_AVANZAMENTO_NEW").Value)
                    End If
                End If
            Next

            Return Lista
        End Get
    End Property

    ''' <summary>
    ''' Clears the grid and the state label and rebuilds the columns. The hidden columns carry the
    ''' keys and states used by the selection logic, and GetNewRowVendita fills cells by these
    ''' column names, so each name must match a field returned by LoadGrid's queries.
    ''' </summary>
    Private Sub InitGrid()
        lblStato.Text = ""
        dgvVendite.Rows.Clear()
        dgvVendite.Columns.Clear()

        Dim oColumn As DataGridViewTextBoxColumn

        oColumn = New DataGridViewTextBoxColumn
        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "IDVEND"
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "IDGRUPPO"
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "NUM_RIGA"
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "SUB_RIGA"
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "IDSTATO_AVANZAMENTO"
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "IDSTATO_AVANZAMENTO_NEW"
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = False
        oColumn.Name = "IDARTICOLO"
        dgvVendite.Columns.Add(oColumn)

        ' Declared As Object, so the properties below are set through late binding.
        Dim oImageColumn As Object = New DataGridViewImageColumn
        oImageColumn.Visible = True
        oImageColumn.Name = "IMAGE"
        oImageColumn.HeaderText = ""
        oImageColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvVendite.Columns.Add(oImageColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "STATO"
        oColumn.HeaderText = "Stato"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "ARTICOLO"
        oColumn.HeaderText = "Prodotto"
        ' Only the product column fills the remaining width; the others size to their content.
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "PREZZO"
        oColumn.HeaderText = "Prezzo"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "QTA"
        oColumn.HeaderText = "Q.tà"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "UDM"
        oColumn.HeaderText = "U.M."
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvVendite.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.Visible = True
        oColumn.Name = "IMPORTO_SCONTATO"
        oColumn.HeaderText = "Importo"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvVendite.Columns.Add(oColumn)

        dgvVendite.ClearSelection()
    End Sub
    ''' <summary>
    ''' Loads one sale. The first query fetches the sale row itself, the second fetches the sub-rows
    ''' (SUB_RIGA &gt; 0) of the same document, group and line number, and the final loop then
    ''' preselects every main row.
    ''' </summary>
    Private Sub LoadGrid(ByVal Idvend As Long)
        InitGrid()
        Try
            Dim sSQL As System.Text.StringBuilder = Nothing
            Dim Parameters As Priradex.Data.clsParameters = Nothing
            Dim nIddoc As Long = 0
            Dim nIdgruppo As Long = 0
            Dim nIdNum_riga As Long = 0
            Dim oGridRowTitle As DataGridViewRow = Nothing
            Dim oRS As Priradex.Data.IRecordSet

            sSQL = New System.Text.StringBuilder
            sSQL.Append("SELECT ")
            sSQL.Append(" VENDITE.IDDOC,")
            sSQL.Append(" VENDITE.IDVEND,")
            sSQL.Append(" VENDITE.IDARTICOLO,")
            sSQL.Append(" SCALA_UDM.SIGLA AS UDM,")
            ' NVL turns a missing group, line or sub-line into 0, so a standalone sale gets
            ' SUB_RIGA 0 and is treated as a main row later.
            sSQL.Append(" NVL(VENDITE.IDGRUPPO,0) AS IDGRUPPO,")
            sSQL.Append(" NVL(VENDITE.NUM_RIGA,0) AS NUM_RIGA,")
            sSQL.Append(" NVL(VENDITE.SUB_RIGA,0) AS SUB_RIGA,")
            sSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO,")
            ' The new state starts equal to the current one; SetNewIdStatoGruppo changes it when a
            ' row is selected.
            sSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO AS IDSTATO_AVANZAMENTO_NEW,")
            sSQL.Append(" VENDITE.QTA,")
            sSQL.Append(" LISTINO.IMPORTO AS PREZZO,")
            sSQL.Append(" VENDITE.IMPORTO_SCONTATO,")
            sSQL.Append(" ARTICOLI.DESCR AS ARTICOLO,")
            sSQL.Append(" NVL(STATO_AVANZAMENTO.DESCR, ' ') AS STATO")
            sSQL.Append(" FROM VENDITE, ARTICOLI, STATO_AVANZAMENTO, LISTINO, SCALA_UDM")
            sSQL.Append(" WHERE")
            sSQL.Append(" VENDITE.IDVEND = :pIDVEND")

            sSQL.Append(" AND")
            sSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")

            sSQL.Append(" AND")
            sSQL.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")

            sSQL.Append(" AND")
            sSQL.Append(" VENDITE.IDUDM = SCALA_UDM.IDUDM AND VENDITE.SCALA_UDM = SCALA_UDM.SCALA_UDM")

            sSQL.Append(" AND")
            ' Oracle outer join: sales whose state has no match in STATO_AVANZAMENTO are still
            ' returned, with STATO falling back to a blank.
            sSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO = STATO_AVANZAMENTO.IDSTATO(+)")

            Parameters = New Priradex.Data.clsParameters
            Parameters.Add(":pIDVEND", Idvend)

            oRS = oConnection.ExecuteQuery(sSQL.ToString, Parameters)

            ' Only the first record is shown, as the main row; the state label and the keys for
            ' the sub-row query also come from it.
            If Not oRS.EOF Then
                oGridRowTitle = GetNewRowVendita(oRS, dgvVendite.RowTemplate.Height, dgvVendite.RowsDefaultCellStyle.BackColor, dgvVendite.RowsDefaultCellStyle.Font)
                oGridRowTitle.DefaultCellStyle.BackColor = Color.WhiteSmoke
                dgvVendite.Rows.Add(oGridRowTitle)

                ' If the state cannot be converted or described, lblStato keeps the empty text set
                ' by InitGrid.
                Try
                    Dim nIdStato As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine
                    nIdStato = oRS.Fields("idstato_avanzamento").Value
                    lblStato.Text = ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nIdStato)
                Catch ex As Exception

                End Try

                ' Sub-rows are looked up only when the main row has a document id and a positive
                ' line number. Example: NUM_RIGA 0, which NVL also produces from a null, leaves
                ' nIddoc at 0 and skips the second query.
                If Not oRS.Fields("iddoc").IsNull AndAlso _
                    Not oRS.Fields("idgruppo").IsNull AndAlso _
                    Not oRS.Fields("num_riga").IsNull AndAlso _
                    Long.Parse(oRS.Fields("num_riga").Value.ToString) > 0 Then

                    nIddoc = oRS.Fields("iddoc").Value
                    nIdgruppo = oRS.Fields("idgruppo").Value
                    nIdNum_riga = oRS.Fields("num_riga").Value
                End If
            Else
                lblStato.Text = "Nessuna vendita trovata."
            End If
            oRS.Close()

            ' A group id of 0 skips the second query as well, even when the document and line are
            ' set.
            If (Not oGridRowTitle Is Nothing) AndAlso nIddoc > 0 AndAlso nIdgruppo > 0 And nIdNum_riga > 0 Then
                sSQL = New System.Text.StringBuilder
                sSQL.Append("SELECT ")
                sSQL.Append(" VENDITE.IDDOC,")
                sSQL.Append(" VENDITE.IDVEND,")
                sSQL.Append(" VENDITE.IDARTICOLO,")
                sSQL.Append(" SCALA_UDM.SIGLA AS UDM,")
                sSQL.Append(" NVL(VENDITE.IDGRUPPO,0) AS IDGRUPPO,")
                sSQL.Append(" NVL(VENDITE.NUM_RIGA,0) AS NUM_RIGA,")
                sSQL.Append(" NVL(VENDITE.SUB_RIGA,0) AS SUB_RIGA,")
                sSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO,")
                sSQL.Append(" VENDITE.IDSTATO_AVANZAMENTO AS IDSTATO_AVANZAMENTO_NEW,")
                sSQL.Append(" VENDITE.QTA,")
                sSQL.Append(" LISTINO.IMPORTO AS PREZZO,")
                sSQL.Append(" VENDITE.IMPORTO_SCONTATO,")
                ' Three leading spaces indent the product name so sub-rows read as children of the
                ' main row; their STATO is blank.
                sSQL.Append(" '   '||NVL(ARTICOLI.DESCR,'') AS ARTICOLO,")
                sSQL.Append(" ' ' AS STATO")
                sSQL.Append(" FROM VENDITE, ARTICOLI, LISTINO, SCALA_UDM")
                sSQL.Append(" WHERE")
                sSQL.Append(" VENDITE.IDDOC = :pIDDOC")
                sSQL.Append(" AND")
                sSQL.Append(" VENDITE.IDGRUPPO = :pIDGRUPPO")
                sSQL.Append(" AND")
                sSQL.Append(" VENDITE.NUM_RIGA = :pNUM_RIGA")
                sSQL.Append(" AND")
                sSQL.Append(" NVL(VENDITE.SUB_RIGA,0) > 0")

                sSQL.Append(" AND")
                sSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
                sSQL.Append(" AND")
                sSQL.Append(" VENDITE.IDUDM = SCALA_UDM.IDUDM AND VENDITE.SCALA_UDM = SCALA_UDM.SCALA_UDM")
                sSQL.Append(" AND")
                sSQL.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")

                ' Ordering by sub-line keeps the sub-rows in sequence under the main row.
                sSQL.Append(" ORDER BY VENDITE.IDGRUPPO, VENDITE.NUM_RIGA, VENDITE.SUB_RIGA")

                Parameters = New Priradex.Data.clsParameters
                Parameters.Add(":pIDDOC", nIddoc)
                Parameters.Add(":pIDGRUPPO", nIdgruppo)
                Parameters.Add(":pNUM_RIGA", nIdNum_riga)

                oRS = oConnection.ExecuteQuery(sSQL.ToString, Parameters)

                While Not oRS.EOF
                    ' Sub-rows are 10 pixels shorter than the main row, use the alternating style
                    ' and are then shaded gray.
                    oGridRowTitle = GetNewRowVendita(oRS, dgvVendite.RowTemplate.Height - 10, dgvVendite.AlternatingRowsDefaultCellStyle.BackColor, dgvVendite.AlternatingRowsDefaultCellStyle.Font)
                    dgvVendite.Rows.Add(oGridRowTitle)
                    oGridRowTitle.DefaultCellStyle.BackColor = Color.Gray
                    oRS.MoveNext()
                End While

                oRS.Close()

            End If

        Catch ex As Exception

        End Try


        ' This runs even when a query failed, over whatever rows were already added. Each main row
        ' (SUB_RIGA 0) is toggled once, so a sale still in the read state opens already marked for
        ' the write state, together with its sub-rows.
        For Each g As DataGridViewRow In dgvVendite.Rows
            If g.Cells("SUB_RIGA").Value = 0 Then
                SetNewIdStatoGruppo(g)
            End If
        Next

        dgvVendite.ClearSelection()
    End Sub
    ''' <summary>
    ''' Builds one grid row from the current record, with one cell per grid column in column order,
    ''' each read from the field of the same name, so the cells line up with the columns InitGrid
    ''' created. A missing field, or a price or amount that does not parse as a decimal, throws and
    ''' ends LoadGrid's loading.
    ''' </summary>
    Private Function GetNewRowVendita(ByVal oRS As Priradex.Data.IRecordSet, ByVal nRowHeight As Integer, ByVal oBackColor As Color, ByVal oFont As Font) As DataGridViewRow
        Dim oGridRowTitle As DataGridViewRow = New DataGridViewRow
        Dim oGridCell As DataGridViewTextBoxCell
        Dim oGridImageCell As DataGridViewImageCell

        For Each oColumn As DataGridViewColumn In dgvVendite.Columns
            If oColumn.Name = "IMAGE" Then
                oGridImageCell = New DataGridViewImageCell
                ' Each row starts with image 0; SetNewIdStatoSingolaRiga switches it to image 1
                ' when the row is marked for the write state.
                oGridImageCell.Value = ImageListFLAG.Images(0)
                oGridImageCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                oGridRowTitle.Cells.Add(oGridImageCell)
            Else
                oGridCell = New DataGridViewTextBoxCell
                ' String.Contains on the joined names picks out the three numeric columns for
                ' right alignment.
                If "PREZZO;QTA;IMPORTO_SCONTATO".Contains(oColumn.Name) Then
                    oGridCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                    If oColumn.Name = "QTA" Then
                        oGridCell.Value = oRS.Fields(oColumn.Name).Value.ToString
                    Else
                        ' Price and amount are shown with two decimals, thousands grouping and a
                        ' euro sign; separators follow the current culture, so 1234.5 becomes
                        ' 1,234.50 € under a comma-grouping culture.
                        oGridCell.Value = Decimal.Parse(oRS.Fields(oColumn.Name).Value.ToString).ToString("#,##0.00") & " €"
                    End If
                Else
                    oGridCell.Value = oRS.Fields(oColumn.Name).Value.ToString
                End If
                oGridCell.Style.BackColor = oBackColor
                oGridCell.Style.Font = oFont
                oGridRowTitle.Cells.Add(oGridCell)
            End If
        Next

        oGridRowTitle.Height = nRowHeight

        Return oGridRowTitle
    End Function

    ''' <summary>
    ''' Handles the on-screen keypad: ENTER retries the load, DELETE removes the last character, and
    ''' any other key appends its character. Each edit also triggers txtCodice_TextChanged, which
    ''' calls TryLoad.
    ''' </summary>
    Private Sub NumberKeyPressed(ByVal Tasto As ClassiInterfaccia.usrTasto)
        If Tasto.ValueChar = "ENTER" Then
            TryLoad()
        ElseIf Tasto.ValueChar = "DELETE" Then
            ' With one character or none left, the box is simply emptied, so Substring is never
            ' asked for a negative length.
            If txtCodice.Text.Length > 1 Then
                txtCodice.Text = txtCodice.Text.Substring(0, txtCodice.Text.Length - 1)
            Else
                txtCodice.Text = ""
            End If
        Else
            txtCodice.Text &= Tasto.ValueChar
        End If
        txtCodice.Focus()
    End Sub

    ''' <summary>
    ''' Clears the grid first, so any code that isn't a valid sale leaves it empty. A code is tried
    ''' only when its trimmed text begins with 9998 and is longer than five characters: 99981 is
    ''' ignored, while 999812 is passed to CheckIdVendRitiro.
    ''' </summary>
    Private Sub TryLoad()
        Dim nIdVend As Long = 0
        InitGrid()
        If txtCodice.Text.Trim.StartsWith("9998") AndAlso txtCodice.Text.Trim.Length > 5 Then
            nIdVend = ClassiArticolo.ClassiArticoli.clsRigaDocumento.CheckIdVendRitiro(txtCodice.Text.Trim)
            If nIdVend > 0 Then LoadGrid(nIdVend)
        End If
    End Sub

    ''' <summary>
    ''' Writes the pending state into a row and sets its flag: image 1 only when the new state
    ''' equals the write state, image 0 otherwise.
    ''' </summary>
    Private Sub SetNewIdStatoSingolaRiga(ByVal oRow As DataGridViewRow, ByVal IdStatoNew As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)

        oRow.Cells("IDSTATO_AVANZAMENTO_NEW").Value = IdStatoNew
        If oRow.Cells("IDSTATO_AVANZAMENTO_NEW").Value = nIdStatoWrite Then
            oRow.Cells("IMAGE").Value = ImageListFLAG.Images(1)
        Else
            oRow.Cells("IMAGE").Value = ImageListFLAG.Images(0)
        End If

    End Sub

    ''' <summary>
    ''' Toggles a row between the read and write states and copies the choice onto its related rows;
    ''' a row whose current state is not the read state is ignored. Example: a main row whose new
    ''' state equals read becomes write, and its sub-rows follow; a second click sets all of them
    ''' back to read.
    ''' </summary>
    Private Sub SetNewIdStatoGruppo(ByVal oRow As DataGridViewRow)
        If oRow.Cells("IDSTATO_AVANZAMENTO").Value = nIdStatoRead Then
            Dim IdGruppo As Long = oRow.Cells("IDGRUPPO").Value
            Dim Num_riga As Long = oRow.Cells("NUM_RIGA").Value
            Dim SubRiga As Long = oRow.Cells("SUB_RIGA").Value
            Dim nIdStato As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0

            If oRow.Cells("IDSTATO_AVANZAMENTO_NEW").Value = nIdStatoRead Then
                nIdStato = nIdStatoWrite
            Else
                nIdStato = nIdStatoRead
            End If


            SetNewIdStatoSingolaRiga(oRow, nIdStato)

            ' For a main row (SubRiga 0), the related rows are its sub-rows with the same group
            ' and line; for a sub-row, only the main row is related, so sibling sub-rows keep
            ' their state. Related rows are set whatever their own current state.
            For Each g As DataGridViewRow In dgvVendite.Rows
                If g.Cells("IDGRUPPO").Value = IdGruppo AndAlso _
                    g.Cells("NUM_RIGA").Value = Num_riga AndAlso _
                    ((SubRiga = 0 And g.Cells("SUB_RIGA").Value > 0) OrElse _
                     (SubRiga > 0 And g.Cells("SUB_RIGA").Value = 0)) Then
                    SetNewIdStatoSingolaRiga(g, nIdStato)
                End If
            Next
            ' Refresh and DoEvents repaint the grid at once, so the new flag shows before the
            ' handler returns.
            dgvVendite.Refresh()
            My.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Every text change, whether typed or from the keypad, tries a load; the Enabled check
    ''' prevents loading while the box is disabled.
    ''' </summary>
    Private Sub txtCodice_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCodice.TextChanged
        If txtCodice.Enabled Then TryLoad()
    End Sub


    ''' <summary>
    ''' Toggles the first selected row, then returns focus to the code box so keypad and scanner
    ''' input keep going there.
    ''' </summary>
    Private Sub dgvVendite_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvVendite.MouseClick
        If dgvVendite.SelectedRows.Count > 0 Then SetNewIdStatoGruppo(dgvVendite.SelectedRows(0))
        txtCodice.Focus()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort tells the caller that the operator left without confirming.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Closes with OK only when at least one sale is marked; otherwise it shows a message and keeps
    ''' the form open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ListIdVendSelected.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ClassiInterfaccia.BoxMsgBox.Message("Nessuna riga selezionata.", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
        End If
    End Sub
End Class
End Namespace
