' Edits the electronic-invoicing settings kept in EF_CODICI. It works through a general panel
' built from the CONFIG_ rows, and grids that map IVA, COND_PAG and MOD_PAG rows to codes held in
' EF_IVA, EF_CONDPAG and EF_MODPAG. InitGenerali builds one row panel per setting plus a Conferma
' button wired to CaptureSave, which writes the editable rows back in one transaction and rebuilds
' the panel. InitIVA, InitCOND_PAG and InitMOD_PAG set pnlGRIDS.Tag and hand a query to InitGrids,
' which builds a grid, a hidden overlay combo and a Conferma button whose tags all carry that Tag.
' Selecting a row shows the combo over its code cells (CaptureSelectGrid), a pick writes into the
' bound DataRow (CaptureEdit), and CaptureSaveGrid rewrites the link rows and reloads. Controls
' are found again only by their Tag strings, so the _SAVE_, _GRID_ and _EDIT_ prefixes must stay
' consistent across all these methods.
Imports ClassiInterfaccia
Imports System.Text
Imports Priradex.Data
Imports System.ComponentModel

''' <summary>
''' The form hosts two panels, pnlGENERALI and pnlGRIDS; each rebuild clears and repopulates one of
''' them, so controls created here do not survive a reload.
''' </summary>
Public Class frmEFConfig

#Region " Managed Variables "

    ''' <summary>
    ''' Every query, update and transaction in the form runs through this connection, which the
    ''' caller passes in.
    ''' </summary>
    Private Connection As IConnection

    ''' <summary>
    ''' Control that triggered the latest grid load; CaptureDataBindingComplete gives focus back to
    ''' it after binding.
    ''' </summary>
    Private sender_grid As Object

#End Region

#Region " Forms Constructor's "

    Public Sub New(ByVal Connection As IConnection)
        InitializeComponent()
        Me.Connection = Connection
        ' InitGenerali queries the connection, so Connection must be assigned before this call;
        ' the general panel is filled as soon as the form is built.
        Me.InitGenerali()
    End Sub

#End Region

#Region " Button Events "


    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' When the form is shown with ShowDialog, setting DialogResult closes it and returns OK;
        ' nothing is saved here, so pending grid edits are dropped.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnMODPAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMODPAG.Click
        ' Passing the button lets InitGrids keep it in sender_grid for refocusing after binding.
        Me.InitMOD_PAG(sender)
    End Sub

    Private Sub btnCONDPAG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCONDPAG.Click
        Me.InitCOND_PAG(sender)
    End Sub

    Private Sub btnIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIVA.Click
        Me.InitIVA(sender)
    End Sub

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        ' Rebuilds the general panel from the database, discarding any unsaved edits in it.
        Me.InitGenerali()
    End Sub

#End Region

