' Maintains promotions: dgvLIST lists them, one at a time is edited in a panel built in code, and
' the edited promotion is written to the PROMO_NOMI, PROMO_GRUPPI, PROMO_DETTAGLI and
' PROMO_DESC_SCONTRINO tables. Selecting a row puts a Clone of the stored clsPromo into
' oCurrentPromo. InitEditPromo then builds one panel per group and tags each group panel and grid
' with its clsGruppoPromo, so the handlers of the dynamic controls write straight back into that
' object. Buttons that change groups, articles or categories change oCurrentPromo and call
' InitEditPromo again to redraw everything; a click on a group label sets oCurrentGruppo as the
' target for additions. SavePromo validates the whole object and rewrites its rows in a
' transaction; save reloads the list through InitListaPromo on success, and enable, disable and
' delete reload it after their database work.
Imports System.Text
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

''' <summary>
''' Promotion maintenance form built on frmBase; btnExit closes it by setting DialogResult to OK.
''' </summary>
Public Class frmPromozioni
    Inherits frmBase

#Region "Declarations"
    ''' <summary>
    ''' Connection received by the constructor; every query, the article search form and the
    ''' discount code objects use it.
    ''' </summary>
    Private Connection As IConnection = Nothing
    ''' <summary>
    ''' Replaced on each InitListaPromo; its ListaPromo supplies the rows of dgvLIST.
    ''' </summary>
    Private oPromoValidator As clsPromoValidator = Nothing
    ''' <summary>
    ''' Promotion being edited, or Nothing when the editor is empty. For a stored promotion it is
    ''' the object returned by Clone, not the one held in the list row; a new one has IdPromo 0,
    ''' which makes SavePromo insert instead of update.
    ''' </summary>
    Private oCurrentPromo As clsPromo
    ''' <summary>
    ''' Group whose label was clicked; btnAddART and btnAddCAT refuse to act while it is Nothing.
    ''' ResetGruppoSelected clears it, and InitEditPromo calls that on every rebuild.
    ''' </summary>
    Private oCurrentGruppo As clsGruppoPromo
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Controls created by InitEditPromo, one entry per group in each list. oListGrids and
    ''' oListLabelsGruppi are emptied at each rebuild; the lists are walked to detach the handlers
    ''' added to the group controls.
    ''' </summary>
    Private oListGrids As New List(Of DataGridView)
    Private oListLabelsGruppi As New List(Of Label)
    Private oListQtaMinGruppi As New List(Of NumericUpDown)
    Private oListQtaModGruppi As New List(Of ComboBox)
    Private oListComboSconti As New List(Of ComboBox)
    Private oListComboModSconti As New List(Of ComboBox)
    ''' <summary>
    ''' Article search dialog created once here and reused by every GetArticoli call.
    ''' </summary>
    Private oFrmRicercaArticoli As ClassiArticolo.frmRicercaArticolo
    ''' <summary>
    ''' Discount codes offered in each group's Sconto combo, loaded by InitListaPromo only while
    ''' empty; SavePromo also looks codes up here to check quantity discounts.
    ''' </summary>
    Private oListaCodiciSconto As New List(Of clsCodiceSconto)
    ''' <summary>
    ''' Only wires the form; the promotion list is loaded in CaptureShown once the form is
    ''' displayed.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo La chiamata a InitializeComponent().
        Me.Connection = Connection
        Me.oFrmRicercaArticoli = New ClassiArticolo.frmRicercaArticolo(Me.Connection, False, 0, 0, "", Nothing, Nothing, False, True)
        ' The two resize handlers split the buttons of pnlListTop and pnlButtonsItems evenly
        ' across the panel width.
        AddHandler Me.pnlListPromo.SizeChanged, AddressOf CaptureListPromoSizeChanged
        AddHandler Me.pnlEditPromo.SizeChanged, AddressOf CaptureEditPromoSizeChanged
        AddHandler Me.Shown, AddressOf CaptureShown
    End Sub
#End Region