#Region " Procedure "

    ''' <summary>
    ''' Rebuilds pnlGENERALI from the EF_CODICI rows whose TABELLA starts with CONFIG_. It creates
    ''' one Top-docked panel per row, holding a label and either a TextBox or a ComboBox, then a
    ''' Conferma panel below them. Each row panel's Tag is that row's TABELLA, which CaptureSave
    ''' uses as the key of its UPDATE.
    ''' </summary>
    Private Sub InitGenerali()
        ' Detaches CaptureSave from the previous Conferma button, found as the _SAVE_-tagged child
        ' of the _SAVE_-tagged panel, before Clear drops it. The loop casts every child to Panel,
        ' so pnlGENERALI must only ever contain panels.
        For Each ctl As Panel In Me.pnlGENERALI.Controls
            If ctl.Tag IsNot Nothing AndAlso ctl.Tag.ToString() = "_SAVE_" Then
                For Each pnl As Control In ctl.Controls
                    If pnl.Tag IsNot Nothing AndAlso pnl.Tag.ToString() = "_SAVE_" Then
                        RemoveHandler CType(pnl, clsBoxButton).Click, AddressOf Me.CaptureSave
                    End If
                Next
            End If
        Next
        Me.pnlGENERALI.Controls.Clear()
        Me.pnlGENERALI.Dock = DockStyle.Fill

        ' A row whose TABELLA is not one of the keys in the Select Case below still gets a panel,
        ' but only its label is visible. CaptureSave then finds no editor for it and skips it.
        Dim oTable As DataTable = Connection.ExecuteQuery("SELECT * FROM EF_CODICI WHERE TABELLA LIKE 'CONFIG_%'")
        For Each oRow As DataRow In oTable.Rows
            Dim oPnl As New Panel()
            Dim oLbl As New Label()
            Dim oTxt As New TextBox()
            Dim oCmb As New ComboBox()
            Dim nMaxWidth As Integer = 0

            oPnl.Dock = DockStyle.Top
            oPnl.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            oPnl.MinimumSize = New Size(80, 35)
            ' Caps the row's height at its 35-pixel minimum so Top docking cannot stretch it, and
            ' its width at the form's client width less padding.
            oPnl.MaximumSize = New Size(Me.ClientSize.Width - Me.Padding.Horizontal, oPnl.MinimumSize.Height)
            oPnl.Padding = New Padding(3)

            oLbl.AutoSize = True
            oLbl.Dock = DockStyle.Left
            oCmb.Dock = DockStyle.Fill
            oTxt.Dock = DockStyle.Fill

            oLbl.ForeColor = System.Drawing.Color.WhiteSmoke

            oPnl.Controls.Add(oLbl)
            oPnl.Controls.Add(oTxt)
            ' All three controls go into every panel and the unused editor stays hidden;
            ' CaptureSave relies on Visible to tell which editor holds the value.
            oPnl.Controls.Add(oCmb)

            oTxt.Visible = False
            oCmb.Visible = False

            ' WinForms docks controls from the back of the z-order forward, so a control brought
            ' to front is laid out last. The label is re-fronted later, and the Fill editor after
            ' it, so the editor takes the space left beside the label.
            oLbl.BringToFront()

            oCmb.DropDownStyle = ComboBoxStyle.DropDownList

            ' Row key read back by CaptureSave; the label starts as DESCR, which the text-box
            ' settings keep as caption and save back unchanged.
            oPnl.Tag = oRow("TABELLA").ToString
            oLbl.Text = oRow("DESCR").ToString

            Select Case oRow("TABELLA").ToString
                Case "CONFIG_REGIME"
                    ' Combo settings show a fixed caption instead of DESCR; the DESCR they save
                    ' comes from the chosen item's text, not from this label.
                    oLbl.Text = "Regime"
                    ' Choices come from EF_CODICI rows whose TABELLA is the key without its
                    ' CONFIG_ prefix. The item whose code equals the stored CODICE is preselected;
                    ' if none matches, the combo has no selection.
                    Dim oRegime As DataTable = Connection.ExecuteQuery("SELECT CODICE, DESCR FROM EF_CODICI WHERE TABELLA = 'REGIME' ORDER BY CODICE")
                    For Each oRowInterno As DataRow In oRegime.Rows
                        Dim oCMBI As New clsItemComboStandard(oRowInterno("CODICE").ToString, oRowInterno("DESCR").ToString)
                        oCmb.Items.Add(oCMBI)
                        If (oRow("CODICE").ToString() = oCMBI.Id.ToString) Then
                            oCmb.SelectedItem = oCMBI
                        End If
                    Next
                    oCmb.Visible = True
                    oCmb.BringToFront()
                Case "CONFIG_SOCIO_UNICO"
                    oLbl.Text = "Socio Unico"
                    Dim oSocio As DataTable = Connection.ExecuteQuery("SELECT CODICE, DESCR FROM EF_CODICI WHERE TABELLA = 'SOCIO_UNICO' ORDER BY CODICE")
                    For Each oRowInterno As DataRow In oSocio.Rows
                        Dim oCMBI As New clsItemComboStandard(oRowInterno("CODICE").ToString, oRowInterno("DESCR").ToString)
                        oCmb.Items.Add(oCMBI)
                        If (oRow("CODICE").ToString() = oCMBI.Id.ToString) Then
                            oCmb.SelectedItem = oCMBI
                        End If
                    Next
                    oCmb.Visible = True
                    oCmb.BringToFront()
                Case "CONFIG_STATO_LIQUIDAZIONE"
                    oLbl.Text = "Stato Liquidazione"
                    Dim oLiquidazione As DataTable = Connection.ExecuteQuery("SELECT CODICE, DESCR FROM EF_CODICI WHERE TABELLA = 'STATO_LIQUIDAZIONE' ORDER BY CODICE")
                    For Each oRowInterno As DataRow In oLiquidazione.Rows
                        Dim oCMBI As New clsItemComboStandard(oRowInterno("CODICE").ToString, oRowInterno("DESCR").ToString)
                        oCmb.Items.Add(oCMBI)
                        If (oRow("CODICE").ToString() = oCMBI.Id.ToString) Then
                            oCmb.SelectedItem = oCMBI
                        End If
                    Next
                    oCmb.Visible = True
                    oCmb.BringToFront()
                Case "CONFIG_CODICE_DESTINATARIO"
                    ' Free-text settings edit CODICE directly; whatever is typed is saved as-is,
                    ' including an empty string.
                    oTxt.Text = oRow("CODICE").ToString
                    oTxt.Visible = True
                    oTxt.BringToFront()
                Case "CONFIG_CODICE_SDI"
                    oTxt.Text = oRow("CODICE").ToString
                    oTxt.Visible = True
                    oTxt.BringToFront()
                Case "CONFIG_CODICE_REA_PV"
                    oTxt.Text = oRow("CODICE").ToString
                    oTxt.Visible = True
                    oTxt.BringToFront()
                Case "CONFIG_CODICE_REA"
                    oTxt.Text = oRow("CODICE").ToString
                    oTxt.Visible = True
                    oTxt.BringToFront()
                Case "CONFIG_CAPITALE_SOCIALE"
                    oTxt.Text = oRow("CODICE").ToString
                    oTxt.Visible = True
                    oTxt.BringToFront()
            End Select
            Me.pnlGENERALI.Controls.Add(oPnl)
            ' Fronting each new row panel makes it dock after the earlier ones, so rows appear
            ' top-down in query order.
            oPnl.BringToFront()
        Next
        ' Lets pending layout and painting run so the auto-sized labels report their final widths
        ' before they are measured below.
        Me.Refresh()
        Windows.Forms.Application.DoEvents()

        ' Finds the widest label across all rows, then pins every label to that width so the
        ' editors line up in one column; e.g. labels of 60 and 110 pixels both become 110 wide.
        Dim nWidthLabel As Integer = 0
        For Each pnl As Panel In Me.pnlGENERALI.Controls
            For Each ctl As Control In pnl.Controls
                If (ctl.Dock = DockStyle.Left) Then
                    If (ctl.Width > nWidthLabel) Then
                        nWidthLabel = ctl.Width
                    End If
                End If
            Next
        Next

        For Each pnl As Panel In Me.pnlGENERALI.Controls
            For Each ctl As Control In pnl.Controls
                If (ctl.Dock = DockStyle.Left) Then
                    ctl.MinimumSize = New Size(nWidthLabel, ctl.Height)
                    ctl.MaximumSize = New Size(nWidthLabel, ctl.Height)
                    ' With AutoSize off, the label keeps the fixed width instead of shrinking back
                    ' to its text.
                    ctl.AutoSize = False
                    ctl.BringToFront()
                End If
            Next
        Next

        ' Fronting the Fill editors again, after the labels, keeps them last in docking order so
        ' they fill what is left of each row.
        For Each pnl As Panel In Me.pnlGENERALI.Controls
            For Each ctl As Control In pnl.Controls
                If (ctl.Dock = DockStyle.Fill) Then
                    ctl.BringToFront()
                End If
            Next
        Next

        ' The Conferma panel is added after every row panel and fronted, so it docks last and sits
        ' under the rows. Its _SAVE_ tag is how InitGenerali and CaptureSave skip it.
        Dim oPnl_INTERNO As New Panel()
        oPnl_INTERNO.Tag = "_SAVE_"
        oPnl_INTERNO.Dock = DockStyle.Top
        oPnl_INTERNO.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        oPnl_INTERNO.MinimumSize = New Size(80, 50)
        oPnl_INTERNO.MaximumSize = New Size(Me.ClientSize.Width - Me.Padding.Horizontal, oPnl_INTERNO.MinimumSize.Height)
        oPnl_INTERNO.Padding = New Padding(3)
        Dim oBTN As New clsBoxButton()
        oBTN.Text = "Conferma"
        oBTN.Tag = "_SAVE_"
        oBTN.Dock = DockStyle.Fill
        oBTN.BorderStyle = clsBoxButton.DefBorderStyle.ROUND_RECT
        ' Removed by name at the start of the next InitGenerali.
        AddHandler oBTN.Click, AddressOf Me.CaptureSave

        oPnl_INTERNO.Controls.Add(oBTN)
        oBTN.BringToFront()

        Me.pnlGENERALI.Controls.Add(oPnl_INTERNO)
        oPnl_INTERNO.BringToFront()

        Me.pnlGENERALI.Visible = True
        Me.pnlGENERALI.BringToFront()
    End Sub

    ''' <summary>
    ''' Saves the general settings in one transaction. For each row panel other than Conferma, it
    ''' reads a description and a value from the visible controls and updates the EF_CODICI rows
    ''' whose TABELLA equals the panel's Tag. Any exception rolls back all updates, and the panel is
    ''' rebuilt from the database afterwards either way.
    ''' </summary>
    Private Sub CaptureSave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.Connection.BeginTransaction()
            For Each ctl As Panel In Me.pnlGENERALI.Controls
                If (ctl.Tag IsNot Nothing AndAlso ctl.Tag.ToString <> "_SAVE_") Then
                    Dim cTabName As String = ctl.Tag.ToString

                    Dim cValue As String = ""
                    Dim cDescr As String = ""
                    Dim lSavePossible As Boolean = False
                    ' The first visible control that casts to Label supplies the description;
                    ' visible text boxes and combos fail the cast and are skipped by the empty
                    ' Catch.
                    For Each pnl As Control In ctl.Controls
                        If (pnl.Visible) Then
                            Try
                                cDescr = CType(pnl, Label).Text
                                Exit For
                            Catch ex As Exception
                                ' Do nothing
                            End Try
                        End If
                    Next
                    ' Then the first visible TextBox, or ComboBox with a selection, supplies the
                    ' value. The label fails both casts. A combo with no selected item fails at
                    ' .Id, because SelectedItem is Nothing, which leaves lSavePossible False, so
                    ' that setting is not updated.
                    For Each pnl As Control In ctl.Controls
                        If (pnl.Visible) Then
                            Try
                                cValue = CType(pnl, TextBox).Text
                                lSavePossible = True
                                Exit For
                            Catch ex As Exception
                                Try
                                    Dim cmb As ComboBox = CType(pnl, ComboBox)
                                    cValue = CType(cmb.SelectedItem, clsItemComboStandard).Id.ToString
                                    ' For combo rows, the description saved is the selected item's
                                    ' text, replacing the label caption read above.
                                    cDescr = CType(cmb.SelectedItem, clsItemComboStandard).Text.ToString
                                    lSavePossible = True
                                    Exit For
                                Catch exInterno As Exception
                                    ' OK, Do nothing
                                End Try
                            End Try
                        End If
                    Next

                    If (lSavePossible) Then

                        Dim oSQL As New StringBuilder()
                        ' Matches on TABELLA alone, so every EF_CODICI row carrying that key gets
                        ' the same CODICE and DESCR.
                        oSQL.Append("UPDATE EF_CODICI SET CODICE = :pCODICE, DESCR = :pDESCR WHERE TABELLA = :pTABELLA")
                        Dim oParameters As New Priradex.Data.clsParameters()
                        oParameters.Add(":pTABELLA", cTabName)
                        oParameters.Add(":pCODICE", cValue)
                        oParameters.Add(":pDESCR", cDescr)

                        Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)
                    End If
                End If
            Next
            Me.Connection.EndTransaction()
        Catch ex As Exception
            Me.Connection.RollBack()
        End Try

        Me.InitGenerali()
    End Sub

    ''' <summary>
    ''' Loads the IVA grid: every IVA row with its percentage and description, the code mapped in
    ''' EF_IVA, and that code's description from EF_CODICI under TABELLA 'IVA'. pnlGRIDS.Tag must be
    ''' set first, because InitGrids derives control tags, combo choices and the DataTable name from
    ''' it.
    ''' </summary>
    Private Sub InitIVA(ByVal sender As Object)
        pnlGRIDS.Tag = "IVA"
        Dim oSQL As New System.Text.StringBuilder()
        oSQL.Append("SELECT ")
        oSQL.Append(" IVA.IDIVA, ")
        oSQL.Append(" IVA.PERC, ")
        oSQL.Append(" IVA.DESCR,")
        oSQL.Append(" NVL(EF_IVA.CODICE,'') AS CODICE,")
        ' MAX makes the scalar subquery return a single value even if EF_CODICI holds several rows
        ' with that code; NVL covers the case where no row matches.
        oSQL.Append(" (SELECT NVL(MAX(DESCR),'') FROM EF_CODICI WHERE TABELLA = 'IVA' AND CODICE = EF_IVA.CODICE) AS DESCR_FATT_E ")
        oSQL.Append(" FROM ")
        oSQL.Append(" IVA, EF_IVA")
        oSQL.Append(" WHERE")
        ' (+) is Oracle's outer-join marker, so IVA rows without an EF_IVA entry still appear,
        ' with a null code.
        oSQL.Append(" IVA.IDIVA = EF_IVA.IDIVA(+)")
        oSQL.Append(" ORDER BY")
        oSQL.Append(" IVA.IDIVA")
        Me.InitGrids(pnlGRIDS, oSQL.ToString(), sender)
    End Sub

    ''' <summary>
    ''' Same shape as InitIVA for payment conditions, keyed by IDCOND_PAG and linked through
    ''' EF_CONDPAG; the Tag 'COND_PAG' is also the EF_CODICI TABELLA that fills the combo.
    ''' </summary>
    Private Sub InitCOND_PAG(ByVal sender As Object)
        pnlGRIDS.Tag = "COND_PAG"
        Dim oSQL As New System.Text.StringBuilder()
        oSQL.Append("SELECT ")
        oSQL.Append(" COND_PAG.IDCOND_PAG, ")
        oSQL.Append(" COND_PAG.DESCR,")
        oSQL.Append(" NVL(EF_CONDPAG.CODICE,'') AS CODICE,")
        oSQL.Append(" (SELECT NVL(MAX(DESCR),'') FROM EF_CODICI WHERE TABELLA = 'COND_PAG' AND CODICE = EF_CONDPAG.CODICE) AS DESCR_FATT_E ")
        oSQL.Append(" FROM ")
        oSQL.Append(" COND_PAG, EF_CONDPAG")
        oSQL.Append(" WHERE")
        oSQL.Append(" COND_PAG.IDCOND_PAG = EF_CONDPAG.IDCOND_PAG(+)")
        oSQL.Append(" ORDER BY")
        oSQL.Append(" COND_PAG.IDCOND_PAG")
        Me.InitGrids(pnlGRIDS, oSQL.ToString(), sender)
    End Sub

    ''' <summary>
    ''' Same shape as InitIVA for payment methods, keyed by IDMOD_PAG and linked through EF_MODPAG;
    ''' the Tag 'MOD_PAG' also selects the combo's EF_CODICI rows.
    ''' </summary>
    Private Sub InitMOD_PAG(ByVal sender As Object)
        pnlGRIDS.Tag = "MOD_PAG"
        Dim oSQL As New System.Text.StringBuilder()
        oSQL.Append("SELECT ")
        oSQL.Append(" MOD_PAG.IDMOD_PAG, ")
        oSQL.Append(" MOD_PAG.DESCR,")
        oSQL.Append(" NVL(EF_MODPAG.CODICE,'') AS CODICE,")
        oSQL.Append(" (SELECT NVL(MAX(DESCR),'') FROM EF_CODICI WHERE TABELLA = 'MOD_PAG' AND CODICE = EF_MODPAG.CODICE) AS DESCR_FATT_E ")
        oSQL.Append(" FROM ")
        oSQL.Append(" MOD_PAG, EF_MODPAG")
        oSQL.Append(" WHERE")
        oSQL.Append(" MOD_PAG.IDMOD_PAG = EF_MODPAG.IDMOD_PAG(+)")
        oSQL.Append(" ORDER BY")
        oSQL.Append(" MOD_PAG.IDMOD_PAG")
        Me.InitGrids(pnlGRIDS, oSQL.ToString(), sender)
    End Sub


    ''' <summary>
    ''' Rebuilds pnlGRIDS for the table named by its Tag: a bottom Conferma panel, and a middle
    ''' panel holding a read-only grid plus a hidden ComboBox used as an in-place editor. Child tags
    ''' are _SAVE_, _GRID_ and _EDIT_ joined to the Tag; e.g. Tag 'IVA' gives _GRID_IVA.
    ''' CaptureDataBindingComplete matches the full grid tag, the other handlers only the prefixes.
    ''' </summary>
    Private Sub InitGrids(ByVal oPnlGriglia As Panel, ByVal cQuery As String, ByVal sender As Object)
        Me.sender_grid = sender

        ' Detaches this form's handlers from the previous load's controls before Clear drops them;
        ' the closing handler repeats the same walk.
        For Each cTop As Panel In oPnlGriglia.Controls
            If (cTop.Tag IsNot Nothing AndAlso cTop.Tag.ToString() = "_SAVE_") Then
                For Each ctlInt As Control In cTop.Controls
                    If (ctlInt.Tag IsNot Nothing AndAlso ctlInt.Tag.ToString().StartsWith("_SAVE_")) Then
                        RemoveHandler CType(ctlInt, clsBoxButton).Click, AddressOf Me.CaptureSaveGrid
                    End If
                Next
            ElseIf cTop.Tag IsNot Nothing AndAlso cTop.Tag.ToString() = "_GRID_" Then
                For Each ctlInt As Control In cTop.Controls
                    If (ctlInt.Tag IsNot Nothing) Then
                        If (ctlInt.Tag.ToString().StartsWith("_GRID_")) Then
                            RemoveHandler CType(ctlInt, DataGridView).SelectionChanged, AddressOf Me.CaptureSelectGrid
                            RemoveHandler CType(ctlInt, DataGridView).DataBindingComplete, AddressOf Me.CaptureDataBindingComplete
                        ElseIf (ctlInt.Tag.ToString().StartsWith("_EDIT_")) Then
                            RemoveHandler CType(ctlInt, ComboBox).SelectedValueChanged, AddressOf Me.CaptureEdit
                        End If
                    End If
                Next
            End If
        Next

        If (oPnlGriglia IsNot Nothing) Then
            oPnlGriglia.Controls.Clear()
            oPnlGriglia.Dock = DockStyle.Fill
        End If

        ' Elemento bottom bottone di conferma
        Dim oPnlBottom As New Panel()
        ' The bottom panel is added and fronted before the middle one, so it docks first at the
        ' bottom edge and the Fill panel takes the rest.
        oPnlBottom.Tag = "_SAVE_"
        oPnlBottom.Dock = DockStyle.Bottom
        oPnlBottom.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
        oPnlBottom.MinimumSize = New Size(80, 50)
        oPnlBottom.MaximumSize = New Size(Me.ClientSize.Width - Me.Padding.Horizontal, oPnlBottom.MinimumSize.Height)
        oPnlBottom.Padding = New Padding(3)
        Dim oBTN As New clsBoxButton()
        oBTN.Text = "Conferma"
        ' Records the table in the button's Tag, though CaptureSaveGrid reads the table name from
        ' the bound DataTable instead.
        oBTN.Tag = "_SAVE_" & oPnlGriglia.Tag.ToString()
        oBTN.Dock = DockStyle.Fill
        oBTN.BorderStyle = clsBoxButton.DefBorderStyle.ROUND_RECT
        AddHandler oBTN.Click, AddressOf Me.CaptureSaveGrid
        oPnlBottom.Controls.Add(oBTN)
        oBTN.BringToFront()
        oPnlGriglia.Controls.Add(oPnlBottom)
        oPnlBottom.BringToFront()

        ' Elemento centrale panel griglia 
        Dim oPnlMidle As New Panel()
        oPnlMidle.Tag = "_GRID_"
        oPnlMidle.Dock = DockStyle.Fill
        Dim oGRD As New DataGridView()
        oGRD.Dock = DockStyle.Fill
        oGRD.RowHeadersVisible = False
        oGRD.AllowUserToAddRows = False
        oGRD.AllowUserToDeleteRows = False
        oGRD.AllowUserToOrderColumns = False
        oGRD.AllowUserToResizeColumns = False
        oGRD.AllowUserToResizeRows = False
        ' Cells are never edited directly; the only way to change a code is the overlay combo,
        ' which writes into the bound DataRow.
        oGRD.EditMode = DataGridViewEditMode.EditProgrammatically
        oGRD.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        ' With FullRowSelect, SelectedRows holds the clicked row, which CaptureSelectGrid and
        ' CaptureEdit read.
        oGRD.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        oGRD.Tag = "_GRID_" & oPnlGriglia.Tag.ToString
        Dim oView As New DataView()
        AddHandler oGRD.SelectionChanged, AddressOf Me.CaptureSelectGrid
        AddHandler oGRD.DataBindingComplete, AddressOf Me.CaptureDataBindingComplete
        oPnlMidle.Controls.Add(oGRD)
        oGRD.BringToFront()
        oGRD.Refresh()

        Dim oCmbSel As New System.Windows.Forms.ComboBox
        oCmbSel.Tag = "_EDIT_" & oPnlGriglia.Tag.ToString()
        oCmbSel.DropDownStyle = ComboBoxStyle.DropDownList
        ' The first item, with an empty code, lets the user clear a mapping: CaptureEdit writes an
        ' empty CODICE, and CaptureSaveGrid then deletes without inserting.
        Dim oCMBI As clsItemComboStandard = New clsItemComboStandard("", "non associato")
        oCmbSel.Items.Add(oCMBI)
        Dim cSQL_CMB As New StringBuilder()
        ' The other choices are every EF_CODICI row whose TABELLA equals the grid's Tag.
        Dim oCMB As DataTable = Connection.ExecuteQuery("SELECT CODICE, DESCR FROM EF_CODICI WHERE TABELLA = :pTABELLA", New Priradex.Data.clsParameters(":pTABELLA", oPnlGriglia.Tag.ToString()))
        For Each oRow As DataRow In oCMB.Rows
            oCMBI = New clsItemComboStandard(oRow("CODICE").ToString, oRow("DESCR").ToString)
            oCmbSel.Items.Add(oCMBI)
        Next
        ' The combo stays disabled and hidden until a row is selected, and CaptureEdit ignores
        ' changes while it is disabled.
        AddHandler oCmbSel.SelectedValueChanged, AddressOf Me.CaptureEdit
        oCmbSel.Enabled = False
        oCmbSel.Visible = False
        oPnlMidle.Controls.Add(oCmbSel)

        Dim oTable As DataTable = Connection.ExecuteQuery(cQuery)
        ' Naming the DataTable after the Tag is what lets CaptureSaveGrid pick the link table to
        ' write.
        oTable.TableName = oPnlGriglia.Tag.ToString
        oView.Table = oTable
        ' The grid auto-generates its columns in the query's column order; once binding completes,
        ' CaptureDataBindingComplete renames the headers.
        oGRD.DataSource = oView
        oPnlGriglia.Controls.Add(oPnlMidle)
        oPnlMidle.BringToFront()
        oPnlGriglia.Visible = True
        oPnlGriglia.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs after a grid binding. It hides the ID column and renames headers by the grid's full
    ''' tag, then sizes rows to the overlay combo and hides the combo. Finally it clears the
    ''' selection and returns focus to the control that loaded the grid.
    ''' </summary>
    Private Sub CaptureDataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
        Dim oGridSender As DataGridView = CType(sender, DataGridView)
        For Each oColumn As DataGridViewColumn In oGridSender.Columns
            If (oGridSender.Tag = "_GRID_IVA") Then
                If (oColumn.DataPropertyName = "IDIVA") Then
                    oColumn.Visible = False
                ElseIf (oColumn.DataPropertyName = "PERC") Then
                    oColumn.HeaderText = "Percentuale IVA"
                ElseIf (oColumn.DataPropertyName = "DESCR") Then
                    oColumn.HeaderText = "Aliquota IVA"
                End If
            ElseIf (oGridSender.Tag = "_GRID_COND_PAG") Then
                If (oColumn.DataPropertyName = "IDCOND_PAG") Then
                    oColumn.Visible = False
                ElseIf (oColumn.DataPropertyName = "DESCR") Then
                    oColumn.HeaderText = "Condizione di pagamento"
                End If
            ElseIf (oGridSender.Tag = "_GRID_MOD_PAG") Then
                If (oColumn.DataPropertyName = "IDMOD_PAG") Then
                    oColumn.Visible = False
                ElseIf (oColumn.DataPropertyName = "DESCR") Then
                    oColumn.HeaderText = "Modalità di pagamento"
                End If
            End If

            If (oColumn.DataPropertyName = "CODICE") Then
                oColumn.HeaderText = "Codice per Fatturazione Elettronica"
            ElseIf (oColumn.DataPropertyName = "DESCR_FATT_E") Then
                oColumn.HeaderText = "Descrizione per Fatturazione Elettronica"
            End If
        Next

        ' The combo is looked up in pnlGRIDS, not through the sender, so this assumes the grid
        ' being bound is the one hosted there.
        Dim oPnl As Panel = Me.pnlGRIDS
        oPnl = Me.pnlGRIDS
        Try
            Dim oCmbSel As ComboBox = Nothing
            For Each po As Panel In oPnl.Controls
                If (po.Tag IsNot Nothing AndAlso po.Tag.ToString() = "_GRID_") Then
                    For Each pi As Control In po.Controls
                        If (pi.Tag IsNot Nothing AndAlso pi.Tag.ToString().StartsWith("_EDIT_")) Then
                            oCmbSel = CType(pi, ComboBox)
                            ' Matching the row height to the combo lets the overlay placed by
                            ' CaptureSelectGrid cover a row.
                            oGridSender.RowTemplate.Height = oCmbSel.Height
                        End If
                    Next
                End If
            Next
            If (oCmbSel IsNot Nothing) Then
                oCmbSel.Enabled = False
                oCmbSel.Visible = False
            End If
        Catch ex As Exception
            'Ok, Do nothing
        End Try
        ' ClearSelection raises SelectionChanged with no selected rows, so CaptureSelectGrid
        ' leaves the combo hidden and the grid starts with nothing selected.
        oGridSender.ClearSelection()
        oGridSender.Refresh()

        If (Me.sender_grid IsNot Nothing) Then
            Try
                ' Focus moves to the button in sender_grid so the grid does not start focused; a
                ' failed cast or focus is ignored.
                CType(Me.sender_grid, Control).Focus()
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid's mappings back in one transaction. For each bound row it deletes the link
    ''' row for its ID and, when CODICE is not empty, inserts a new one, so the whole table is
    ''' rewritten, not only changed rows. The grid is then reloaded through the matching Init
    ''' method, even after a rollback.
    ''' </summary>
    Private Sub CaptureSaveGrid(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim oGridSender As DataGridView = Nothing
            ' The sender is the Conferma button: its parent is the bottom panel, and that panel's
            ' parent is pnlGRIDS, where the _GRID_ panel and its grid are found.
            Dim oPnl As Panel = CType(CType(CType(sender, Control).Parent, Panel).Parent, Panel)
            For Each ctlpnl As Panel In oPnl.Controls
                If (ctlpnl.Tag IsNot Nothing AndAlso ctlpnl.Tag.ToString() = "_GRID_") Then
                    For Each ctl As Control In ctlpnl.Controls
                        Try
                            If (ctl.Tag IsNot Nothing AndAlso ctl.Tag.ToString.StartsWith("_GRID_")) Then
                                oGridSender = CType(ctl, DataGridView)
                            End If
                        Catch ex As Exception
                            oGridSender = Nothing
                        End Try
                    Next
                End If
            Next
            Dim oDTC As DataTable = Nothing
            If (oGridSender IsNot Nothing) Then
                ' The table name set by InitGrids decides below which link table is written.
                oDTC = CType(oGridSender.DataSource, DataView).Table
            End If
            If (oGridSender IsNot Nothing AndAlso oDTC IsNot Nothing) Then
                Dim cTableName As String = oDTC.TableName

                Try
                    Me.Connection.BeginTransaction()
                    For Each oRow As DataRow In oDTC.Rows
                        If (cTableName = "IVA") Then

                            Dim oSQL As New StringBuilder()
                            Dim oParameters As New clsParameters()
                            oSQL.Append("DELETE FROM EF_IVA WHERE IDIVA = :pID")
                            ' Long.Parse reads the ID from its text; an unparsable ID throws,
                            ' which rolls back every row already written.
                            oParameters.Add(":pID", Long.Parse(oRow("IDIVA").ToString))
                            Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)

                            ' DBNull.ToString() returns an empty string, so unmapped rows and rows
                            ' set to 'non associato' get only the delete. Example: IDIVA 7 with
                            ' CODICE 'X1' runs DELETE for 7, then INSERT (7, 'X1').
                            If (Not String.IsNullOrEmpty(oRow("CODICE").ToString())) Then
                                oSQL = New StringBuilder()
                                oParameters = New clsParameters()
                                oSQL.Append("INSERT INTO EF_IVA (IDIVA, CODICE) VALUES (:pID, :pCODICE)")
                                oParameters.Add(":pID", Long.Parse(oRow("IDIVA").ToString))
                                oParameters.Add(":pCODICE", oRow("CODICE").ToString())
                                Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)
                            End If

                        ElseIf (cTableName = "COND_PAG") Then

                            Dim oSQL As New StringBuilder()
                            Dim oParameters As New clsParameters()
                            oSQL.Append("DELETE FROM EF_CONDPAG WHERE IDCOND_PAG = :pID")
                            oParameters.Add(":pID", Long.Parse(oRow("IDCOND_PAG").ToString))
                            Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)

                            If (Not String.IsNullOrEmpty(oRow("CODICE").ToString())) Then
                                oSQL = New StringBuilder()
                                oParameters = New clsParameters()
                                oSQL.Append("INSERT INTO EF_CONDPAG (IDCOND_PAG, CODICE) VALUES (:pID, :pCODICE)")
                                oParameters.Add(":pID", Long.Parse(oRow("IDCOND_PAG").ToString))
                                oParameters.Add(":pCODICE", oRow("CODICE").ToString())
                                Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)
                            End If


                        ElseIf (cTableName = "MOD_PAG") Then

                            Dim oSQL As New StringBuilder()
                            Dim oParameters As New clsParameters()
                            oSQL.Append("DELETE FROM EF_MODPAG WHERE IDMOD_PAG = :pID")
                            oParameters.Add(":pID", Long.Parse(oRow("IDMOD_PAG").ToString))
                            Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)

                            If (Not String.IsNullOrEmpty(oRow("CODICE").ToString())) Then
                                oSQL = New StringBuilder()
                                oParameters = New clsParameters()
                                oSQL.Append("INSERT INTO EF_MODPAG (IDMOD_PAG, CODICE) VALUES (:pID, :pCODICE)")
                                oParameters.Add(":pID", Long.Parse(oRow("IDMOD_PAG").ToString))
                                oParameters.Add(":pCODICE", oRow("CODICE").ToString())
                                Me.Connection.ExecuteNonQuery(oSQL.ToString(), oParameters, False)
                            End If

                        End If
                    Next
                    Me.Connection.EndTransaction()
                Catch ex As Exception
                    Me.Connection.RollBack()
                End Try
                ' Passing the button keeps sender_grid pointing at it across the reload.
                If (cTableName = "IVA") Then
                    Me.InitIVA(btnIVA)
                ElseIf (cTableName = "COND_PAG") Then
                    Me.InitCOND_PAG(btnCONDPAG)
                ElseIf (cTableName = "MOD_PAG") Then
                    Me.InitMOD_PAG(btnMODPAG)
                End If
            End If
        Catch ex As Exception
            ' Do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows the overlay combo on the selected row. It finds the grid and combo in the _GRID_ panel
    ''' and preselects the item whose code equals the row's CODICE. It then moves and sizes the
    ''' combo to cover the CODICE and DESCR_FATT_E cells.
    ''' </summary>
    Private Sub CaptureSelectGrid(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oGridSender As DataGridView = Nothing
        Dim oCmbSel As ComboBox = Nothing
        Dim oRow As DataRow = Nothing
        ' The sender is the grid; its parent is the _GRID_ panel, and that panel's parent is
        ' pnlGRIDS.
        Dim oPnl As Panel = CType(CType(CType(sender, Control).Parent, Panel).Parent, Panel)
        For Each ctlpnl As Panel In oPnl.Controls
            If (ctlpnl.Tag IsNot Nothing AndAlso ctlpnl.Tag.ToString() = "_GRID_") Then
                For Each ctl As Control In ctlpnl.Controls
                    If (ctl.Tag IsNot Nothing) Then
                        If (ctl.Tag.ToString().StartsWith("_GRID_")) Then
                            oGridSender = CType(ctl, DataGridView)
                        ElseIf (ctl.Tag.ToString().StartsWith("_EDIT_")) Then
                            oCmbSel = CType(ctl, ComboBox)
                        End If
                    End If
                Next
            End If
        Next
        If (oGridSender IsNot Nothing AndAlso oCmbSel IsNot Nothing) Then
            If (oGridSender.SelectedRows IsNot Nothing AndAlso oGridSender.SelectedRows.Count > 0) Then
                Try
                    oRow = CType(oGridSender.SelectedRows(0).DataBoundItem, DataRowView).Row
                Catch ex As Exception
                End Try
            End If
        End If
        If (oGridSender IsNot Nothing AndAlso oCmbSel IsNot Nothing AndAlso oRow IsNot Nothing) Then
            Try
                ' Disabling the combo around the programmatic selection makes CaptureEdit ignore
                ' the SelectedValueChanged it raises, so selecting a row never edits it.
                oCmbSel.Enabled = False
                oCmbSel.SelectedItem = Nothing
                For Each itm As clsItemComboStandard In oCmbSel.Items
                    ' If no item's code matches, SelectedItem stays Nothing and the combo shows
                    ' blank.
                    If (oRow("CODICE").ToString() = itm.Id.ToString) Then
                        oCmbSel.SelectedItem = itm
                        Exit For
                    End If
                Next
                oCmbSel.Enabled = True

                Dim nCOL As Integer
                Dim rtCodice As Rectangle
                Dim rtDescr As Rectangle

                With CType(oGridSender.DataSource, DataView)
                    nCOL = .Table.Columns("CODICE").Ordinal
                    rtCodice = oGridSender.GetCellDisplayRectangle(nCOL, oGridSender.SelectedRows(0).Index, False)

                    nCOL = .Table.Columns("DESCR_FATT_E").Ordinal
                    rtDescr = oGridSender.GetCellDisplayRectangle(nCOL, oGridSender.SelectedRows(0).Index, False)
                End With

                ' Example: a CODICE cell at X 200, Y 44, width 150, plus a DESCR_FATT_E width of
                ' 250, puts the combo at the grid's origin plus (200, 44), 400 pixels wide. The
                ' two columns must stay adjacent, CODICE first, for it to cover both.
                oCmbSel.Location = New Point(oGridSender.Left + rtCodice.X, oGridSender.Top + rtCodice.Y)
                oCmbSel.Width = rtCodice.Width + rtDescr.Width
                oCmbSel.Visible = True
                oCmbSel.Enabled = True
                oCmbSel.BringToFront()

            Catch ex As Exception
                ' Do nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the combo's choice into the selected DataRow, but only while the combo is enabled,
    ''' i.e. after a user pick rather than CaptureSelectGrid's preselection. Nothing reaches the
    ''' database until CaptureSaveGrid runs.
    ''' </summary>
    Private Sub CaptureEdit(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oGridSender As DataGridView = Nothing
        Dim oCmbSel As ComboBox = Nothing
        Dim oRow As DataRow = Nothing
        ' The sender is the combo, a sibling of the grid inside the _GRID_ panel, so two Parent
        ' steps reach pnlGRIDS.
        Dim oPnl As Panel = CType(CType(CType(sender, Control).Parent, Panel).Parent, Panel)
        For Each ctlpnl As Panel In oPnl.Controls
            If (ctlpnl.Tag IsNot Nothing AndAlso ctlpnl.Tag.ToString() = "_GRID_") Then
                For Each ctl As Control In ctlpnl.Controls
                    If (ctl.Tag IsNot Nothing) Then
                        If (ctl.Tag.ToString().StartsWith("_GRID_")) Then
                            oGridSender = CType(ctl, DataGridView)
                        ElseIf (ctl.Tag.ToString().StartsWith("_EDIT_")) Then
                            oCmbSel = CType(ctl, ComboBox)
                        End If
                    End If
                Next
            End If
        Next
        If (oGridSender IsNot Nothing AndAlso oCmbSel IsNot Nothing) Then
            If (oGridSender.SelectedRows IsNot Nothing AndAlso oGridSender.SelectedRows.Count > 0) Then
                Try
                    oRow = CType(oGridSender.SelectedRows(0).DataBoundItem, DataRowView).Row
                Catch ex As Exception
                End Try
            End If
        End If
        If (oGridSender IsNot Nothing AndAlso oCmbSel IsNot Nothing AndAlso oRow IsNot Nothing AndAlso oCmbSel.Enabled) Then
            Try
                ' No selection clears the mapping; otherwise both the code and its description are
                ' set, so the grid shows the new pair at once.
                If (oCmbSel.SelectedItem Is Nothing) Then
                    oRow("CODICE") = ""
                    oRow("DESCR_FATT_E") = ""
                Else
                    oRow("CODICE") = CType(oCmbSel.SelectedItem, clsItemComboStandard).Id.ToString
                    oRow("DESCR_FATT_E") = CType(oCmbSel.SelectedItem, clsItemComboStandard).Text
                End If
                ' The combo is disabled before SelectedItem is reset, so any SelectedValueChanged
                ' the reset raises finds it disabled and changes nothing.
                oCmbSel.Enabled = False
                oCmbSel.Visible = False
                oCmbSel.SelectedItem = Nothing
            Catch ex As Exception
                ' Do nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On closing, detaches the grid, combo and Conferma handlers attached by the last InitGrids,
    ''' walking the tags the same way InitGrids does.
    ''' </summary>
    Private Sub frmEFConfig_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        For Each cTop As Panel In Me.pnlGRIDS.Controls
            If (cTop.Tag IsNot Nothing AndAlso cTop.Tag.ToString() = "_SAVE_") Then
                For Each ctlInt As Control In cTop.Controls
                    If (ctlInt.Tag IsNot Nothing AndAlso ctlInt.Tag.ToString().StartsWith("_SAVE_")) Then
                        RemoveHandler CType(ctlInt, clsBoxButton).Click, AddressOf Me.CaptureSaveGrid
                    End If
                Next
            ElseIf cTop.Tag IsNot Nothing AndAlso cTop.Tag.ToString() = "_GRID_" Then
                For Each ctlInt As Control In cTop.Controls
                    If (ctlInt.Tag IsNot Nothing) Then
                        If (ctlInt.Tag.ToString().StartsWith("_GRID_")) Then
                            RemoveHandler CType(ctlInt, DataGridView).SelectionChanged, AddressOf Me.CaptureSelectGrid
                            RemoveHandler CType(ctlInt, DataGridView).DataBindingComplete, AddressOf Me.CaptureDataBindingComplete
                        ElseIf (ctlInt.Tag.ToString().StartsWith("_EDIT_")) Then
                            RemoveHandler CType(ctlInt, ComboBox).SelectedValueChanged, AddressOf Me.CaptureEdit
                        End If
                    End If
                Next
            End If
        Next
    End Sub

#End Region

End Class