#Region "Funzioni Private"
    ''' <summary>
    ''' Loading on Shown means the list is filled the first time the form is displayed rather than
    ''' at construction.
    ''' </summary>
    Private Sub CaptureShown(ByVal sender As Object, ByVal e As EventArgs)
        Me.InitListaPromo()
    End Sub
    ''' <summary>
    ''' Reloads the whole list and empties the editor; it runs at show time and after each database
    ''' change. Columns and rows are discarded first, so repeated calls do not stack columns.
    ''' </summary>
    Private Sub InitListaPromo()
        ' The discount code query runs only while the cache is empty, so later reloads reuse the
        ' same codes. An error is discarded and leaves the cache as far as it got, possibly empty,
        ' in which case the Sconto combos show only Nessuno.
        If Me.oListaCodiciSconto.Count = 0 Then
            Try
                Dim Sql As New Text.StringBuilder
                ' Keeps only codes not referenced by FUNZIONI_EXTERNAL_DLL, MOD_PAG or TIPI_CARD,
                ' in DESCR order; NVL(IDSCONTO, 0) > 0 keeps null and zero references out of the
                ' subquery.
                Sql.Append("SELECT IDSCONTO FROM CODICI_SCONTO")
                Sql.Append(" WHERE NOT EXISTS (")
                Sql.Append(" SELECT NULL FROM (")
                Sql.Append(" SELECT IDSCONTO FROM FUNZIONI_EXTERNAL_DLL WHERE NVL(IDSCONTO, 0) > 0")
                Sql.Append(" UNION ALL")
                Sql.Append(" SELECT IDSCONTO FROM MOD_PAG WHERE NVL(IDSCONTO, 0) > 0")
                Sql.Append(" UNION ALL")
                Sql.Append(" SELECT IDSCONTO FROM TIPI_CARD WHERE NVL(IDSCONTO, 0) > 0")
                Sql.Append(" ) WHERE IDSCONTO = CODICI_SCONTO.IDSCONTO) ORDER BY DESCR")
                Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(Sql.ToString)
                While Not oRs.EOF
                    Me.oListaCodiciSconto.Add(New clsCodiceSconto(CLng(oRs.Fields("idsconto").Value), Me.Connection))
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception

            End Try
        End If

        Me.dgvLIST.Rows.Clear()
        Me.dgvLIST.Columns.Clear()

        ' The hidden PROMO column holds the clsPromo object itself, not an id;
        ' dgvLIST_SelectionChanged reads it back by column name.
        Dim oCol As New DataGridViewTextBoxColumn()
        oCol.Visible = False
        oCol.Name = "PROMO"
        Me.dgvLIST.Columns.Add(oCol)

        oCol = New DataGridViewTextBoxColumn()
        oCol.Visible = True
        oCol.Name = "ENABLED"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oCol.HeaderText = "Abilitata"
        Me.dgvLIST.Columns.Add(oCol)

        oCol = New DataGridViewTextBoxColumn()
        oCol.Visible = True
        oCol.Name = "DESCR"
        oCol.HeaderText = "Nome Promozione"
        oCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.dgvLIST.Columns.Add(oCol)

        Try
            ' A fresh validator is requested on every reload; if the call or the loop fails, the
            ' grid keeps the rows added so far and the error is discarded.
            Me.oPromoValidator = clsPromoValidator.GetPromoValidatorEditor(Me.Connection, False)
            For Each oPromo As KeyValuePair(Of Long, clsPromo) In Me.oPromoValidator.ListaPromo
                Dim oRow As New DataGridViewRow
                Dim oCell As DataGridViewTextBoxCell = Nothing

                oCell = New DataGridViewTextBoxCell()
                oCell.Value = oPromo.Value
                oRow.Cells.Add(oCell)

                oCell = New DataGridViewTextBoxCell()
                ' Status text: an archived (PromoStoricizzata) promotion shows Eliminata whatever
                ' its flag; otherwise any non-zero Enabled shows Abilitata and 0 shows
                ' Disabilitata.
                oCell.Value = IIf(oPromo.Value.PromoStoricizzata, "Eliminata", IIf(oPromo.Value.Enabled <> 0, "Abilitata", "Disabilitata"))
                oRow.Cells.Add(oCell)

                oCell = New DataGridViewTextBoxCell()
                oCell.Value = oPromo.Value.Descr
                oRow.Cells.Add(oCell)

                Me.dgvLIST.Rows.Add(oRow)
            Next
        Catch ex As Exception

        End Try
        ' No row is preselected, so the editor starts empty and focus goes to the exit button.
        Me.dgvLIST.ClearSelection()
        InitEditPromo(Nothing)
        Me.btnExit.Focus()
    End Sub
    ''' <summary>
    ''' Gives each control in pnlListTop an equal share of the usable width. Example: client width
    ''' 610, horizontal padding 10 and 3 controls give CInt(600 / 3) = 200 pixels each.
    ''' </summary>
    Private Sub CaptureListPromoSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        For Each ctr As Control In Me.pnlListTop.Controls
            ctr.Width = CInt((ctr.Parent.ClientSize.Width - ctr.Parent.Padding.Horizontal) / ctr.Parent.Controls.Count)
        Next
    End Sub
    ''' <summary>
    ''' Same equal split for the buttons of pnlButtonsItems, recomputed whenever pnlEditPromo is
    ''' resized.
    ''' </summary>
    Private Sub CaptureEditPromoSizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        For Each ctr As Control In Me.pnlButtonsItems.Controls
            ctr.Width = CInt((ctr.Parent.ClientSize.Width - ctr.Parent.Padding.Horizontal) / ctr.Parent.Controls.Count)
        Next
    End Sub

    ''' <summary>
    ''' Loads the selected promotion into the editor. Any exception, such as an empty PROMO cell, is
    ''' swallowed and the editor keeps its previous content.
    ''' </summary>
    Private Sub dgvLIST_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvLIST.SelectionChanged
        If Me.dgvLIST.SelectedRows.Count > 0 Then
            Try
                CheckModifiche()
                ' Works on the object Clone returns rather than the one stored in the row; the
                ' list is rebuilt from the database after a save anyway.
                InitEditPromo(DirectCast(Me.dgvLIST.SelectedRows(0).Cells("PROMO").Value, clsPromo).Clone)
            Catch ex As Exception

            End Try
        Else
            ' An empty selection, including one caused by ClearSelection, empties the editor.
            InitEditPromo(Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the whole editor from oPromo: header fields, buttons, and one panel per group with
    ''' its conditions and item grid. Passing Nothing leaves only the reset state. When
    ''' oGruppoSelected is given, the group with the same GruppoPromo number is selected again after
    ''' the rebuild.
    ''' </summary>
    Private Sub InitEditPromo(ByVal oPromo As clsPromo, Optional ByVal oGruppoSelected As clsGruppoPromo = Nothing)
        ' Reset block: everything is first blanked and disabled, and is enabled again below only
        ' when a promotion is given and is not archived.
        Me.pnlEditPromo.Enabled = True
        ' txtDESCR, dtInizio and dtFine stay disabled while values are loaded, because their
        ' change handlers write to oCurrentPromo only when the control is enabled; this stops
        ' loading from overwriting the promotion being shown.
        Me.txtDESCR.Enabled = False
        Me.dtInizio.Enabled = False
        Me.dtFine.Enabled = False

        Me.chkDescScontrino.Enabled = False
        Me.txtDescScontrino.Enabled = False

        Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.Immediato
        Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Indefinito

        Me.txtDESCR.Text = ""
        Me.chkDescScontrino.Checked = False
        Me.txtDescScontrino.Text = ""
        ' Clears oCurrentGruppo before the labels and panels it refers to are thrown away.
        Me.ResetGruppoSelected()
        ' Set before any control is built, because InitComboBoxItemModSconto reads oCurrentPromo
        ' while the groups are built.
        Me.oCurrentPromo = oPromo
        For Each ctrGrid As DataGridView In Me.oListGrids
        Next
        ' Detaches the handlers of the previous controls before pnlGruppi is cleared.
        For Each oLable As Label In Me.oListLabelsGruppi
            RemoveHandler oLable.Click, AddressOf Me.CaptureGruppoClick
        Next
        For Each ctrQtaMin As NumericUpDown In Me.oListQtaMinGruppi
            RemoveHandler ctrQtaMin.ValueChanged, AddressOf Me.CaptureQtaMinChanged
        Next
        For Each ctrModQtaMin As ComboBox In Me.oListQtaModGruppi
            RemoveHandler ctrModQtaMin.SelectedValueChanged, AddressOf Me.CaptureModQtaMinChanged
        Next
        For Each ctrCodSconto As ComboBox In Me.oListComboSconti
            RemoveHandler ctrCodSconto.SelectedValueChanged, AddressOf Me.CaptureComboScontoValueChanged
        Next
        For Each ctrModScoSconto As ComboBox In Me.oListComboModSconti
            RemoveHandler ctrModScoSconto.SelectedValueChanged, AddressOf Me.CaptureComboModScontoValueChanged
        Next
        Me.pnlGruppi.Controls.Clear()
        Me.oListGrids.Clear()
        Me.oListLabelsGruppi.Clear()

        Me.btnEnable.Enabled = False
        Me.btnDisable.Enabled = False
        Me.btnDelete.Enabled = False

        Me.pnlButtonsItems.Enabled = False
        Me.pnlTESTATA.Enabled = False

        If Not oPromo Is Nothing Then
            Try
                ' Enable is offered only for flag 0 and Disable only for flag 1; an archived
                ' promotion gets neither and cannot be deleted again.
                Me.btnEnable.Enabled = Not oPromo.PromoStoricizzata AndAlso oPromo.Enabled = 0
                Me.btnDisable.Enabled = Not oPromo.PromoStoricizzata AndAlso oPromo.Enabled = 1
                Me.btnDelete.Enabled = (Not oPromo.PromoStoricizzata)
                Me.txtDESCR.Text = oPromo.Descr
                ' A new promotion (IdPromo 0) starts as Immediato; a stored one shows its saved
                ' start date.
                If oPromo.IdPromo = 0 Then
                    Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.Immediato
                Else
                    Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.EditData
                    Me.dtInizio.Value = oPromo.InizioValidita
                End If
                ' Date.MinValue is the in-memory marker for no end date, the same value the dtFine
                ' handlers write for Indefinito.
                If oPromo.FineValidita = Date.MinValue Then
                    Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Indefinito
                Else
                    Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.EditData
                    Me.dtFine.Value = oPromo.FineValidita
                End If
                ' PrintDescScontrino 1 ticks the box and the receipt text is loaded one list entry
                ' per line. These two controls have no handler in this form; SavePromo reads them
                ' directly after the commit.
                Me.chkDescScontrino.Checked = (oPromo.PrintDescScontrino = 1)
                Me.txtDescScontrino.Lines = oPromo.DescrizionePerOgniScontrino.ToArray
                Me.chkDescScontrino.Enabled = True
                Me.txtDescScontrino.Enabled = True

                Me.dtInizio.Enabled = Not oPromo.PromoStoricizzata
                Me.dtFine.Enabled = (Not oPromo.PromoStoricizzata)

                ' nIndexGruppo counts groups from 1 as they are built. Every group but the last
                ' docks Left with an equal share of the pnlGruppi width and the last docks Fill.
                ' Example: 3 groups in a 900-pixel area give 300 pixels to groups 1 and 2, and
                ' group 3 fills what remains after them and the two splitters.
                Dim nIndexGruppo As Long = 0
                ' Shared minimum label width, so the labels of the condition rows line up.
                Dim nWidthLabel As Single = 150
                For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi

                    Dim oPnlGruppo As New Panel
                    oPnlGruppo.Padding = New Padding(4)
                    nIndexGruppo += 1
                    If nIndexGruppo < oPromo.Gruppi.Count Then
                        oPnlGruppo.Dock = DockStyle.Left
                        oPnlGruppo.Width = CInt((Me.pnlGruppi.ClientSize.Width - Me.pnlGruppi.Padding.Horizontal) / oPromo.Gruppi.Count)
                    Else
                        oPnlGruppo.Dock = DockStyle.Fill
                    End If
                    ' The group object travels on the panel's Tag. The label click reads it
                    ' through Label.Parent, and the condition handlers read it through
                    ' Parent.Parent (control, condition row, group panel), so this nesting must be
                    ' kept when the layout changes.
                    oPnlGruppo.Tag = oItemGruppo.Value

                    Dim lblGruppo As New Label
                    Me.oListLabelsGruppi.Add(lblGruppo)
                    lblGruppo.AutoSize = False
                    lblGruppo.TextAlign = ContentAlignment.MiddleCenter
                    lblGruppo.Dock = DockStyle.Top
                    lblGruppo.ForeColor = Color.Gold
                    lblGruppo.Text = "Gruppo " & oItemGruppo.Value.GruppoPromo.ToString
                    lblGruppo.Font = New Font(oPnlGruppo.Font.FontFamily, 12, FontStyle.Bold)
                    oPnlGruppo.Controls.Add(lblGruppo)
                    ' Each child is docked Top or Fill and then brought to front. WinForms docks
                    ' from the back of the z-order, so the label, the three condition rows and the
                    ' grid stack top to bottom in creation order, and the grid fills the rest.
                    lblGruppo.BringToFront()
                    AddHandler lblGruppo.Click, AddressOf CaptureGruppoClick

                    Dim pnlConditions As Panel

                    ' Qta Minima
                    pnlConditions = New Panel()
                    pnlConditions.BackColor = Color.Black
                    pnlConditions.Padding = New Padding(1, 4, 1, 4)

                    Dim lblQtaMin As New Label
                    lblQtaMin.Text = "Q.tà minima:"
                    lblQtaMin.Dock = DockStyle.Left
                    lblQtaMin.AutoSize = True
                    lblQtaMin.ForeColor = Color.WhiteSmoke
                    lblQtaMin.TextAlign = ContentAlignment.MiddleRight

                    ' Range 0 to 10000; SavePromo rejects 0, so a new group needs a quantity
                    ' before it can be saved.
                    Dim nudQtaMin As New NumericUpDown()
                    Me.oListQtaMinGruppi.Add(nudQtaMin)
                    nudQtaMin.Minimum = 0
                    nudQtaMin.Maximum = 10000
                    nudQtaMin.TextAlign = HorizontalAlignment.Right
                    nudQtaMin.Width = 50
                    nudQtaMin.Dock = DockStyle.Left
                    nudQtaMin.Enabled = Not oPromo.PromoStoricizzata
                    lblQtaMin.MinimumSize = New Size(CInt(nWidthLabel), nudQtaMin.Height)

                    Dim lblModQtaMin As New Label()
                    lblModQtaMin.Text = "Modalità:"
                    lblModQtaMin.Dock = DockStyle.Left
                    lblModQtaMin.AutoSize = True
                    lblModQtaMin.ForeColor = Color.WhiteSmoke
                    lblModQtaMin.TextAlign = ContentAlignment.MiddleRight

                    Dim cboModQtaMin As New ComboBox
                    cboModQtaMin.Enabled = Not oPromo.PromoStoricizzata
                    Me.oListQtaModGruppi.Add(cboModQtaMin)
                    ' Item ids 0, 1 and 2 are cast straight to DefCheckQtaMin by
                    ' CaptureModQtaMinChanged, so they must equal the enum values they stand for.
                    ' Nessuno is selected first and is replaced if the group's mode matches one of
                    ' the other two.
                    Dim oItemComboQta As New clsItemComboStandard(0, "Nessuna")
                    cboModQtaMin.Items.Add(oItemComboQta)
                    cboModQtaMin.SelectedItem = oItemComboQta

                    oItemComboQta = New clsItemComboStandard(1, "Q.tà minima tra tutti")
                    cboModQtaMin.Items.Add(oItemComboQta)
                    If oItemGruppo.Value.ModalitaCheckQtaMin = clsGruppoPromo.DefCheckQtaMin.QtaMinimaTraTuttiIProdotti Then
                        cboModQtaMin.SelectedItem = oItemComboQta
                    End If
                    oItemComboQta = New clsItemComboStandard(2, "Q.tà minima per articolo")
                    cboModQtaMin.Items.Add(oItemComboQta)
                    If oItemGruppo.Value.ModalitaCheckQtaMin = clsGruppoPromo.DefCheckQtaMin.QtaMinimaPerSingoloArticolo Then
                        cboModQtaMin.SelectedItem = oItemComboQta
                    End If
                    cboModQtaMin.DropDownStyle = ComboBoxStyle.DropDownList
                    cboModQtaMin.Dock = DockStyle.Fill
                    lblModQtaMin.MinimumSize = New Size(CInt(nWidthLabel), cboModQtaMin.Height)

                    pnlConditions.Height = nudQtaMin.Height + pnlConditions.Padding.Vertical
                    pnlConditions.Dock = DockStyle.Top
                    pnlConditions.Controls.Add(lblQtaMin)
                    lblQtaMin.BringToFront()
                    pnlConditions.Controls.Add(nudQtaMin)
                    nudQtaMin.BringToFront()
                    pnlConditions.Controls.Add(lblModQtaMin)
                    lblModQtaMin.BringToFront()
                    pnlConditions.Controls.Add(cboModQtaMin)
                    cboModQtaMin.BringToFront()
                    ' Values are loaded before the handlers are attached, so filling the controls
                    ' does not write back into the group.
                    nudQtaMin.Value = oItemGruppo.Value.QtaMin
                    AddHandler nudQtaMin.ValueChanged, AddressOf CaptureQtaMinChanged
                    AddHandler cboModQtaMin.SelectedValueChanged, AddressOf CaptureModQtaMinChanged
                    oPnlGruppo.Controls.Add(pnlConditions)
                    pnlConditions.BringToFront()

                    ' Sconto Minimo
                    pnlConditions = New Panel()
                    pnlConditions.BackColor = Color.Black
                    pnlConditions.Padding = New Padding(1, 4, 1, 4)

                    Dim lblSconto As New Label
                    lblSconto.Text = "Sconto:"
                    lblSconto.Dock = DockStyle.Left
                    lblSconto.AutoSize = True
                    lblSconto.ForeColor = Color.WhiteSmoke
                    lblSconto.TextAlign = ContentAlignment.MiddleRight

                    Dim cboSconto As New ComboBox()
                    cboSconto.Enabled = Not oPromo.PromoStoricizzata
                    Me.oListComboSconti.Add(cboSconto)

                    Dim cboModSconto As New ComboBox()
                    cboModSconto.Enabled = Not oPromo.PromoStoricizzata
                    Me.oListComboModSconti.Add(cboModSconto)
                    ' The discount combo and the mode combo point to each other through Tag, so
                    ' either handler can reach its partner directly.
                    cboModSconto.Tag = cboSconto
                    cboSconto.Tag = cboModSconto
                    cboSconto.DropDownStyle = ComboBoxStyle.DropDownList

                    ' Nessuno carries Nothing as its Id; CaptureComboScontoValueChanged treats
                    ' that as removing the discount.
                    Dim oItemCombo As New clsItemComboStandard(Nothing, "Nessuno")
                    cboSconto.Items.Add(oItemCombo)
                    cboSconto.SelectedItem = oItemCombo
                    For Each oCodSconto As clsCodiceSconto In Me.oListaCodiciSconto
                        oItemCombo = New clsItemComboStandard(oCodSconto, oCodSconto.Descr)
                        cboSconto.Items.Add(oItemCombo)
                        ' Only the code matching the group's IdSconto is selected and fills the
                        ' mode combo; if none matches, the mode combo stays empty.
                        If oItemGruppo.Value.IdSconto = oCodSconto.IdSconto Then
                            cboSconto.SelectedItem = oItemCombo
                            InitComboBoxItemModSconto(cboModSconto, CBool(oCodSconto.IsScontoInQuantita), oItemGruppo.Value.ModalitaApplicazioneSconto)
                        End If
                    Next
                    ' The mode combo is usable only when the group has a discount and the
                    ' promotion is not archived; this replaces the Enabled value
                    ' InitComboBoxItemModSconto left.
                    cboModSconto.Enabled = (oItemGruppo.Value.IdSconto > 0 AndAlso Not oPromo.PromoStoricizzata)
                    ' Attached after the initial selection, so loading does not reset the group's
                    ' discount or mode.
                    AddHandler cboSconto.SelectedValueChanged, AddressOf CaptureComboScontoValueChanged

                    cboSconto.Dock = DockStyle.Fill

                    lblSconto.MinimumSize = New Size(CInt(nWidthLabel), cboSconto.Height)
                    pnlConditions.Height = cboSconto.Height + pnlConditions.Padding.Vertical + 2
                    pnlConditions.Dock = DockStyle.Top
                    pnlConditions.Controls.Add(lblSconto)
                    lblSconto.BringToFront()
                    pnlConditions.Controls.Add(cboSconto)
                    cboSconto.BringToFront()
                    oPnlGruppo.Controls.Add(pnlConditions)
                    pnlConditions.BringToFront()

                    ' Modalità Sconto
                    pnlConditions = New Panel()
                    pnlConditions.BackColor = Color.Black
                    pnlConditions.Padding = New Padding(1, 4, 1, 4)

                    Dim lblModSconto As New Label
                    lblModSconto.Text = "Modalità sconto:"
                    lblModSconto.Dock = DockStyle.Left
                    lblModSconto.AutoSize = True
                    lblModSconto.ForeColor = Color.WhiteSmoke
                    lblModSconto.TextAlign = ContentAlignment.MiddleRight

                    cboModSconto.DropDownStyle = ComboBoxStyle.DropDownList
                    cboModSconto.Dock = DockStyle.Fill

                    ' Attached after the mode combo was filled above, so loading it does not
                    ' change ModalitaApplicazioneSconto.
                    AddHandler cboModSconto.SelectedValueChanged, AddressOf CaptureComboModScontoValueChanged

                    pnlConditions.Height = cboModSconto.Height + pnlConditions.Padding.Vertical + 2
                    pnlConditions.Dock = DockStyle.Top
                    lblModSconto.MinimumSize = New Size(CInt(nWidthLabel), cboModSconto.Height)
                    lblModSconto.MaximumSize = New Size(lblModSconto.Width, cboModSconto.Height)
                    pnlConditions.Controls.Add(lblModSconto)
                    lblModSconto.BringToFront()
                    pnlConditions.Controls.Add(cboModSconto)
                    cboModSconto.BringToFront()
                    oPnlGruppo.Controls.Add(pnlConditions)
                    pnlConditions.BringToFront()

                    ' One grid per group. Users cannot edit cells (EditProgrammatically), and
                    ' multi-row selection feeds btnDelSELECTED, which finds the group through the
                    ' grid's Tag.
                    Dim pnlGrid As New DataGridView()
                    pnlGrid.Dock = DockStyle.Fill
                    pnlGrid.AllowUserToAddRows = False
                    pnlGrid.AllowUserToDeleteRows = False
                    pnlGrid.AllowUserToOrderColumns = False
                    pnlGrid.AllowUserToResizeColumns = False
                    pnlGrid.AllowUserToResizeRows = False
                    pnlGrid.RowHeadersVisible = False
                    pnlGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    pnlGrid.MultiSelect = True
                    pnlGrid.Font = New Font(pnlGrid.Font.FontFamily, pnlGrid.Font.Size, FontStyle.Bold)
                    pnlGrid.ForeColor = Color.Black

                    pnlGrid.EditMode = DataGridViewEditMode.EditProgrammatically

                    pnlGrid.DefaultCellStyle = New DataGridViewCellStyle()
                    pnlGrid.DefaultCellStyle.Font = New Font(oPnlGruppo.Font.FontFamily, oPnlGruppo.Font.Size, FontStyle.Bold)
                    pnlGrid.DefaultCellStyle.BackColor = Color.WhiteSmoke
                    pnlGrid.DefaultCellStyle.ForeColor = Color.Black
                    pnlGrid.DefaultCellStyle.SelectionBackColor = Color.DodgerBlue
                    pnlGrid.DefaultCellStyle.SelectionForeColor = Color.White

                    pnlGrid.AlternatingRowsDefaultCellStyle = New DataGridViewCellStyle()
                    pnlGrid.AlternatingRowsDefaultCellStyle.Font = New Font(oPnlGruppo.Font.FontFamily, oPnlGruppo.Font.Size, FontStyle.Bold)
                    pnlGrid.AlternatingRowsDefaultCellStyle.BackColor = Color.Gainsboro
                    pnlGrid.AlternatingRowsDefaultCellStyle.ForeColor = Color.Black
                    pnlGrid.AlternatingRowsDefaultCellStyle.SelectionBackColor = Color.DodgerBlue
                    pnlGrid.AlternatingRowsDefaultCellStyle.SelectionForeColor = Color.White

                    pnlGrid.Tag = oItemGruppo.Value

                    pnlGrid.EditMode = DataGridViewEditMode.EditProgrammatically
                    Me.oListGrids.Add(pnlGrid)

                    ' Columns: icon, hidden IDCATEGORIA, hidden IDARTICOLO and description. Each
                    ' row has exactly one non-zero id: category rows store IDARTICOLO 0 and
                    ' article rows IDCATEGORIA 0, the same convention SavePromo writes to
                    ' PROMO_DETTAGLI.
                    Dim oColImage As New DataGridViewImageColumn()
                    oColImage = New DataGridViewImageColumn()
                    oColImage.Name = "IMAGE"
                    oColImage.Visible = True
                    ' ImageListCatArt must hold at least two images: index 0 is used for articles
                    ' and index 1 for categories.
                    oColImage.Width = Me.ImageListCatArt.Images(0).Width
                    oColImage.HeaderText = ""

                    pnlGrid.Columns.Add(oColImage)

                    Dim oColTxt As New DataGridViewTextBoxColumn()
                    oColTxt.Name = "IDCATEGORIA"
                    oColTxt.Visible = False
                    pnlGrid.Columns.Add(oColTxt)

                    oColTxt = New DataGridViewTextBoxColumn()
                    oColTxt.Name = "IDARTICOLO"
                    oColTxt.Visible = False
                    pnlGrid.Columns.Add(oColTxt)

                    Dim oColText As New MyDataGridViewTextBoxColumn()
                    oColText.Name = "DESCR"
                    oColText.Visible = True
                    oColText.HeaderText = "Categoria/Articolo"
                    oColText.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    pnlGrid.Columns.Add(oColText)

                    oPnlGruppo.Controls.Add(pnlGrid)
                    pnlGrid.BringToFront()
                    ' Categories are listed first, then articles.
                    For Each nIdCategoria As Long In oItemGruppo.Value.Categorie
                        Dim oRow As New DataGridViewRow
                        Dim oCell As DataGridViewImageCell = Nothing

                        oCell = New DataGridViewImageCell()
                        oCell.Value = Me.ImageListCatArt.Images(1)
                        oRow.Cells.Add(oCell)

                        Dim oCellText As DataGridViewTextBoxCell = Nothing
                        oCellText = New DataGridViewTextBoxCell()
                        oCellText.Value = nIdCategoria
                        oRow.Cells.Add(oCellText)

                        oCellText = New DataGridViewTextBoxCell()
                        oCellText.Value = 0
                        oRow.Cells.Add(oCellText)

                        Dim oCellText2 As New MyDataGridViewTextBoxCell()
                        ' The text comes from DescCategorie under the same id; GetCategoria fills
                        ' it together with Categorie.
                        oCellText2.Value = oItemGruppo.Value.DescCategorie.Item(nIdCategoria)
                        oRow.Cells.Add(oCellText2)

                        ' Alternating style by row count before the add. With 0 rows, 0/2 equals
                        ' Truncate(0/2), so the first row gets the default style; with 1 row, 0.5
                        ' differs from 0, so the second gets the alternate style. Article rows
                        ' continue the same sequence after the categories.
                        If pnlGrid.RowCount / 2 = Math.Truncate(pnlGrid.RowCount / 2) Then
                            oRow.DefaultCellStyle = pnlGrid.DefaultCellStyle
                        Else
                            oRow.DefaultCellStyle = pnlGrid.AlternatingRowsDefaultCellStyle
                        End If

                        pnlGrid.Rows.Add(oRow)
                        ' Row height follows the icon height.
                        oRow.Height = Me.ImageListCatArt.Images(1).Height
                    Next
                    For Each nIdArticolo As Long In oItemGruppo.Value.Articoli
                        Dim oRow As New DataGridViewRow
                        Dim oCell As DataGridViewImageCell = Nothing

                        oCell = New DataGridViewImageCell()
                        oCell.Value = Me.ImageListCatArt.Images(0)
                        oRow.Cells.Add(oCell)

                        Dim oCellText As DataGridViewTextBoxCell = Nothing

                        oCellText = New DataGridViewTextBoxCell()
                        oCellText.Value = 0
                        oRow.Cells.Add(oCellText)

                        oCellText = New DataGridViewTextBoxCell()
                        oCellText.Value = nIdArticolo
                        oRow.Cells.Add(oCellText)

                        Dim oCellText2 As New MyDataGridViewTextBoxCell()
                        ' DescArticoli holds a pair per article: Key becomes the cell value, drawn
                        ' on the lower line, and Value is the smaller upper line painted by
                        ' MyDataGridViewTextBoxCell.
                        oCellText2.DescCategoria = oItemGruppo.Value.DescArticoli(nIdArticolo).Value
                        oCellText2.Value = oItemGruppo.Value.DescArticoli(nIdArticolo).Key
                        oRow.Cells.Add(oCellText2)

                        oRow.DefaultCellStyle = pnlGrid.DefaultCellStyle

                        If pnlGrid.RowCount / 2 = Math.Truncate(pnlGrid.RowCount / 2) Then
                            oRow.DefaultCellStyle = pnlGrid.DefaultCellStyle
                        Else
                            oRow.DefaultCellStyle = pnlGrid.AlternatingRowsDefaultCellStyle
                        End If

                        pnlGrid.Rows.Add(oRow)
                        oRow.Height = Me.ImageListCatArt.Images(0).Height
                    Next

                    Me.pnlGruppi.Controls.Add(oPnlGruppo)
                    oPnlGruppo.BringToFront()
                    ' A 12-pixel SplitterFrame docked Left follows every group panel except the
                    ' last.
                    If nIndexGruppo < oPromo.Gruppi.Count Then
                        Dim oSplitter As New SplitterFrame()
                        oSplitter.Dock = DockStyle.Left
                        oSplitter.Width = 12
                        Me.pnlGruppi.Controls.Add(oSplitter)
                        oSplitter.BringToFront()
                    End If
                    ' After btnAddGRUPPO the new group is selected again by its number. The
                    ' simulated label click runs while oCurrentGruppo is still Nothing after the
                    ' reset above, so it takes the selecting branch.
                    If Not oGruppoSelected Is Nothing Then
                        If oItemGruppo.Value.GruppoPromo = oGruppoSelected.GruppoPromo Then
                            Me.CaptureGruppoClick(lblGruppo, New EventArgs)
                        End If
                    End If
                    ' No grid row starts selected.
                    pnlGrid.ClearSelection()
                Next
            Catch ex As Exception

            End Try
            ' Header fields and buttons are enabled only for promotions that are not archived;
            ' this runs even if building a group failed.
            Me.txtDESCR.Enabled = Not oPromo.PromoStoricizzata
            If Me.txtDESCR.Enabled Then
                Me.txtDESCR.Focus()
            End If

            Me.pnlButtonsItems.Enabled = Not oPromo.PromoStoricizzata
            Me.pnlTESTATA.Enabled = Not oPromo.PromoStoricizzata
        End If
    End Sub
    ''' <summary>
    ''' Label click handler. The group object is read from the Tag of the label's parent panel, and
    ''' selecting it paints the label and the panel gold. Grid selections are cleared first, and any
    ''' failure clears the selection state.
    ''' </summary>
    Private Sub CaptureGruppoClick(ByVal sender As Object, ByVal e As EventArgs)
        Me.EliminaSelezioniItems()
        If Not Me.oCurrentPromo Is Nothing Then
            Try
                Dim oGruppoSelected As clsGruppoPromo = (DirectCast(DirectCast(sender, Label).Parent, Panel).Tag)
                If Not Me.oCurrentGruppo Is Nothing AndAlso oGruppoSelected.GruppoPromo = oGruppoSelected.GruppoPromo Then
                    ' Rimuovo la selezione
                    ResetGruppoSelected()
                Else
                    Me.oCurrentGruppo = DirectCast(DirectCast(sender, Label).Parent, Panel).Tag
                    DirectCast(sender, Label).BackColor = Color.Gold
                    DirectCast(sender, Label).ForeColor = Color.Black
                    DirectCast(DirectCast(sender, Label).Parent, Panel).BackColor = Color.Gold
                End If
            Catch ex As Exception
                Me.oCurrentGruppo = Nothing
                Me.ResetGruppoSelected()
            End Try
        Else
            Me.ResetGruppoSelected()
        End If
    End Sub
    ''' <summary>
    ''' Repaints every label and group panel in the unselected colours and forgets oCurrentGruppo;
    ''' InitEditPromo calls it on every rebuild and btnSave_Click calls it before saving.
    ''' </summary>
    Private Sub ResetGruppoSelected()
        Me.oCurrentGruppo = Nothing
        For Each lblGruppo As Label In Me.oListLabelsGruppi
            lblGruppo.BackColor = Color.Transparent
            lblGruppo.ForeColor = Color.WhiteSmoke
            DirectCast(lblGruppo.Parent, Panel).BackColor = Color.Transparent
        Next
    End Sub
    ''' <summary>
    ''' Sets the flag directly in PROMO_NOMI for the current promotion and reloads. The reload
    ''' empties the editor, so unsaved edits to the promotion are discarded.
    ''' </summary>
    Private Sub btnEnable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEnable.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Try
                ' This standalone statement passes True as the last ExecuteNonQuery argument,
                ' while the statements inside BeginTransaction pass False.
                Me.Connection.ExecuteNonQuery("UPDATE PROMO_NOMI SET ENABLED = 1 WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), True)
                Me.oCurrentPromo = Nothing
                InitListaPromo()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same as btnEnable_Click with ENABLED = 0.
    ''' </summary>
    Private Sub btnDisable_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDisable.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Try
                Me.Connection.ExecuteNonQuery("UPDATE PROMO_NOMI SET ENABLED = 0 WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), True)
                Me.oCurrentPromo = Nothing
                InitListaPromo()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' After confirmation, moves the promotion into the archive tables within one transaction. For
    ''' details, groups and names in turn, the rows are copied with INSERT ... SELECT * and then
    ''' deleted, children before the parent row. Any error rolls everything back, and the list is
    ''' reloaded in both cases.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If Not Me.oCurrentPromo Is Nothing Then
            If BoxMsgBox.Message("Eliminare la promozione ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                Me.Connection.BeginTransaction()
                Try
                    ' INSERT ... SELECT * needs each _ARCHIVE table to have the same columns in
                    ' the same order as its source table.
                    Me.Connection.ExecuteNonQuery("INSERT INTO PROMO_DETTAGLI_ARCHIVE SELECT * FROM PROMO_DETTAGLI WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)
                    Me.Connection.ExecuteNonQuery("DELETE FROM PROMO_DETTAGLI WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)

                    Me.Connection.ExecuteNonQuery("INSERT INTO PROMO_GRUPPI_ARCHIVE SELECT * FROM PROMO_GRUPPI WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)
                    Me.Connection.ExecuteNonQuery("DELETE FROM PROMO_GRUPPI WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)

                    Me.Connection.ExecuteNonQuery("INSERT INTO PROMO_NOMI_ARCHIVE SELECT * FROM PROMO_NOMI WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)
                    Me.Connection.ExecuteNonQuery("DELETE FROM PROMO_NOMI WHERE IDPROMO = :pIDPROMO", New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)

                    Me.Connection.EndTransaction()
                Catch ex As Exception
                    Me.Connection.RollBack()
                End Try
                Me.oCurrentPromo = Nothing
                InitListaPromo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Empties the editor without saving, provided CheckModifiche returns True.
    ''' </summary>
    Private Sub btnAbortEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbortEdit.Click
        Try
            If CheckModifiche() Then
                Me.dgvLIST.ClearSelection()
                InitEditPromo(Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Appends a group numbered Count + 1 and uses the same number as its key. Example: with groups
    ''' 1 and 2, the new one is group 3 under key 3. The editor is rebuilt with the new group
    ''' selected, so items can be added at once.
    ''' </summary>
    Private Sub btnAddGRUPPO_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddGRUPPO.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Me.EliminaSelezioniItems()
            Dim oGruppo As New clsGruppoPromo(Me.oCurrentPromo.Gruppi.Count + 1)
            Me.oCurrentPromo.Gruppi.Add(Me.oCurrentPromo.Gruppi.Count + 1, oGruppo)
            InitEditPromo(Me.oCurrentPromo, oGruppo)
        End If
    End Sub
    Private Sub btnEliminaGruppo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEliminaGruppo.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Me.EliminaSelezioniItems()
            If Me.oCurrentPromo.Gruppi.Count > 0 Then
                ' Removes the entry keyed by Count, which is the highest-numbered group when the
                ' keys run from 1 to n as btnAddGRUPPO creates them; the group's items go with it.
                Me.oCurrentPromo.Gruppi.Remove(Me.oCurrentPromo.Gruppi.Count)
                InitEditPromo(Me.oCurrentPromo)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selections are cleared first. The list is reloaded only when SavePromo succeeds; otherwise
    ''' the editor keeps the unsaved promotion after the message SavePromo showed.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Me.EliminaSelezioniItems()
            Me.ResetGruppoSelected()
            If Me.SavePromo Then
                Me.InitListaPromo()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Additions need a target group chosen by clicking its label.
    ''' </summary>
    Private Sub btnAddART_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddART.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Me.EliminaSelezioniItems()
            If Not Me.oCurrentGruppo Is Nothing Then
                Me.GetArticoli()
            Else
                BoxMsgBox.Message("Selezionare un gruppo (Click sul numero del gruppo)", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If
    End Sub
    Private Sub btnAddCAT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddCAT.Click
        If Not Me.oCurrentPromo Is Nothing Then
            Me.EliminaSelezioniItems()
            If Not Me.oCurrentGruppo Is Nothing Then
                Me.GetCategoria()
            Else
                BoxMsgBox.Message("Selezionare un gruppo (Click sul numero del gruppo)", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes every selected row of every group grid from its group. The hidden id columns decide
    ''' what is removed: a non-zero IDARTICOLO removes the article and its description, a non-zero
    ''' IDCATEGORIA the category and its description. The editor is then rebuilt from the updated
    ''' object.
    ''' </summary>
    Private Sub btnDelSELECTED_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelSELECTED.Click
        If Not Me.oCurrentPromo Is Nothing Then
            For Each oGrid As DataGridView In Me.oListGrids
                Dim oGruppo As clsGruppoPromo = oGrid.Tag
                For Each oRow As DataGridViewRow In oGrid.SelectedRows
                    ' CStr followed by Long.Parse works because both columns hold a number (an id
                    ' or 0), as set when the rows were built.
                    Dim nIdArticolo As Long = Long.Parse(CStr(oRow.Cells("IDARTICOLO").Value))
                    Dim nIdCategoria As Long = Long.Parse(CStr(oRow.Cells("IDCATEGORIA").Value))
                    If nIdArticolo > 0 Then
                        If oGruppo.Articoli.Contains(nIdArticolo) Then
                            oGruppo.Articoli.Remove(nIdArticolo)
                        End If
                        If oGruppo.DescArticoli.ContainsKey(nIdArticolo) Then
                            oGruppo.DescArticoli.Remove(nIdArticolo)
                        End If
                    End If
                    If nIdCategoria > 0 Then
                        If oGruppo.Categorie.Contains(nIdCategoria) Then
                            oGruppo.Categorie.Remove(nIdCategoria)
                        End If
                        If oGruppo.DescCategorie.ContainsKey(nIdCategoria) Then
                            oGruppo.DescCategorie.Remove(nIdCategoria)
                        End If
                    End If
                Next
            Next
            InitEditPromo(Me.oCurrentPromo)
        End If
    End Sub
    ''' <summary>
    ''' Clears row selection in every group grid; the add, remove-group and save actions call it
    ''' before they act.
    ''' </summary>
    Private Sub EliminaSelezioniItems()
        If Not Me.oCurrentPromo Is Nothing Then
            For Each oGrid As DataGridView In Me.oListGrids
                oGrid.ClearSelection()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns the article's IDCATEGORIA and, through the ByRef strings, DESCRIZIONE_ESTESA and
    ''' CATEGORIA from V_RICERCA_ARTICOLI. It returns 0 and empty strings when the article is not
    ''' found, its category is null or the query fails.
    ''' </summary>
    Private Function GetIdCategoriaArticolo(ByVal nIdArticolo As Long, ByRef cDescArticolo As String, ByRef cDescCategoria As String) As Long
        GetIdCategoriaArticolo = 0
        cDescArticolo = ""
        cDescCategoria = ""
        Try
            Dim oRs As IRecordSet = Me.Connection.ExecuteQuery("SELECT R.DESCRIZIONE_ESTESA, R.CATEGORIA, A.IDCATEGORIA FROM ARTICOLI A, V_RICERCA_ARTICOLI R WHERE A.IDARTICOLO = :pIDARTICOLO AND R.IDARTICOLO = A.IDARTICOLO", New clsParameters(":pIDARTICOLO", nIdArticolo))
            If Not oRs.EOF Then
                If Not oRs.Fields("IDCATEGORIA").IsNull Then
                    GetIdCategoriaArticolo = CLng(oRs.Fields("IDCATEGORIA").Value)
                    cDescArticolo = oRs.Fields("DESCRIZIONE_ESTESA").Value.ToString
                    cDescCategoria = oRs.Fields("CATEGORIA").Value.ToString
                End If
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Opens the article search and adds the chosen articles to oCurrentGruppo. An article is
    ''' skipped if its category is already in any group of the promotion, or if the article itself
    ''' already is; duplicates within the selection are added once. Example: choosing three
    ''' articles, one whose category is in group 1 and one already in group 2, adds only the third
    ''' and reports one article added.
    ''' </summary>
    Private Sub GetArticoli()
        Me.EliminaSelezioniItems()
        If Me.oFrmRicercaArticoli.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not Me.oFrmRicercaArticoli.RowSelectedValues Is Nothing AndAlso Me.oFrmRicercaArticoli.RowSelectedValues.Count > 0 Then
                Dim oListIdArt As New Generic.Dictionary(Of Long, KeyValuePair(Of String, String))
                ' Messages about skipped items are shown until the user answers No once; after
                ' that, duplicates are skipped without a message.
                Dim lCheckCatArt As Boolean = True
                For Each oValueEntry As DictionaryEntry In Me.oFrmRicercaArticoli.IdArtsSelected
                    Dim oDictEntry As DictionaryEntry = oValueEntry
                    Dim nIdArt As Long = CLng(oDictEntry.Key)
                    Dim cDescCategoria As String = ""
                    Dim cDescArt As String = ""
                    Dim nIdCategoia As Long = Me.GetIdCategoriaArticolo(nIdArt, cDescCategoria, cDescArt)
                    For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In Me.oCurrentPromo.Gruppi
                        If oItemGruppo.Value.Categorie.Contains(nIdCategoia) Then
                            If lCheckCatArt Then
                                lCheckCatArt = (BoxMsgBox.Message(oItemGruppo.Value.DescCategorie(nIdCategoia) & vbCrLf & "Categoria già presente nel gruppo " & oItemGruppo.Value.GruppoPromo.ToString & vbCrLf & "Segnalare anche le altre possibili duplicazioni ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                            End If
                            ' Setting nIdArt to 0 marks the article as rejected for the checks
                            ' that follow.
                            nIdArt = 0
                            Exit For
                        End If
                    Next
                    If nIdArt > 0 Then
                        For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In Me.oCurrentPromo.Gruppi
                            If oItemGruppo.Value.Articoli.Contains(nIdArt) Then
                                If lCheckCatArt Then
                                    lCheckCatArt = (BoxMsgBox.Message(oItemGruppo.Value.DescArticoli(nIdArt).Value & vbCrLf & "Articolo già presente nel gruppo " & oItemGruppo.Value.GruppoPromo.ToString & vbCrLf & "Segnalare anche le altre possibili duplicazioni ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                End If
                                nIdArt = 0
                                Exit For
                            End If
                        Next
                    End If
                    ' Accepted ids are collected first and added to the group only after the whole
                    ' selection has been checked.
                    If nIdArt > 0 AndAlso Not oListIdArt.ContainsKey(nIdArt) Then
                        oListIdArt.Add(nIdArt, New KeyValuePair(Of String, String)(cDescCategoria, cDescArt))
                    End If
                Next
                If oListIdArt.Count > 0 Then
                    For Each oItemArt As KeyValuePair(Of Long, KeyValuePair(Of String, String)) In oListIdArt
                        Me.oCurrentGruppo.Articoli.Add(oItemArt.Key)
                        Me.oCurrentGruppo.DescArticoli.Add(oItemArt.Key, New KeyValuePair(Of String, String)(oItemArt.Value.Key, oItemArt.Value.Value))
                    Next
                    If oListIdArt.Count = 1 Then
                        BoxMsgBox.Message("Aggiunto l'articolo sul gruppo " & Me.oCurrentGruppo.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Else
                        BoxMsgBox.Message("Aggiunti " & oListIdArt.Count.ToString & " articoli sul gruppo " & Me.oCurrentGruppo.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                    ' The rebuild shows the new rows; since no group is passed, it also leaves no
                    ' group selected.
                    Me.InitEditPromo(Me.oCurrentPromo)
                Else
                    BoxMsgBox.Message("Nessun articolo inserito", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick one category and adds it to oCurrentGruppo. The category is refused if
    ''' any group already has it, or if any article already in the promotion belongs to it. The
    ''' second check queries each article's category one at a time, so its cost grows with the
    ''' number of articles.
    ''' </summary>
    Private Sub GetCategoria()
        Me.EliminaSelezioniItems()
        ' The selection form is created for each call and disposed before the checks run.
        Dim oFrmRicerca As New ClassiArticolo.frmSelectCategoria(Me.Connection, Nothing, False, True)
        Dim nIdCategoria As Long = 0
        If oFrmRicerca.ShowDialog = Windows.Forms.DialogResult.OK Then
            nIdCategoria = oFrmRicerca.IdCategoriaSelected
        End If
        oFrmRicerca.Close()
        oFrmRicerca.Dispose()
        If nIdCategoria > 0 Then
            For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In Me.oCurrentPromo.Gruppi
                If oItemGruppo.Value.Categorie.Contains(nIdCategoria) Then
                    nIdCategoria = 0
                    BoxMsgBox.Message("La categoria è già presente nella promozione sul gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Exit For
                End If
            Next
            If nIdCategoria > 0 Then
                For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In Me.oCurrentPromo.Gruppi
                    For Each nIdArt As Long In oItemGruppo.Value.Articoli
                        Dim cDescArticolo As String = ""
                        Dim cDescCategoria As String = ""
                        Dim nCatArt As Long = Me.GetIdCategoriaArticolo(nIdArt, cDescArticolo, cDescCategoria)
                        If nCatArt = nIdCategoria Then
                            nIdCategoria = 0
                            BoxMsgBox.Message("Alcuni prodotti della categoria " & vbCrLf & cDescCategoria & vbCrLf & "sono già presenti nella promozione sul gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                        ' Stops at the first conflicting article, so only one message is shown.
                        If nIdCategoria = 0 Then Exit For
                    Next
                    If nIdCategoria = 0 Then Exit For
                Next
            End If
        End If
        If nIdCategoria > 0 Then
            Me.oCurrentGruppo.Categorie.Add(nIdCategoria)
            ' The description is stored next to the id so the grid can show it when it is rebuilt.
            Me.oCurrentGruppo.DescCategorie.Add(nIdCategoria, New clsCategoriaArticolo(nIdCategoria, Me.Connection).Descr)
            InitEditPromo(Me.oCurrentPromo)
        End If
    End Sub
    ''' <summary>
    ''' Starts a new, unsaved promotion named Nuova Promozione with IdPromo 0; the editor is emptied
    ''' first, so no old row stays selected.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If Me.CheckModifiche Then
            Me.dgvLIST.ClearSelection()
            InitEditPromo(Nothing)
            Dim oNewPromo As New clsPromo(0, "Nuova Promozione")
            InitEditPromo(oNewPromo)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form with OK when CheckModifiche returns True.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        If CheckModifiche() Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Copies the text into oCurrentPromo only while the box is enabled, so text set while
    ''' InitEditPromo loads the form is not written back.
    ''' </summary>
    Private Sub txtDESCR_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDESCR.TextChanged
        If Me.txtDESCR.Enabled AndAlso Not Me.oCurrentPromo Is Nothing Then
            Me.oCurrentPromo.Descr = Me.txtDESCR.Text
        End If
    End Sub
    ''' <summary>
    ''' Same guard as txtDESCR: the date is stored only while dtInizio is enabled.
    ''' </summary>
    Private Sub dtInizio_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtInizio.ValueChanged
        If Me.dtInizio.Enabled AndAlso Not Me.oCurrentPromo Is Nothing Then
            Me.oCurrentPromo.InizioValidita = Me.dtInizio.Value
        End If
    End Sub
    ''' <summary>
    ''' Immediato stores the current time in memory; SavePromo writes SYSDATE for that case instead
    ''' of this value.
    ''' </summary>
    Private Sub dtInizio_TipoValueIsChanged(ByVal Tipo As clsDateTimeValidita.TipoValoreData, ByVal Value As Date) Handles dtInizio.TipoValueIsChanged
        If Me.dtInizio.Enabled AndAlso Not Me.oCurrentPromo Is Nothing Then
            If Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.Immediato Then
                Me.oCurrentPromo.InizioValidita = Date.Now
            Else
                Me.oCurrentPromo.InizioValidita = Me.dtInizio.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Indefinito is stored as Date.MinValue, the value InitEditPromo reads back as no end date.
    ''' </summary>
    Private Sub dtFine_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtFine.ValueChanged
        If Me.dtFine.Enabled AndAlso Not Me.oCurrentPromo Is Nothing Then
            If Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Indefinito Then
                Me.oCurrentPromo.FineValidita = Date.MinValue
            Else
                Me.oCurrentPromo.FineValidita = Me.dtFine.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same mapping as dtFine_ValueChanged, applied when the value type changes.
    ''' </summary>
    Private Sub dtFine_TipoValueIsChanged(ByVal Tipo As clsDateTimeValidita.TipoValoreData, ByVal Value As Date) Handles dtFine.TipoValueIsChanged
        If Me.dtFine.Enabled AndAlso Not Me.oCurrentPromo Is Nothing Then
            If Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Indefinito Then
                Me.oCurrentPromo.FineValidita = Date.MinValue
            Else
                Me.oCurrentPromo.FineValidita = Me.dtFine.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the group through the Tag of the combo's grandparent panel and casts the item's Id to
    ''' DefCheckQtaMin; on failure the group is left unchanged.
    ''' </summary>
    Private Sub CaptureModQtaMinChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            DirectCast(DirectCast(sender, Control).Parent.Parent.Tag, clsGruppoPromo).ModalitaCheckQtaMin = CType(DirectCast(DirectCast(sender, ComboBox).SelectedItem, clsItemComboStandard).Id, clsGruppoPromo.DefCheckQtaMin)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Stores the spinner value as the group's minimum quantity; the group is found the same way as
    ''' in CaptureModQtaMinChanged.
    ''' </summary>
    Private Sub CaptureQtaMinChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            DirectCast(DirectCast(sender, Control).Parent.Parent.Tag, clsGruppoPromo).QtaMin = DirectCast(sender, NumericUpDown).Value
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Choosing a code stores its IdSconto and, unless the group already uses one of the two line
    ''' modes, sets the mode to the most expensive line before refilling the mode combo. Choosing
    ''' Nessuno sets IdSconto to 0, empties and disables the mode combo and resets the mode to None.
    ''' At the end, the mode combo is enabled exactly when IdSconto is above 0.
    ''' </summary>
    Private Sub CaptureComboScontoValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim oGruppo As clsGruppoPromo = DirectCast(DirectCast(sender, Control).Parent.Parent.Tag, clsGruppoPromo)
            Dim cboModSconto As ComboBox = DirectCast(DirectCast(sender, Control).Tag, ComboBox)

            ' sender is typed Object, so SelectedItem is resolved late-bound at run time.
            If sender.SelectedItem IsNot Nothing Then
                Dim nIdSconto As clsCodiceSconto = DirectCast(DirectCast(sender.SelectedItem, clsItemComboStandard).Id, clsCodiceSconto)
                If Not nIdSconto Is Nothing Then
                    oGruppo.IdSconto = nIdSconto.IdSconto
                    If oGruppo.ModalitaApplicazioneSconto <> clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa AndAlso _
                    oGruppo.ModalitaApplicazioneSconto <> clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuEconomica Then
                        oGruppo.ModalitaApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa
                    End If
                    InitComboBoxItemModSconto(cboModSconto, CBool(nIdSconto.IsScontoInQuantita), oGruppo.ModalitaApplicazioneSconto)
                Else
                    oGruppo.IdSconto = 0
                    cboModSconto.Items.Clear()
                    cboModSconto.Enabled = False
                    oGruppo.ModalitaApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.None
                End If
            Else
                oGruppo.IdSconto = 0
            End If
            cboModSconto.Enabled = (oGruppo.IdSconto > 0)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Refills a mode combo with the None item (value 0) and the two line modes, selecting the one
    ''' equal to ModApplicazioneSconto; other enum values get no item. The combo is disabled while
    ''' it is filled, so CaptureComboModScontoValueChanged ignores the selection changes this
    ''' causes. It is enabled again only when a promotion is loaded and is not archived.
    ''' </summary>
    Private Sub InitComboBoxItemModSconto(ByVal oCombo As ComboBox, ByVal lScontoInQta As Boolean, ByVal ModApplicazioneSconto As clsGruppoPromo.DefApplicazioneSconto)
        oCombo.Enabled = False
        oCombo.Items.Clear()
        For Each nValue As clsGruppoPromo.DefApplicazioneSconto In [Enum].GetValues(GetType(clsGruppoPromo.DefApplicazioneSconto))
            If nValue = 0 Then
                oCombo.Items.Add(New clsItemComboStandard(nValue, "Nessuno"))
            ElseIf nValue = clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa Then
                oCombo.Items.Add(New clsItemComboStandard(nValue, "Sulla riga più costosa"))
            ElseIf nValue = clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuEconomica Then
                oCombo.Items.Add(New clsItemComboStandard(nValue, "Sulla riga meno costosa"))
            End If
            If ModApplicazioneSconto = nValue Then
                ' The item just added is the last one, so Count - 1 selects it.
                oCombo.SelectedIndex = oCombo.Items.Count - 1
            End If
        Next
        oCombo.Enabled = (Not Me.oCurrentPromo Is Nothing AndAlso Not Me.oCurrentPromo.PromoStoricizzata)
    End Sub
    ''' <summary>
    ''' Writes the chosen mode into the group. Nothing happens while the combo is disabled, which
    ''' filters out the refills done in code. The mode is set to 0 first, so an empty selection
    ''' leaves None.
    ''' </summary>
    Private Sub CaptureComboModScontoValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If DirectCast(sender, ComboBox).Enabled Then
            Try
                Dim oGruppo As clsGruppoPromo = CType(DirectCast(sender, Control).Parent.Parent.Tag, clsGruppoPromo)
                oGruppo.ModalitaApplicazioneSconto = 0
                If sender.SelectedItem IsNot Nothing Then
                    Dim oItemCombo As clsItemComboStandard = DirectCast(sender.SelectedItem, clsItemComboStandard)
                    oGruppo.ModalitaApplicazioneSconto = CType(oItemCombo.Id, clsGruppoPromo.DefApplicazioneSconto)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Callers go ahead with emptying the editor or closing the form only when this returns True;
    ''' it returns True in every case.
    ''' </summary>
    Private Function CheckModifiche() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Validates oCurrentPromo and then writes it, returning True only if both steps succeed. The
    ''' checks run in order and stop at the first failure with a message: non-blank description,
    ''' description not used by another promotion, validity period, at least one group, then per
    ''' group the items, minimum quantity, quantity check mode and discount settings, and finally at
    ''' least one group with a discount.
    ''' </summary>
    Private Function SavePromo() As Boolean
        Dim lOk As Boolean = False
        Dim Sql As StringBuilder = Nothing
        Dim Params As clsParameters = Nothing
        If Not Me.oCurrentPromo Is Nothing Then
            Try
                lOk = (Me.oCurrentPromo.Descr.Trim <> "")
                If Not lOk Then BoxMsgBox.Message("Indicare la descrizione della promozione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                If lOk Then
                    Sql = New StringBuilder
                    Params = New clsParameters()
                    Params.Add(":pDESCR", Me.oCurrentPromo.Descr)
                    ' For a stored promotion its own row is excluded, so saving without renaming
                    ' is not treated as a duplicate.
                    Sql.Append("SELECT IDPROMO FROM PROMO_NOMI WHERE DESCR = :pDESCR")
                    If Me.oCurrentPromo.IdPromo > 0 Then
                        Sql.Append(" AND IDPROMO <> :pIDPROMO")
                        Params.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                    End If
                    Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(Sql.ToString, Params)
                    lOk = (oRs.EOF)
                    oRs.Close()
                    If Not lOk Then BoxMsgBox.Message("Descrizione della promozione duplicata.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

                If lOk Then
                    ' The period is checked only when the start is an explicit date and the end is
                    ' not Indefinito: an Immediato end is refused, otherwise the end must be later
                    ' than the start. Example: a start two days after the end fails; an Immediato
                    ' start is never checked against the end.
                    If Me.dtInizio.TipoValore <> clsDateTimeValidita.TipoValoreData.Immediato OrElse Me.dtFine.TipoValore <> clsDateTimeValidita.TipoValoreData.Indefinito Then
                        If Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.EditData Then
                            If Me.dtFine.TipoValore <> clsDateTimeValidita.TipoValoreData.Indefinito Then
                                If Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Immediato Then
                                    lOk = False
                                Else
                                    lOk = (Me.dtFine.Value > Me.dtInizio.Value)
                                End If
                            End If
                            If Not lOk Then BoxMsgBox.Message("Validità non valida.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If

                If lOk Then
                    lOk = (Me.oCurrentPromo.Gruppi.Count > 0)
                    If Not lOk Then BoxMsgBox.Message("Creare almeno un gruppo di articoli e/o categorie.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

                If lOk Then
                    ' nNumScontiCheck counts the groups that have a discount; after the loop it
                    ' must be at least 1.
                    Dim nNumScontiCheck As Long = 0
                    For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In Me.oCurrentPromo.Gruppi
                        If oItemGruppo.Value.Categorie.Count + oItemGruppo.Value.Articoli.Count = 0 Then
                            lOk = False
                            BoxMsgBox.Message("Indicare almeno un articolo o una categoria per il gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                        If lOk AndAlso oItemGruppo.Value.QtaMin = 0 Then
                            lOk = False
                            BoxMsgBox.Message("Indicare la quantità minima per il gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                        If lOk AndAlso oItemGruppo.Value.ModalitaCheckQtaMin = clsGruppoPromo.DefCheckQtaMin.None Then
                            lOk = False
                            BoxMsgBox.Message("Indicare la modalità di verifica della quantità per il gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                        If lOk Then
                            ' A group without a discount is forced to mode None, so no leftover
                            ' mode is saved for it.
                            If oItemGruppo.Value.IdSconto = 0 Then
                                oItemGruppo.Value.ModalitaApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.None
                            Else
                                nNumScontiCheck += 1
                                Dim oScontoSel As clsCodiceSconto = Nothing
                                ' The code is looked up in the cached list; if it is not found,
                                ' the group passes without the mode checks below.
                                For Each oSconto As clsCodiceSconto In Me.oListaCodiciSconto
                                    If oItemGruppo.Value.IdSconto = oSconto.IdSconto Then
                                        oScontoSel = oSconto
                                        Exit For
                                    End If
                                Next
                                If Not oScontoSel Is Nothing Then
                                    If CBool(oScontoSel.IsScontoInQuantita) Then
                                        ' A quantity discount needs the group's minimum to reach
                                        ' the code's own minimum. Example: a code with QtaMin 3 on
                                        ' a group with QtaMin 2 is refused with a request for 3;
                                        ' with 3 or more, the mode must be one of the two line
                                        ' modes.
                                        If oScontoSel.QtaMin > oItemGruppo.Value.QtaMin Then
                                            lOk = False
                                            BoxMsgBox.Message("Indicare la quantità minima di " & oScontoSel.QtaMin.ToString & " per il gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        Else
                                            lOk = (oItemGruppo.Value.ModalitaApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuCostosa OrElse _
                                            oItemGruppo.Value.ModalitaApplicazioneSconto = clsGruppoPromo.DefApplicazioneSconto.ScontoInQuantitaSuRigaPiuEconomica)
                                            If Not lOk Then BoxMsgBox.Message("Indicare la modalità corretta di applicazione dello sconto per il gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        End If
                                    Else
                                        ' A percentage discount needs a mode as well, one of those the
                                        ' mode combo offers (the most or least expensive line).
                                        lOk = (oItemGruppo.Value.ModalitaApplicazioneSconto <> clsGruppoPromo.DefApplicazioneSconto.None)
                                        If Not lOk Then BoxMsgBox.Message("Indicare la modalità corretta di applicazione dello sconto per il gruppo " & oItemGruppo.Value.GruppoPromo.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                            End If
                        End If
                        ' Stops at the first failing group, so only one message is shown.
                        If Not lOk Then Exit For
                    Next
                    If lOk AndAlso nNumScontiCheck = 0 Then
                        lOk = False
                        BoxMsgBox.Message("Nessun gruppo ha sconti da applicare una volta verificata la promozione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                End If
            Catch ex As Exception
                lOk = False
            End Try
        End If
        ' Writing step, inside one transaction: the PROMO_NOMI row is inserted or updated, then
        ' the promotion's groups and details are deleted and inserted again from the in-memory
        ' object. The Finally block rolls back on any failure and commits otherwise.
        If lOk Then
            Try
                Me.Connection.BeginTransaction()
                ' A new promotion is always saved enabled (ENABLED 1); Immediato becomes SYSDATE
                ' and Indefinito becomes a NULL end.
                If Me.oCurrentPromo.IdPromo = 0 Then
                    Params = New clsParameters()
                    Sql = New StringBuilder
                    Sql.Append("INSERT INTO PROMO_NOMI (DESCR, ENABLED, INIZIO_VALIDITA, FINE_VALIDITA)")
                    Sql.Append("VALUES (:pDESCR, :pENABLED, ")
                    Params.Add(":pDESCR", Me.oCurrentPromo.Descr)
                    Params.Add(":pENABLED", 1)
                    If Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.Immediato Then
                        Sql.Append(" SYSDATE,")
                    Else
                        Sql.Append(" :pINIZIO_VALIDITA,")
                        Params.Add(":pINIZIO_VALIDITA", Me.dtInizio.Value)
                    End If
                    If Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Indefinito Then
                        Sql.Append(" NULL)")
                    Else
                        Sql.Append(" :pFINE_VALIDITA)")
                        Params.Add(":pFINE_VALIDITA", Me.dtFine.Value)
                    End If
                    ' This ExecuteNonQuery overload receives the column name IDPROMO, and its
                    ' result is parsed as the new id used by the inserts below; an id that is not
                    ' positive fails the save.
                    Me.oCurrentPromo.IdPromo = Long.Parse(Me.Connection.ExecuteNonQuery(Sql.ToString, "IDPROMO", Params, False).ToString)
                    lOk = (Me.oCurrentPromo.IdPromo > 0)
                Else
                    ' A stored promotion keeps the in-memory Enabled value and has its description
                    ' and period rewritten; an Immediato start becomes SYSDATE again on every
                    ' save. Zero affected rows fail the save.
                    Params = New clsParameters()
                    Sql = New StringBuilder
                    Sql.Append("UPDATE PROMO_NOMI ")
                    Sql.Append("SET DESCR = :pDESCR, ENABLED = :pENABLED, ")
                    Params.Add(":pDESCR", Me.oCurrentPromo.Descr)
                    Params.Add(":pENABLED", Me.oCurrentPromo.Enabled)
                    If Me.dtInizio.TipoValore = clsDateTimeValidita.TipoValoreData.Immediato Then
                        Sql.Append(" INIZIO_VALIDITA = SYSDATE,")
                    Else
                        Sql.Append(" INIZIO_VALIDITA = :pINIZIO_VALIDITA,")
                        Params.Add(":pINIZIO_VALIDITA", Me.dtInizio.Value)
                    End If
                    If Me.dtFine.TipoValore = clsDateTimeValidita.TipoValoreData.Indefinito Then
                        Sql.Append(" FINE_VALIDITA = NULL")
                    Else
                        Sql.Append(" FINE_VALIDITA = :pFINE_VALIDITA")
                        Params.Add(":pFINE_VALIDITA", Me.dtFine.Value)
                    End If
                    Sql.Append(" WHERE IDPROMO = :pIDPROMO")
                    Params.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                    lOk = (Long.Parse(Me.Connection.ExecuteNonQuery(Sql.ToString, Params, False).ToString) > 0)
                End If
                If lOk Then
                    Sql = New StringBuilder
                    ' Everything for the promotion is deleted and written again, so groups and
                    ' items removed in the editor disappear without being tracked one by one.
                    Sql.Append("DELETE FROM PROMO_GRUPPI WHERE IDPROMO = :pIDPROMO")
                    Me.Connection.ExecuteNonQuery(Sql.ToString, New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)
                    Sql = New StringBuilder
                    Sql.Append("DELETE FROM PROMO_DETTAGLI WHERE IDPROMO = :pIDPROMO")
                    Me.Connection.ExecuteNonQuery(Sql.ToString, New clsParameters(":pIDPROMO", Me.oCurrentPromo.IdPromo), False)

                    Params = New clsParameters()
                    For Each oItemGruppo As KeyValuePair(Of Long, clsGruppoPromo) In Me.oCurrentPromo.Gruppi
                        Sql = New StringBuilder
                        Sql.Append("INSERT INTO PROMO_GRUPPI (IDPROMO, GRUPPO_PROMO, QTA_MIN, IDSCONTO, MOD_CHECK_QTA_MIN, MOD_APPLICAZIONE_SCONTO)")
                        Sql.Append(" VALUES")
                        Sql.Append("(:pIDPROMO, :pGRUPPO_PROMO, :pQTA_MIN, :pIDSCONTO, :pMOD_CHECK_QTA_MIN, :pMOD_APPLICAZIONE_SCONTO)")
                        Params = New clsParameters
                        Params.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                        Params.Add(":pGRUPPO_PROMO", oItemGruppo.Value.GruppoPromo)
                        Params.Add(":pQTA_MIN", oItemGruppo.Value.QtaMin)
                        Params.Add(":pIDSCONTO", oItemGruppo.Value.IdSconto)
                        ' The enum modes are written as their numeric values.
                        Params.Add(":pMOD_CHECK_QTA_MIN", CType(oItemGruppo.Value.ModalitaCheckQtaMin, Long))
                        Params.Add(":pMOD_APPLICAZIONE_SCONTO", CType(oItemGruppo.Value.ModalitaApplicazioneSconto, Long))
                        Me.Connection.ExecuteNonQuery(Sql.ToString, Params, False)
                        For Each nIdCategoria As Long In oItemGruppo.Value.Categorie
                            Sql = New StringBuilder
                            Sql.Append("INSERT INTO PROMO_DETTAGLI (IDPROMO, GRUPPO_PROMO, IDCATEGORIA, IDARTICOLO)")
                            Sql.Append(" VALUES")
                            ' Category rows store IDARTICOLO 0 and article rows IDCATEGORIA 0, the
                            ' same convention the group grids use.
                            Sql.Append("(:pIDPROMO, :pGRUPPO_PROMO, :pIDCATEGORIA, 0)")
                            Params = New clsParameters
                            Params.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                            Params.Add(":pGRUPPO_PROMO", oItemGruppo.Value.GruppoPromo)
                            Params.Add(":pIDCATEGORIA", nIdCategoria)
                            Me.Connection.ExecuteNonQuery(Sql.ToString, Params, False)
                        Next
                        For Each nIdArticolo As Long In oItemGruppo.Value.Articoli
                            Sql = New StringBuilder
                            Sql.Append("INSERT INTO PROMO_DETTAGLI (IDPROMO, GRUPPO_PROMO, IDCATEGORIA, IDARTICOLO)")
                            Sql.Append(" VALUES")
                            Sql.Append("(:pIDPROMO, :pGRUPPO_PROMO, 0, :pIDARTICOLO)")
                            Params = New clsParameters
                            Params.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                            Params.Add(":pGRUPPO_PROMO", oItemGruppo.Value.GruppoPromo)
                            Params.Add(":pIDARTICOLO", nIdArticolo)
                            Me.Connection.ExecuteNonQuery(Sql.ToString, Params, False)
                        Next
                    Next
                End If
            Catch ex As Exception
                lOk = False
            Finally
                If Not lOk Then
                    Me.Connection.RollBack()
                Else
                    Me.Connection.EndTransaction()
                    ' The receipt text is handled after the commit, as separate statements outside
                    ' the transaction, so nothing here can undo the promotion already saved. Its
                    ' row is deleted and inserted again with the checkbox state, then the text,
                    ' when not blank, is stored as bytes in TESTO_SCONTRINO through SaveStream.
                    If Not Me.oCurrentPromo Is Nothing AndAlso Me.oCurrentPromo.IdPromo > 0 Then
                        Dim oParams As New clsParameters
                        oParams.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                        Me.Connection.ExecuteNonQuery("DELETE FROM PROMO_DESC_SCONTRINO WHERE IDPROMO = :pIDPROMO", oParams, True)

                        oParams = New clsParameters
                        oParams.Add(":pIDPROMO", Me.oCurrentPromo.IdPromo)
                        oParams.Add(":pENABLED", IIf(Me.chkDescScontrino.Checked, 1, 0))
                        Me.Connection.ExecuteNonQuery("INSERT INTO PROMO_DESC_SCONTRINO (IDPROMO, ENABLED) VALUES (:pIDPROMO, :pENABLED)", oParams, True)

                        If Me.txtDescScontrino.Text.Trim <> "" Then
                            ' Encoding.Default encodes the text with the system's default ANSI
                            ' code page.
                            Dim oByteArr() As Byte = System.Text.Encoding.Default.GetBytes(Me.txtDescScontrino.Text)
                            Dim oStream As New IO.MemoryStream(oByteArr)
                            Me.Connection.SaveStream("PROMO_DESC_SCONTRINO", "TESTO_SCONTRINO", "IDPROMO = " & Me.oCurrentPromo.IdPromo.ToString, oStream)
                        End If
                    End If
                    ' Reached only after a successful commit.
                    clsProprietaBase.CheckColsViewScontiArticoli(Me.Connection)
                End If
            End Try
        End If
        Return lOk
    End Function

#End Region

#Region "Classes Aux"
    ''' <summary>
    ''' Column type of each grid's description column; it adds nothing to DataGridViewTextBoxColumn,
    ''' and the rows supply MyDataGridViewTextBoxCell themselves.
    ''' </summary>
    Private Class MyDataGridViewTextBoxColumn
        Inherits DataGridViewTextBoxColumn
        Public Sub New()
            MyBase.New()

        End Sub
    End Class
    ''' <summary>
    ''' Description cell that can show two lines. When DescCategoria is set, it draws a smaller text
    ''' at the top and the value at the bottom; otherwise it paints like a plain text cell.
    ''' </summary>
    Private Class MyDataGridViewTextBoxCell
        Inherits DataGridViewTextBoxCell
        Public DescCategoria As String = ""
        Private oFontCategoria As Font
        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
            If Me.DescCategoria.Trim = "" Then
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            Else
                ' The base call paints background, borders and selection with an empty value, so
                ' the only text shown is the two strings drawn below.
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, "", "", errorText, cellStyle, advancedBorderStyle, paintParts)
                Dim oBrushFore As New SolidBrush(cellStyle.ForeColor)
                If oFontCategoria Is Nothing Then
                    ' The font is 2 points smaller than the cell font; it is created on the first
                    ' paint and kept for the life of the cell.
                    oFontCategoria = New Font(cellStyle.Font.FontFamily, cellStyle.Font.Size - 2, cellStyle.Font.Style)
                End If
                Dim oStringFormat As New StringFormat()
                oStringFormat.Alignment = StringAlignment.Near
                oStringFormat.LineAlignment = StringAlignment.Near
                graphics.DrawString(Me.DescCategoria, oFontCategoria, oBrushFore, cellBounds, oStringFormat)
                oStringFormat.Alignment = StringAlignment.Near
                oStringFormat.LineAlignment = StringAlignment.Far
                graphics.DrawString(CStr(formattedValue), cellStyle.Font, oBrushFore, cellBounds, oStringFormat)
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Panel that paints a help text about promotions, groups and discounts whenever it has no
    ''' child controls.
    ''' </summary>
    Public Class clsPanelGruppiPromo
        Inherits Panel
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If Me.Controls.Count = 0 Then
                Dim sText As New StringBuilder
                sText.Append("La promozione ha una DESCRIZIONE ed un PERIODO DI VALIDITA." & vbCrLf)
                sText.Append("Viene applicata nel periodo indicato se il cliente acquista")
                sText.Append(" almeno un quantità minima dei prodotti della promozione")
                sText.Append(" calcolando uno sconto in percentuale o uno sconto per quantità")
                sText.Append(" (es. 3x2) per alcuni dei prodotti acquistati.")
                sText.Append(vbCrLf)

                sText.Append("Occorre quindi:" & vbCrLf)
                sText.Append(" (1) Definire uno o più GRUPPI" & vbCrLf)
                sText.Append(" (2) Indicare per ogni GRUPPO la quantità minima da acquistare" & vbCrLf)
                sText.Append(" (3) Selezionare gli Articoli e/o le Categorie del gruppo" & vbCrLf)

                sText.Append(vbCrLf)

                sText.Append("Infine per ogni gruppo indicare se applicare uno sconto")
                sText.Append(" in percentuale (%) o in Quantità e le modalità di applicazione.")
                Dim oStringFormat As New StringFormat()
                oStringFormat.Alignment = StringAlignment.Near
                oStringFormat.LineAlignment = StringAlignment.Near
                e.Graphics.DrawString(sText.ToString, New Font(Me.Font.FontFamily, 16, FontStyle.Bold), New SolidBrush(Me.ForeColor), Me.ClientRectangle, oStringFormat)
            End If
        End Sub

    End Class
#End Region

End Class
