' Lets the user view and replace the component list of one parent article, with its validity
' period, inside a modal form. On first activation InitDistintaBase loads the parent's list into
' dgvComponenti; rows come from the CreateRow overloads, whose ten cells must follow the column
' order built by InitGridComponenti, and later lookups find cells by DataPropertyName through
' GetColumnIndex. Editing is gated by lEditDistinta: components arrive by drag and drop or by
' importing another article's list, and quantities and scales are typed into two overlay controls
' bound to one row through their Tag. Saving validates dates and quantities in
' CheckSaveNuovaDistinta, rebuilds the parent's Componenti from the grid and hands them to
' SaveDistintaBase, while a separate button only moves the dates of the existing list. The dialog
' result tells the caller the outcome: OK after a save or a date update, Abort on exit.
Imports Priradex.Data

Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.mdlBaseClasses

Public Class frmDistintaBase
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Data connection handed to every clsArticolo and clsRigaDistintaBase this form creates.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Article whose list is edited; its DistintaBase holds the loaded list and is cleared and
    ''' refilled from the grid on save.
    ''' </summary>
    Private oArticoloPadre As clsArticolo = Nothing
    ''' <summary>
    ''' Id of the loaded list, 0 when the parent had none; every row built in SalvaDistinta carries
    ''' it.
    ''' </summary>
    Private nIdDistinta As Long = 0
    ''' <summary>
    ''' True when the parent already had a list on load; it selects which date rules
    ''' CheckSaveNuovaDistinta and the validity button apply, and the validity button does nothing
    ''' while it is False.
    ''' </summary>
    Private lFindDistinta As Boolean = False
    ''' <summary>
    ''' Start of the loaded list's validity. Nothing for a Date is its default value, and the code
    ''' compares against that default to mean no date.
    ''' </summary>
    Private dInizioValidita As Date = Nothing
    ''' <summary>
    ''' End of the loaded list's validity; the default Date value means the loaded list is
    ''' open-ended.
    ''' </summary>
    Private dFineValidita As Date = Nothing
    ''' <summary>
    ''' Edit mode flag checked by every handler that changes rows; set at once for a parent with no
    ''' list, otherwise only after btnModificaDistinta is pressed.
    ''' </summary>
    Private lEditDistinta As Boolean = False
    ''' <summary>
    ''' Makes the Activated handler do its loading, sizing and event hookup only on the first
    ''' activation.
    ''' </summary>
    Private lFirstActivation As Boolean = True

    ''' <summary>
    ''' Progress window during loading, updated by CaptureRigaDistintaBaseLoaded while
    ''' LoadDistintaBase runs.
    ''' </summary>
    Private oFrmLoading As ClassiInterfaccia.frmProgressBar
    ''' <summary>
    ''' Progress window during saving, updated by the save loop and by CaptureSaveRigaDistintaBase.
    ''' </summary>
    Private oFrmSaving As ClassiInterfaccia.frmProgressBar

    ''' <summary>
    ''' Stores the connection and parent, prepares the article list and builds the grid columns
    ''' before any row can be created; loading the list itself waits for the first Activated event.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal Articolo As clsArticolo)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oConnection = Connection
        oArticoloPadre = Articolo
        lblArticoloPadre.Text = Articolo.Descr

        ' The article list needs the connection before it can be shown or refreshed in the Shown
        ' handler.
        UsrListaArticoli.InitListaArticoli(oConnection)
        ' The button Tag is a string flag for import mode: "TRUE" means the next article clicked
        ' in the list is a source to copy components from.
        btnCOPY.Tag = "FALSE"

        ' Columns must exist before InitDistintaBase adds rows, since every CreateRow overload
        ' adds exactly ten cells in column order.
        InitGridComponenti()
        lFirstActivation = True
    End Sub

    ''' <summary>
    ''' Runs for each article clicked in UsrListaArticoli. It acts only in edit mode with import
    ''' mode on: it loads the clicked article's own list and, if the user agrees, appends its
    ''' components to the grid.
    ''' </summary>
    Private Sub CaptureArticoloSelected(ByVal nIdArticolo As Long)

        If lEditDistinta Then
            Try
                Dim oArticolo As New clsArticolo(nIdArticolo, oConnection)
                If Not oArticolo Is Nothing AndAlso btnCOPY.Tag = "TRUE" Then
                    ' Loads the clicked article's list so its Componenti can be read.
                    oArticolo.LoadDistintaBase(0)
                    If oArticolo.DistintaBase.Componenti.Count > 0 Then
                        ' An empty source list shows the message below instead; answering No
                        ' copies nothing but still ends import mode.
                        If ClassiInterfaccia.BoxMsgBox.Message("Copia lista componenti da " & vbNewLine & oArticolo.Descr, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            For Each oRiga As clsRigaDistintaBase In oArticolo.DistintaBase.Componenti
                                ' The parent itself and articles already in the grid are skipped
                                ' without a message. Copied rows get fresh numbers after the
                                ' current highest because CreateRow is called with lCopy True:
                                ' with the grid numbered 1 to 3, two copied components become 4
                                ' and 5.
                                If oRiga.Articolo.IdArticolo <> oArticoloPadre.IdArticolo AndAlso Not ExistComponente(oRiga.Articolo) Then
                                    Dim Row As DataGridViewRow = CreateRow(oRiga, True)
                                    dgvComponenti.Rows.Add(Row)
                                End If
                            Next
                        End If
                    Else
                        ClassiInterfaccia.BoxMsgBox.Message("Nessun componente all'interno di " & vbNewLine & oArticolo.Descr, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Any click while editing ends import mode, whether the copy was done, declined or
            ' failed, so each import needs a new press of the button.
            btnCOPY.Tag = "FALSE"
            btnCOPY.Text = "Importa"
        End If


    End Sub

    ''' <summary>
    ''' One-time setup: loads the list, sizes the panels from the form's client area and hooks the
    ''' list click event.
    ''' </summary>
    Private Sub frmDistintaBase_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lFirstActivation Then

            lFirstActivation = False

            ' Loading here rather than in the constructor lets the progress window appear over a
            ' visible form.
            InitDistintaBase(oArticoloPadre.IdArticolo)


            ' Caps the article list so the components panel keeps its minimum width. Example:
            ' client width 1000, splitter 5 and a component minimum of 400 give a maximum of 595,
            ' which the next line applies as the starting width.
            pnlListaArticoli.MaximumSize = New Size(CType((Me.ClientRectangle.Width - SplitterFrameListaComponenti.Width) - pnlComponenti.MinimumSize.Width, Integer), 10000)
            pnlListaArticoli.Width = pnlListaArticoli.MaximumSize.Width

            UsrListaArticoli.InitListaArticoliTypeOfView()

            ' Gives this button half of the menu width left after pnlValidita and btnExit.
            btnSaveValiditaPrecedente.Width = CType((pnLMenuDistintaBase.Width - pnlValidita.Width - btnExit.Width) / 2, Integer)
            ' The three grid buttons each take a quarter of the panel's inner width: a panel 408
            ' wide with 8 of horizontal padding gives 100 each.
            btnEliminaRiga.Width = CType((pnlTopGriglia.Width - pnlTopGriglia.Padding.Horizontal) / 4, Integer)
            btnEliminaTutto.Width = CType((pnlTopGriglia.Width - pnlTopGriglia.Padding.Horizontal) / 4, Integer)
            btnCOPY.Width = CType((pnlTopGriglia.Width - pnlTopGriglia.Padding.Horizontal) / 4, Integer)

            ' Attached behind the first-activation flag so the handler is added once; attaching on
            ' every activation would run CaptureArticoloSelected several times per click.
            AddHandler UsrListaArticoli.IdArticoloClicked, AddressOf CaptureArticoloSelected
        End If
    End Sub

    Private Sub frmDistintaBase_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Refreshes the article list once the form is on screen.
        UsrListaArticoli.RefreshView()
    End Sub

#Region " btnExit "

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult closes the modal form; Abort tells the caller nothing was saved.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

#End Region

#Region " btnEliminaTutto click "
    ''' <summary>
    ''' Selects every row and reuses the selected-row removal, so its edit-mode check and
    ''' renumbering apply here too.
    ''' </summary>
    Private Sub btnEliminaTutto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminaTutto.Click
        dgvComponenti.ClearSelection()
        dgvComponenti.SelectAll()
        EliminaRigheSelezionate()
    End Sub
#End Region

#Region " btnEliminaRiga click "
    Private Sub btnEliminaRiga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminaRiga.Click
        EliminaRigheSelezionate()
    End Sub

    ''' <summary>
    ''' Removes the selected rows in edit mode and renumbers the remaining ones consecutively from 1
    ''' in grid order. Example: rows numbered 1, 2, 3, 4 with the second removed become 1, 2, 3.
    ''' </summary>
    Private Sub EliminaRigheSelezionate()
        ' Hides the overlay editors first, since their Tag row index would point at a different
        ' row once rows are removed.
        CloseEdit()
        ' With no selection or outside edit mode nothing happens, apart from closing the editors.
        If dgvComponenti.SelectedRows.Count > 0 And lEditDistinta Then
            Dim Righe As New Collection
            Dim Row As DataGridViewRow = Nothing
            dgvComponenti.Enabled = False
            Try
                ' Rows are copied into a separate collection because SelectedRows changes as rows
                ' are removed.
                For Each Row In dgvComponenti.SelectedRows
                    Righe.Add(Row)
                Next
                dgvComponenti.ClearSelection()
                ' Scroll bars are switched off while rows are removed and restored afterwards.
                dgvComponenti.ScrollBars = ScrollBars.None
                For Each Row In Righe
                    dgvComponenti.Rows.Remove(Row)
                Next
                dgvComponenti.ScrollBars = ScrollBars.Vertical


                Dim nHighestRow As Integer = (-1)
                Dim nMaxRigaDistinta As Long = 0
                ' RowToChange records, keyed by the index as text, the rows already renumbered so
                ' none is numbered twice; nMaxRigaDistinta counts up from 1.
                Dim RowToChange As New Collection
                Dim CellToChange As DataGridViewTextBoxCell
                For Each Row In dgvComponenti.Rows
                    nHighestRow = -1
                    For Each RowCheck As DataGridViewRow In dgvComponenti.Rows
                        If Not RowToChange.Contains(Row.Index.ToString) AndAlso (nHighestRow = -1 Or Row.Index < nHighestRow) Then
                            nHighestRow = Row.Index
                        End If
                    Next
                    If nHighestRow = -1 Then Exit For
                    CellToChange = GetCell(nHighestRow, "RIGA_DISTINTA")
                    nMaxRigaDistinta += 1
                    CellToChange.Value = nMaxRigaDistinta
                    ' The key is the index text, matching the Contains lookup above.
                    RowToChange.Add(nHighestRow, nHighestRow.ToString)
                Next

            Catch ex As Exception
            End Try
            ' Reached after errors as well, since the Catch above swallows them, so the grid is
            ' always re-enabled and the editors closed.
            dgvComponenti.Enabled = True
            dgvComponenti.ClearSelection()
            CloseEdit()
        End If
    End Sub

#End Region

#Region " btnCopy "
    ''' <summary>
    ''' Toggles import mode only in edit mode; the button text shows which mode is on, and
    ''' CaptureArticoloSelected resets both after the next click in the list.
    ''' </summary>
    Private Sub btnCOPY_Click(sender As Object, e As System.EventArgs) Handles btnCOPY.Click
        If lEditDistinta Then
            If btnCOPY.Tag.ToString = "FALSE" Then
                btnCOPY.Tag = "TRUE"
                btnCOPY.Text = "Importa da..."
            Else
                btnCOPY.Tag = "FALSE"
                btnCOPY.Text = "Importa"
            End If
        End If
    End Sub

#End Region

#Region "btnSALVA "

    ''' <summary>
    ''' Saves only in edit mode; when validation or saving fails the form stays open with no result
    ''' set.
    ''' </summary>
    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalva.Click
        If lEditDistinta Then

            If SalvaDistinta() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

#End Region

#Region " btnSaveValiditaPrecedente "
    ''' <summary>
    ''' Changes only the dates of the existing list, leaving its components untouched; it does
    ''' nothing when the parent had no list on load.
    ''' </summary>
    Private Sub btnSaveValiditaPrecedente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveValiditaPrecedente.Click
        Dim lChk1 As Boolean = False
        Dim lChk2 As Boolean = False

        ' lChk1 ends True if the start or the end differs from what was loaded; the end is
        ' examined only when the start is unchanged.
        If lFindDistinta Then
            '############ CONTROLLI SULL'INIZIO VALIDIATA
            ' CONTROLLO SE CI SONO MODIFICHE IN INIZIO VALIDITA
            If dInizioValidita <> UsrDateTimePikerValidita.dtINIZIO.Value Then
                lChk1 = True
            Else
                lChk1 = False
            End If
            If Not (lChk1) Then
                ' CONTROLLO SE CI SONO MODIFICHE IN FINE VALIDITA
                If dFineValidita = Nothing Then
                    If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                        lChk1 = False
                    Else
                        lChk1 = True
                    End If
                ElseIf UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                    lChk1 = True
                Else
                    lChk1 = (dFineValidita <> UsrDateTimePikerValidita.dtFINE.Value)
                End If
            End If

            ' CONTROLLO SE CI SONDO STATO MODIFICHE SULL'INIZIO E FINE VALIDITA
            If Not (lChk1) Then
                ' With nothing changed, Yes closes the form with Abort and No keeps it open for
                ' more edits.
                If ClassiInterfaccia.BoxMsgBox.Message("Nessuna modifica apportata, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                    Exit Sub
                End If
            Else
                ' validazione della data di inizio validità rispetto alla data di adesso
                If dInizioValidita = UsrDateTimePikerValidita.dtINIZIO.Value OrElse UsrDateTimePikerValidita.dtINIZIO.Value > Now Then
                    ' se è vuota la data di fine validità non va fatto alcun controllo rispetto alla data di fine stessa
                    If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                        lChk2 = True
                    ElseIf UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                        ' A typed end must come strictly after the start; an end equal to the
                        ' start is refused.
                        lChk2 = (UsrDateTimePikerValidita.dtFINE.Value > UsrDateTimePikerValidita.dtINIZIO.Value)
                        If Not lChk2 Then
                            ClassiInterfaccia.BoxMsgBox.Message("La Fine Validità deve essere superiore all'Inizio Validita.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                        End If
                    End If
                Else
                    ' A start moved to a moment already past is refused; an unchanged start passes
                    ' even when it lies in the past.
                    lChk2 = False
                    ClassiInterfaccia.BoxMsgBox.Message("L'Inizio Validità non può essere retroattiva.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If

                ' Only reached with dates that changed and passed the checks above.
                If lChk2 Then
                    Dim dIniVal, dFinVal As Date
                    dIniVal = Nothing
                    dFinVal = Nothing

                    ' Immediato is passed as the default Date, as is an open-ended end, so
                    ' UpdateValidita receives Nothing for either case.
                    If UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                        dIniVal = Nothing
                    ElseIf UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                        dIniVal = UsrDateTimePikerValidita.dtINIZIO.Value
                    End If
                    If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                        dFinVal = Nothing
                    Else
                        dFinVal = UsrDateTimePikerValidita.dtFINE.Value
                    End If

                    ' Only a successful update closes the form with OK; on failure the form stays
                    ' open.
                    If oArticoloPadre.DistintaBase.UpdateValidita(dIniVal, dFinVal) Then
                        ClassiInterfaccia.BoxMsgBox.Message("Aggiornamento Validità terminato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        Exit Sub
                    End If

                End If

            End If
        End If

    End Sub
#End Region

#Region "FUNZIONI SALVA"

    ''' <summary>
    ''' Validates, shows a progress window, rebuilds the parent's component list from the grid and
    ''' saves it; returns False when validation or the save fails.
    ''' </summary>
    Private Function SalvaDistinta() As Boolean

        ' Validation runs first; when it fails the progress window below still opens and closes at
        ' once, and nothing is saved.
        Dim lSaved As Boolean = CheckSaveNuovaDistinta()

        oFrmSaving = New ClassiInterfaccia.frmProgressBar()
        oFrmSaving.ApplyHourglassImage()
        oFrmSaving.InfoText = "Salvataggio..."
        oFrmSaving.Show()
        ' DoEvents lets the progress window paint, since the whole save runs on the UI thread.
        My.Application.DoEvents()

        If lSaved Then
            Dim dInizioValid As Date = Nothing
            Dim dFineValid As Date = Nothing
            ' Same mapping as the validity button: Immediato becomes the default Date, and so does
            ' an open-ended end.
            If UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                dInizioValid = Nothing
            ElseIf UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                dInizioValid = UsrDateTimePikerValidita.dtINIZIO.Value
            End If

            If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                dFineValid = Nothing
            Else
                dFineValid = UsrDateTimePikerValidita.dtFINE.Value
            End If

            If lSaved Then
                Dim CellToChange As DataGridViewTextBoxCell = Nothing
                Dim RowToChange As DataGridViewRow = Nothing
                Dim nRigaDistinta As Long = 0
                Dim nIdArticolo As Long = 0
                Dim nIdSeriale As Long = 0
                Dim nIdUdm As Long = 0
                Dim nScalaUdm As Long = 0
                Dim nQta As Decimal = 0
                Dim oRigaDistinta As clsRigaDistintaBase = Nothing

                ' The in-memory list is cleared and refilled from the grid, so rows removed in the
                ' grid are absent from what is saved.
                oArticoloPadre.DistintaBase.Componenti.Clear()
                ' One progress step per grid row.
                oFrmSaving.MaxValue = dgvComponenti.RowCount
                oFrmSaving.Value = 0
                My.Application.DoEvents()
                For Each RowToChange In dgvComponenti.Rows
                    oFrmSaving.Value += 1
                    My.Application.DoEvents()

                    ' lSaved is reset for each row; a row with a cell that cannot be found is
                    ' skipped instead of stopping the loop.
                    lSaved = True
                    ' Each value is read by column name; a later read runs only if the earlier
                    ' ones succeeded.
                    CellToChange = GetCell(RowToChange.Index, "RIGA_DISTINTA")
                    If Not CellToChange Is Nothing Then
                        nRigaDistinta = CellToChange.Value
                    Else
                        lSaved = False
                    End If

                    If lSaved Then
                        CellToChange = GetCell(RowToChange.Index, "IDARTICOLO")
                        If Not CellToChange Is Nothing Then
                            nIdArticolo = CellToChange.Value
                        Else
                            lSaved = False
                        End If
                    End If

                    If lSaved Then
                        CellToChange = GetCell(RowToChange.Index, "IDSERIALE")
                        If Not CellToChange Is Nothing Then
                            nIdSeriale = CellToChange.Value
                        Else
                            lSaved = False
                        End If
                    End If

                    If lSaved Then
                        CellToChange = GetCell(RowToChange.Index, "IDUDM")
                        If Not CellToChange Is Nothing Then
                            nIdUdm = CellToChange.Value
                        Else
                            lSaved = False
                        End If
                    End If

                    If lSaved Then
                        CellToChange = GetCell(RowToChange.Index, "SCALA_UDM")
                        If Not CellToChange Is Nothing Then
                            nScalaUdm = CellToChange.Value
                        Else
                            lSaved = False
                        End If
                    End If

                    If lSaved Then
                        CellToChange = GetCell(RowToChange.Index, "QTA")
                        If Not CellToChange Is Nothing Then
                            nQta = CellToChange.Value
                        Else
                            lSaved = False
                        End If
                    End If

                    If lSaved Then
                        ' Shows the component being added in the progress window.
                        oFrmSaving.InfoText = GetCell(RowToChange.Index, "DESCRIZIONE").Value.ToString
                        My.Application.DoEvents()
                        ' Chooses the constructor: with the default Date as end the row is built
                        ' without an end, otherwise with it.
                        If dFineValid = Nothing Then
                            oRigaDistinta = New clsRigaDistintaBase(oConnection, nIdDistinta, oArticoloPadre.IdArticolo, oArticoloPadre.IdSeriale, nIdArticolo, nIdSeriale, nIdUdm, nScalaUdm, nQta, dInizioValid, nRigaDistinta)
                        Else
                            oRigaDistinta = New clsRigaDistintaBase(oConnection, nIdDistinta, oArticoloPadre.IdArticolo, oArticoloPadre.IdSeriale, nIdArticolo, nIdSeriale, nIdUdm, nScalaUdm, nQta, dInizioValid, dFineValid, nRigaDistinta)
                        End If
                        oArticoloPadre.DistintaBase.Componenti.Add(oRigaDistinta)
                    End If
                Next
            End If
            ' The result of SaveDistintaBase becomes the return value, replacing the per-row
            ' flags; CaptureSaveRigaDistintaBase reports each row while it is saved.
            lSaved = oArticoloPadre.DistintaBase.SaveDistintaBase(dInizioValid, dFineValid, AddressOf CaptureSaveRigaDistintaBase)


        End If

        ' The progress window is closed on every path before returning.
        oFrmSaving.Close()
        oFrmSaving.Dispose()
        Return lSaved

    End Function

    ''' <summary>
    ''' Save progress callback: sender is the row being saved, and its article description is shown.
    ''' </summary>
    Private Sub CaptureSaveRigaDistintaBase(ByVal sender As Object, ByVal e As EventArgs)
        oFrmSaving.InfoText = CType(sender, clsRigaDistintaBase).Articolo.Descr
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Checks the new list's start, then its end, then every quantity, showing a message at the
    ''' first failure; each phase runs only if the previous one passed.
    ''' </summary>
    Private Function CheckSaveNuovaDistinta() As Boolean
        Dim Check As Boolean = True

        ' come primo controllo verifichiamo se la data di inizio validità è superiore alla data di adesso
        If Check Then
            If lFindDistinta Then
                ' Verifichiamo se esiste un fine validità per le righe presenti in distinta
                If dFineValidita = Nothing Then
                    ' Old list open-ended: an immediate start is refused while the old list starts
                    ' in the future, and a typed start must come after the old start. Example: old
                    ' start tomorrow at 10:00 and new start Immediato is refused.
                    If UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                        If dInizioValidita > Now Then
                            Check = False
                            ClassiInterfaccia.BoxMsgBox.Message("La Validità della nuova lista componenti deve essere superiore a" & vbNewLine & Format(dInizioValidita, "dddd dd MMMM yyyy HH.mm.ss"), MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        Else
                            Check = True
                        End If
                    Else
                        ' The one second added in btnModificaDistinta makes the default start pass
                        ' this test.
                        Check = (UsrDateTimePikerValidita.dtINIZIO.Value > dInizioValidita)
                        If Not Check Then
                            ClassiInterfaccia.BoxMsgBox.Message("La Validità della nuova lista componenti deve essere superiore a" & vbNewLine & Format(dInizioValidita, "dddd dd MMMM yyyy HH.mm.ss"), MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End If

                Else
                    ' Confrontiamo Data inizio validità con il fine validità della
                    Check = (UsrDateTimePikerValidita.dtINIZIO.Value > dFineValidita)
                    If Not Check Then
                        ClassiInterfaccia.BoxMsgBox.Message("La Validità della nuova lista componenti deve iniziare dopo il" & vbNewLine & Format(dFineValidita, "dddd dd MMMM yyyy HH.mm.ss"), MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Else
                        ' Old list with an end, new start after it: an end for the new list must
                        ' lie after now for an immediate start, or after the typed start.
                        If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                            Check = True
                        ElseIf UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                            Check = (UsrDateTimePikerValidita.dtFINE.Value > Now)
                        Else
                            Check = (UsrDateTimePikerValidita.dtFINE.Value > UsrDateTimePikerValidita.dtINIZIO.Value)
                        End If
                    End If
                End If

            ElseIf UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                ' No previous list: an immediate start always passes, and a typed one must lie in
                ' the future.
                Check = True
            Else
                Check = (UsrDateTimePikerValidita.dtINIZIO.Value > Now)
                If Not Check Then
                    ClassiInterfaccia.BoxMsgBox.Message("Inserire un Inizio Validità maggiore di adesso.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If
        End If

        ' Second phase: a typed end must lie after now for an immediate start, or after the typed
        ' start; the rule is the same with or without a previous list, and an open-ended end
        ' always passes.
        If Check Then
            If lFindDistinta Then
                If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                    Check = True
                ElseIf UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                    If UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                        Check = (UsrDateTimePikerValidita.dtFINE.Value > Now)
                        If Not Check Then
                            ClassiInterfaccia.BoxMsgBox.Message("Indicare un Fine Validità superiore as adesso.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    ElseIf UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                        Check = (UsrDateTimePikerValidita.dtFINE.Value > UsrDateTimePikerValidita.dtINIZIO.Value)
                        If Not Check Then
                            ClassiInterfaccia.BoxMsgBox.Message("Indicare un Fine Validita superiore all'Inizio Validità.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If

            Else

                If UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito Then
                    Check = True
                ElseIf UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                    If UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato Then
                        Check = (UsrDateTimePikerValidita.dtFINE.Value > Now)
                        If Not Check Then
                            ClassiInterfaccia.BoxMsgBox.Message("Indicare un Fine Validità superiore as adesso.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    ElseIf UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.EditData Then
                        Check = (UsrDateTimePikerValidita.dtFINE.Value > UsrDateTimePikerValidita.dtINIZIO.Value)
                        If Not Check Then
                            ClassiInterfaccia.BoxMsgBox.Message("Indicare un Fine Validita superiore all'Inizio Validità.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
            End If
        End If

        ' Every quantity must be above zero; rows added by drag and drop start at 0, so they block
        ' saving until a quantity is typed.
        If Check Then
            Dim CellToCheck As DataGridViewTextBoxCell = Nothing
            Dim RowToCheck As DataGridViewRow = Nothing

            For Each RowToCheck In dgvComponenti.Rows
                ' A row without a QTA cell keeps the current result and does not stop the loop.
                CellToCheck = GetCell(RowToCheck.Index, "QTA")
                If Not CellToCheck Is Nothing Then
                    Check = (CellToCheck.Value > 0)
                    If Not Check Then
                        CellToCheck = GetCell(RowToCheck.Index, "DESCRIZIONE")
                        If Not CellToCheck Is Nothing Then
                            ClassiInterfaccia.BoxMsgBox.Message("Inserire una quantità valida per il componente:" & vbNewLine & CellToCheck.Value, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
                If Not Check Then
                    Exit For
                End If
            Next
        End If

        Return Check

    End Function

#End Region

#Region " btnModificaDistinta click "
    ''' <summary>
    ''' Turns an existing list into the draft of a new one: edit mode on, the edit and date-only
    ''' buttons disabled.
    ''' </summary>
    Private Sub btnModificaDistinta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModificaDistinta.Click
        dgvComponenti.Select()
        btnModificaDistinta.Enabled = False
        btnSaveValiditaPrecedente.Enabled = False
        lEditDistinta = True
        ' With no loaded start the new list starts at once.
        If dInizioValidita = Nothing Then
            UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
        Else
            ' The new start defaults to one second after the old start and cannot go earlier,
            ' matching the rule in CheckSaveNuovaDistinta that a typed start follows the start of
            ' an open-ended old list. Example: old start 08:00:00 gives 08:00:01.
            UsrDateTimePikerValidita.dtINIZIO.Value = dInizioValidita.AddSeconds(1)
            UsrDateTimePikerValidita.dtINIZIO.MinDate = dInizioValidita.AddSeconds(1)
            ' The draft starts open-ended.
            UsrDateTimePikerValidita.dtFINE.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Indefinito
        End If
        dgvComponenti.ClearSelection()
    End Sub
#End Region

#Region " InitGridComponenti "

    ''' <summary>
    ''' Defines ten text columns whose DataPropertyName values are the keys for GetColumnIndex and
    ''' GetCell; each CreateRow overload adds cells in this same order.
    ''' </summary>
    Private Sub InitGridComponenti()

        dgvComponenti.Columns.Clear()
        dgvComponenti.AutoGenerateColumns = False

        Dim DataColumn As DataGridViewTextBoxColumn
        DataColumn = New DataGridViewTextBoxColumn
        ' Column 0 holds the clsArticolo object itself. GetColumnIndex returns 0 for an unknown
        ' name and GetCell treats 0 as not found, so this column is read through OwningColumn, as
        ' OpenEditRow does.
        DataColumn.DataPropertyName = "ARTICOLO"
        DataColumn.HeaderText = ""
        DataColumn.Visible = False
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.Width = DataColumn.MinimumWidth
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        ' Hidden columns carry the ids and the scale key read back on save and when editing.
        DataColumn.DataPropertyName = "IDARTICOLO"
        DataColumn.HeaderText = ""
        DataColumn.Visible = False
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.Width = DataColumn.MinimumWidth
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "IDSERIALE"
        DataColumn.HeaderText = ""
        DataColumn.Visible = False
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.Width = DataColumn.MinimumWidth
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "IDUDM"
        DataColumn.HeaderText = ""
        DataColumn.Visible = False
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.Width = DataColumn.MinimumWidth
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "SCALA_UDM"
        DataColumn.HeaderText = ""
        DataColumn.Visible = False
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.Width = DataColumn.MinimumWidth
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        ' Row number shown as N°; kept consecutive by deletion and continued with max plus one on
        ' insertion.
        DataColumn.DataPropertyName = "RIGA_DISTINTA"
        DataColumn.HeaderText = "N°"
        DataColumn.Visible = True
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "DESCRIZIONE"
        DataColumn.HeaderText = "Componente"
        DataColumn.Visible = True
        ' The description takes the remaining width.
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DataColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "SIGLA"
        DataColumn.HeaderText = "U.M."
        DataColumn.Visible = True
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Sized to the overlay combo so the combo covers the cell while editing.
        DataColumn.Width = cmbScalaUdm.Width + 2
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "QTA"
        DataColumn.HeaderText = "Q.tà"
        DataColumn.Visible = True
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        DataColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Sized to the overlay quantity box for the same reason.
        DataColumn.Width = txtQta.Width + 2
        dgvComponenti.Columns.Add(DataColumn)

        DataColumn = New DataGridViewTextBoxColumn
        DataColumn.DataPropertyName = "SCROLLBARCELL"
        DataColumn.HeaderText = ""
        DataColumn.Visible = True
        DataColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataColumn.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Last column, about as wide as a vertical scroll bar.
        DataColumn.Width = SystemInformation.VerticalScrollBarWidth + 2
        dgvComponenti.Columns.Add(DataColumn)

        ' Starts with the editors hidden and unbound.
        CloseEdit()

    End Sub

    ''' <summary>
    ''' The overlay editors sit at fixed positions, so they are hidden on scroll instead of staying
    ''' over the wrong cells.
    ''' </summary>
    Private Sub dgvComponenti_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles dgvComponenti.Scroll
        CloseEdit()
    End Sub

#End Region

#Region "  InitDistintaBase "
    ''' <summary>
    ''' Resets all state, loads the parent's list and fills the grid; an existing list opens
    ''' read-only, a missing one opens directly in edit mode.
    ''' </summary>
    Private Sub InitDistintaBase(ByVal IdArticoloPadre As Long)

        oFrmLoading = New ClassiInterfaccia.frmProgressBar()
        oFrmLoading.ApplyHourglassImage()
        oFrmLoading.InfoText = "Caricamento componenti..."
        oFrmLoading.Show()
        My.Application.DoEvents()

        dInizioValidita = Nothing
        dFineValidita = Nothing
        lFindDistinta = False
        lEditDistinta = False
        nIdDistinta = 0
        CloseEdit()
        dgvComponenti.Rows.Clear()
        ' Scroll bars stay off while rows are added and are restored at the end.
        dgvComponenti.ScrollBars = ScrollBars.None

        ' The callback reports each row as it is loaded, into the progress window opened above.
        oArticoloPadre.LoadDistintaBase(AddressOf CaptureRigaDistintaBaseLoaded)

        ' Exist decides between the read-only view and a new empty list.
        lFindDistinta = oArticoloPadre.DistintaBase.Exist

        If lFindDistinta Then
            nIdDistinta = oArticoloPadre.DistintaBase.IdDistinta
            lEditDistinta = False
            btnSaveValiditaPrecedente.Enabled = True
            btnModificaDistinta.Enabled = True
            dInizioValidita = oArticoloPadre.DistintaBase.InizioValidita
            UsrDateTimePikerValidita.dtINIZIO.Value = dInizioValidita
            ' The start can be edited only while it still lies in the future.
            UsrDateTimePikerValidita.dtINIZIO.Enabled = (dInizioValidita > Now)
            If oArticoloPadre.DistintaBase.FineValidita = Nothing Then
                dFineValidita = Nothing
                ' The property takes the end picker's Enabled state as its argument; Nothing sets
                ' an open-ended end.
                UsrDateTimePikerValidita.InitialDataFine(UsrDateTimePikerValidita.dtFINE.Enabled) = Nothing
            Else
                dFineValidita = oArticoloPadre.DistintaBase.FineValidita
                UsrDateTimePikerValidita.InitialDataFine(UsrDateTimePikerValidita.dtFINE.Enabled) = dFineValidita
            End If
            Dim Row As DataGridViewRow
            oFrmLoading.MaxValue = oArticoloPadre.DistintaBase.Componenti.Count
            oFrmLoading.Value = 0
            For Each oRiga As clsRigaDistintaBase In oArticoloPadre.DistintaBase.Componenti
                ' Loaded rows keep their stored numbers, since lCopy is False.
                Row = CreateRow(oRiga, False)
                dgvComponenti.Rows.Add(Row)
                oFrmLoading.Value += 1
                ' Shows each component's description as it is added.
                oFrmLoading.InfoText = GetCell(Row.Index, "DESCRIZIONE").Value.ToString
                My.Application.DoEvents()
            Next
        Else
            btnSaveValiditaPrecedente.Enabled = False
            btnModificaDistinta.Enabled = False
            ' No list yet, so editing starts at once with an immediate, open-ended validity.
            lEditDistinta = True
            UsrDateTimePikerValidita.dtINIZIO.TipoValore = ClassiArticolo.ClassiArticoli.TipoValoreData.Immediato
            UsrDateTimePikerValidita.InitialDataFine(UsrDateTimePikerValidita.dtFINE.Enabled) = Nothing

        End If
        oFrmLoading.Close()
        oFrmLoading.Dispose()

        dgvComponenti.ScrollBars = ScrollBars.Vertical
    End Sub

    ''' <summary>
    ''' Load progress callback: sender is the row just read, and its article description is shown.
    ''' </summary>
    Private Sub CaptureRigaDistintaBaseLoaded(ByVal sender As Object, ByVal e As EventArgs)
        oFrmLoading.InfoText = CType(sender, clsRigaDistintaBase).Articolo.Descr
        My.Application.DoEvents()
    End Sub

#End Region

#Region " Extract row from record "
    ''' <summary>
    ''' Builds a row from a recordset with lowercase field names, in the grid's column order; the
    ''' first cell gets a clsArticolo loaded by id through the connection.
    ''' </summary>
    Private Function CreateRow(ByVal oRS As IRecordSet) As DataGridViewRow
        Dim oRow As New DataGridViewRow() With {.Height = dgvComponenti.RowTemplate.Height}
        Dim oCella As DataGridViewTextBoxCell

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = New clsArticolo(oRS.Fields("idarticolo").Value, oConnection)
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = oRS.Fields("idarticolo").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = oRS.Fields("idseriale").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = oRS.Fields("idudm").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = oRS.Fields("scala_udm").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCella.Value = oRS.Fields("riga_distinta").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCella.Value = oRS.Fields("descrizione").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCella.Value = oRS.Fields("sigla").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCella.Value = oRS.Fields("qta").Value
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        ' The last cell stays empty, matching the filler column.
        oCella.Value = ""
        oRow.Cells.Add(oCella)

        Return oRow

    End Function

    ''' <summary>
    ''' Row for an article dropped on the grid: the article's own scale, the next free number and
    ''' quantity 0.
    ''' </summary>
    Private Function CreateRow(ByVal Articolo As clsArticolo) As DataGridViewRow
        Dim oRow As New DataGridViewRow() With {.Height = dgvComponenti.RowTemplate.Height}
        Dim oCella As DataGridViewTextBoxCell

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = New clsArticolo(Articolo, False)
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = Articolo.IdArticolo
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = Articolo.IdSeriale
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = Articolo.ScalaUdm.IdUdm
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = Articolo.ScalaUdm.ScalaUdm
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' Numbers continue from the highest: with rows 1, 2 and 5 the new row gets 6.
        oCella.Value = GetMaxRigaDistinta() + 1
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCella.Value = Articolo.Descr
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCella.Value = Articolo.ScalaUdm.Sigla
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Starts at 0, which CheckSaveNuovaDistinta rejects until a quantity is typed.
        oCella.Value = 0
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = ""
        oRow.Cells.Add(oCella)

        Return oRow

    End Function

    ''' <summary>
    ''' Row for a stored component line; lCopy chooses between its stored number and the next free
    ''' one, and the scale and quantity come from the line rather than the article.
    ''' </summary>
    Private Function CreateRow(ByVal RigaDistintaBase As clsRigaDistintaBase, ByVal lCopy As Boolean) As DataGridViewRow
        Dim oRow As New DataGridViewRow() With {.Height = dgvComponenti.RowTemplate.Height}
        Dim oCella As DataGridViewTextBoxCell

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = New clsArticolo(RigaDistintaBase.Articolo, False)
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = RigaDistintaBase.Articolo.IdArticolo
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = RigaDistintaBase.Articolo.IdSeriale
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = RigaDistintaBase.ScalaUdm.IdUdm
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = RigaDistintaBase.ScalaUdm.ScalaUdm
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        If Not lCopy Then
            oCella.Value = RigaDistintaBase.RigaDistinta
        Else
            oCella.Value = GetMaxRigaDistinta() + 1
        End If
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oCella.Value = RigaDistintaBase.Articolo.Descr
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oCella.Value = RigaDistintaBase.ScalaUdm.Sigla
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oCella.Value = RigaDistintaBase.Qta
        oRow.Cells.Add(oCella)

        oCella = New DataGridViewTextBoxCell()
        oCella.Style.Alignment = DataGridViewContentAlignment.NotSet
        oCella.Value = ""
        oRow.Cells.Add(oCella)

        Return oRow

    End Function

    ''' <summary>
    ''' Highest RIGA_DISTINTA in the grid, 0 when the grid is empty, so the first row added gets 1.
    ''' </summary>
    Private Function GetMaxRigaDistinta() As Long

        Dim nMaxRigaDistinta As Long = 0
        Dim CellToChange As DataGridViewTextBoxCell = Nothing

        For Each RowToChange As DataGridViewRow In dgvComponenti.Rows
            ' Every cell of each row is scanned and matched by its column's DataPropertyName.
            For Each CellToChange In RowToChange.Cells
                If CellToChange.OwningColumn.DataPropertyName = "RIGA_DISTINTA" Then
                    nMaxRigaDistinta = Math.Max(CellToChange.Value, nMaxRigaDistinta)
                End If
            Next
        Next

        Return nMaxRigaDistinta
    End Function

#End Region

#Region " Drag Drop Articoli "
    ''' <summary>
    ''' Accepts the drag as a copy only in edit mode and only if it carries at least one article;
    ''' otherwise the effect stays at its default and the drop is refused.
    ''' </summary>
    Private Sub dgvComponenti_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvComponenti.DragEnter
        If lEditDistinta Then
            Try
                Dim Articoli As Collection = DragExtractArticolo(e)
                If Not Articoli Is Nothing AndAlso Articoli.Count > 0 Then
                    e.Effect = DragDropEffects.Copy
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds dropped articles as rows after rejecting the parent and articles already listed; for a
    ''' single article a rejection is shown at once, for several they are gathered and shown
    ''' together at the end.
    ''' </summary>
    Private Sub dgvComponenti_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvComponenti.DragDrop
        If lEditDistinta Then
            ' Scroll bars stay off while rows are added and are restored after the Try.
            dgvComponenti.ScrollBars = ScrollBars.None
            Try
                Dim RigheNonInserite As New Collection
                Dim Articoli As Collection = DragExtractArticolo(e)
                Dim Articolo As clsArticolo = Nothing
                Dim lCheck As Boolean = False
                Dim Row As DataGridViewRow = Nothing
                Dim StrMsg As String = ""

                dgvComponenti.Enabled = False
                If Not Articoli Is Nothing AndAlso Articoli.Count > 0 Then
                    For Each Articolo In Articoli
                        lCheck = True

                        ' verifichiamo che non si tratti dello stesso articolo della distinta padre
                        If lCheck Then
                            ' A component equal to the parent is refused.
                            lCheck = (Articolo.IdArticolo <> oArticoloPadre.IdArticolo)
                            If Not lCheck Then
                                StrMsg = Articolo.Descr & vbNewLine & " è lo stesso articolo di cui si stanno inserendo i componenti."
                                If Articoli.Count = 1 Then
                                    ClassiInterfaccia.BoxMsgBox.Message(StrMsg, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                Else
                                    ' Keys are running counts, unique within one drop.
                                    RigheNonInserite.Add(StrMsg, (RigheNonInserite.Count + 1).ToString)
                                End If
                            End If
                        End If

                        ' Verifichiamo se l'articolo non è già presente come componente della distinta
                        If lCheck Then
                            ' The grid includes rows added earlier in this loop, so the same
                            ' article twice in one drop is added once.
                            lCheck = (Not ExistComponente(Articolo))
                            If Not lCheck Then
                                StrMsg = Articolo.Descr & vbNewLine & " già presente nella lista dei componenti."
                                If Articoli.Count = 1 Then
                                    ClassiInterfaccia.BoxMsgBox.Message(StrMsg, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                Else
                                    RigheNonInserite.Add(StrMsg, (RigheNonInserite.Count + 1).ToString)
                                End If
                            End If
                        End If

                        If lCheck Then
                            ' Editors are hidden before each insertion so they do not stay over a
                            ' shifted row.
                            CloseEdit()
                            Row = CreateRow(Articolo)
                            dgvComponenti.Rows.Add(Row)
                        End If

                    Next

                    If RigheNonInserite.Count > 0 Then
                        StrMsg = ""
                        For Each Riga As String In RigheNonInserite
                            ' Joins the reasons one per line, with no line break before the first.
                            StrMsg = StrMsg & IIf(StrMsg.Trim = "", "", vbNewLine) & Riga
                        Next

                        ClassiInterfaccia.BoxMsgBox.Message("Non tutti gli articoli sono stati inseriti nella lista:" & vbNewLine & StrMsg, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                End If
            Catch ex As Exception
            Finally
                ' Runs after errors too, so the grid is never left disabled or with a selection
                ' from the drop.
                dgvComponenti.ClearSelection()
                dgvComponenti.Enabled = True
            End Try
            dgvComponenti.ScrollBars = ScrollBars.Vertical
        End If
    End Sub

    ''' <summary>
    ''' Reads articles from drag data: list view items first, then a tree view item as fallback;
    ''' returns an empty collection when neither yields an article.
    ''' </summary>
    Private Function DragExtractArticolo(ByVal e As System.Windows.Forms.DragEventArgs) As Collection
        Dim Articoli As New Collection
        Dim nodeListItem As clsNodeListViewItem = Nothing
        Dim nodeTreeItem As clsNodeTreeViewItem = Nothing

        Try
            If e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then
                nodeListItem = CType(e.Data.GetData(GetType(clsNodeListViewItem)), clsNodeListViewItem)
                If nodeListItem.TypeOfItem = clsNodeListViewItem.DefTypeOfItem.Articolo Then
                    ' With several list items selected, each selected item's article is taken as
                    ' it is; a single item is reloaded by id through the connection.
                    If nodeListItem.ListView.SelectedItems().Count > 1 Then
                        Dim li As clsNodeListViewItem
                        For Each li In nodeListItem.ListView.SelectedItems()
                            Articoli.Add(li.Articolo)
                        Next
                    Else
                        Articoli.Add(New clsArticolo(nodeListItem.Articolo.IdArticolo, oConnection))
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failure discards any partial result and falls through to the tree view format.
            Articoli = Nothing
        End Try

        If Articoli Is Nothing OrElse Articoli.Count = 0 Then
            Articoli = New Collection
            Try
                If e.Data.GetDataPresent(GetType(clsNodeTreeViewItem)) Then
                    nodeTreeItem = e.Data.GetData(GetType(clsNodeTreeViewItem))
                    ' A tree node counts only when it is an article node.
                    If nodeTreeItem.TypeOfItem = clsNodeTreeViewItem.DefTypeOfItem.Articolo Then
                        Articoli.Add(nodeTreeItem.Articolo)
                    End If
                End If
            Catch exc As Exception
            End Try
        End If

        Return Articoli
    End Function

    ''' <summary>
    ''' Editors follow the selection: hidden on every change, reopened only for exactly one selected
    ''' row in edit mode.
    ''' </summary>
    Private Sub dgvComponenti_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvComponenti.SelectionChanged
        CloseEdit()
        If dgvComponenti.SelectedRows.Count = 1 And lEditDistinta Then
            OpenEditRow()
        End If
    End Sub

#End Region

#Region " Gestione edit della riga "

    ''' <summary>
    ''' Hides and unbinds both editors. Enabled is cleared before Items.Clear, so the resulting
    ''' index change is ignored by cmbScalaUdm_SelectedIndexChanged; Tag -1 likewise stops
    ''' txtQta_TextChanged from writing into the grid.
    ''' </summary>
    Private Sub CloseEdit()
        cmbScalaUdm.Enabled = False
        cmbScalaUdm.Items.Clear()
        txtQta.Enabled = False
        cmbScalaUdm.Tag = -1
        cmbScalaUdm.Visible = False
        txtQta.Tag = -1
        txtQta.Visible = False
    End Sub

    ''' <summary>
    ''' Places the combo and the quantity box over the SIGLA and QTA cells of the first selected row
    ''' and loads them with that row's values.
    ''' </summary>
    Private Sub OpenEditRow()
        CloseEdit()
        If dgvComponenti.SelectedRows.Count > 0 And lEditDistinta Then
            Dim Row As DataGridViewRow = dgvComponenti.SelectedRows(0)
            Dim ArticoloComponente As clsArticolo = Nothing
            Dim Quantita As Decimal = 0
            Dim nIdUdm As Long = 0
            Dim nScalaUdm As Long = 0
            Dim CellToLoad As DataGridViewTextBoxCell
            Dim nRowIndex As Integer = Row.Index
            For Each CellToLoad In Row.Cells
                ' Cells are matched by DataPropertyName, which also reaches column 0 holding the
                ' article object.
                Select Case CellToLoad.OwningColumn.DataPropertyName
                    Case "ARTICOLO"
                        ArticoloComponente = CellToLoad.Value
                    Case "IDUDM"
                        nIdUdm = CellToLoad.Value
                    Case "SCALA_UDM"
                        nScalaUdm = CellToLoad.Value
                    Case "QTA"
                        Quantita = CellToLoad.Value
                End Select
            Next

            ' Requires the article and a nonzero unit id; otherwise the editors stay hidden.
            If Not ArticoloComponente Is Nothing AndAlso nIdUdm <> 0 Then
                ' GetLocationCell counts only displayed rows, so an off-screen row is scrolled in
                ' before the editors are placed. For a row below the view, the first displayed row
                ' becomes Index minus the rows shown plus one: row 25 with 10 rows shown makes row 16
                ' the first.
                If Not Row.Displayed Then
                    Try
                        If Row.Index < dgvComponenti.FirstDisplayedScrollingRowIndex Then
                            dgvComponenti.FirstDisplayedScrollingRowIndex = Row.Index
                        Else
                            dgvComponenti.FirstDisplayedScrollingRowIndex = Row.Index - dgvComponenti.DisplayedRowCount(False) + 1
                        End If
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                End If
                ' Fills the combo while it is still disabled from CloseEdit, so selecting the
                ' row's current scale does not write back to the row.
                cmbScalaUdm.Items.Clear()
                Dim oScalaUdm As clsScalaUDM
                For Each oScalaUdm In ArticoloComponente.Udm.ScaleUdm
                    cmbScalaUdm.Items.Add(oScalaUdm)
                    ' The scale whose key equals the row's SCALA_UDM becomes the selected one.
                    If oScalaUdm.ScalaUdm = nScalaUdm Then
                        cmbScalaUdm.SelectedItem = oScalaUdm
                    End If
                Next

                If ArticoloComponente.Decimali > 0 Then
                    ' Decimal places become zeros after the point: Decimali 3 gives
                    ' "###,###,##0.000", Decimali 0 takes the integer mask below.
                    txtQta.Mask = "###,###,##0." & "0".PadRight(ArticoloComponente.Decimali, "0")
                Else
                    txtQta.Mask = "###,###,##0"
                End If

                ' Set while txtQta is still disabled, so TextChanged skips the write-back.
                txtQta.Number = Quantita

                ' The cell position is in the grid container's coordinates, from GetLocationCell.
                cmbScalaUdm.Location = GetLocationCell(nRowIndex, "SIGLA")
                If cmbScalaUdm.Height < Row.Height Then
                    ' Centres the combo in the row: a row 24 high and a combo 20 high move it down
                    ' by 2.
                    cmbScalaUdm.Top += (Row.Height - cmbScalaUdm.Height) / 2
                End If

                txtQta.Location = GetLocationCell(nRowIndex, "QTA")
                If txtQta.Height < Row.Height Then
                    txtQta.Top += (Row.Height - txtQta.Height) / 2
                End If


                ' Tags bind both editors to this row index; enabling comes after, so from here on
                ' changes in the editors are written to this row.
                cmbScalaUdm.Tag = nRowIndex
                txtQta.Tag = nRowIndex
                cmbScalaUdm.Visible = True
                cmbScalaUdm.BringToFront()
                txtQta.Enabled = True
                cmbScalaUdm.Enabled = True
                txtQta.Visible = True
                txtQta.BringToFront()
                ' Focus moves to the quantity box so typing and the arrow keys go there.
                txtQta.Select()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Enter or Down moves editing to the next row, Up to the previous; at either end only the
    ''' selection is cleared, which hides the editors.
    ''' </summary>
    Private Sub txtQta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtQta.KeyDown
        ' Tag holds the bound row index, or -1 when unbound.
        Dim nRow As Integer = txtQta.Tag

        If e.KeyValue = Keys.Enter Or e.KeyValue = Keys.Down Then
            dgvComponenti.ClearSelection()
            If nRow < dgvComponenti.Rows.Count - 1 Then
                dgvComponenti.Rows(nRow + 1).Selected = True
                OpenEditRow()
            End If
        ElseIf e.KeyValue = Keys.Up Then
            dgvComponenti.ClearSelection()
            If nRow > 0 Then
                dgvComponenti.Rows(nRow - 1).Selected = True
                OpenEditRow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the typed number into the bound row's QTA cell; the checks skip updates while the box
    ''' is disabled or unbound.
    ''' </summary>
    Private Sub txtQta_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQta.TextChanged
        If txtQta.Enabled AndAlso txtQta.Tag >= 0 Then
            Try
                Dim CellToChange As DataGridViewTextBoxCell = GetCell(CInt(txtQta.Tag), "QTA")
                If Not CellToChange Is Nothing Then
                    CellToChange.Value = txtQta.Number
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' SIGLA receives the scale's Sigla and SCALA_UDM its ScalaUdm; IDUDM stays as loaded.
    ''' </summary>
    Private Sub cmbScalaUdm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbScalaUdm.SelectedIndexChanged
        ' Ignores changes while disabled or unbound, which covers the filling in OpenEditRow and
        ' the clearing in CloseEdit.
        If cmbScalaUdm.Enabled AndAlso Not (cmbScalaUdm.SelectedItem Is Nothing) AndAlso cmbScalaUdm.Tag >= 0 Then
            Try
                Dim CellToChangeSigla As DataGridViewTextBoxCell = GetCell(CInt(cmbScalaUdm.Tag), "SIGLA")
                Dim CellToChangeScalaUdm As DataGridViewTextBoxCell = GetCell(CInt(cmbScalaUdm.Tag), "SCALA_UDM")
                If Not CellToChangeSigla Is Nothing AndAlso Not CellToChangeScalaUdm Is Nothing Then
                    Dim oScalaUdm As clsScalaUDM = cmbScalaUdm.SelectedItem
                    CellToChangeSigla.Value = oScalaUdm.Sigla
                    CellToChangeScalaUdm.Value = oScalaUdm.ScalaUdm
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Index of the last column with this DataPropertyName, or 0 when none matches; callers treat 0
    ''' as not found.
    ''' </summary>
    Private Function GetColumnIndex(ByVal DataPropertyName As String) As Integer
        Dim nCol As Integer = 0
        Dim Column As DataGridViewColumn
        For Each Column In dgvComponenti.Columns
            If Column.DataPropertyName = DataPropertyName Then
                nCol = Column.Index
            End If
        Next
        Return nCol
    End Function

    ''' <summary>
    ''' Position of a named cell, or (0, 0) when the name is unknown.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal DataPropertyName As String) As Point
        Dim nCol As Integer = GetColumnIndex(DataPropertyName)
        Dim pt As New Point(0, 0)
        If nCol > 0 Then
            pt = GetLocationCell(nRow, nCol)
        End If
        Return pt
    End Function

    ''' <summary>
    ''' Adds the widths of displayed columns before nCol and the heights of displayed rows before
    ''' nRow to the header height, then offsets by the grid's Left and Top. Example: header 22, two
    ''' displayed rows of 24 above, no dividers and grid Top 10 give a top of 80.
    ''' </summary>
    Private Function GetLocationCell(ByVal nRow As Integer, ByVal nCol As Integer) As Point

        Dim nLeft As Single = dgvComponenti.Columns(nCol).DividerWidth
        ' Reads row 0, so the grid must have at least one row.
        Dim nTop As Single = dgvComponenti.ColumnHeadersHeight + dgvComponenti.Rows(0).DividerHeight
        Dim i As Integer

        For i = 0 To nCol
            If i < nCol AndAlso dgvComponenti.Columns(i).Displayed Then
                nLeft += (dgvComponenti.Columns(i).Width + dgvComponenti.Columns(i).DividerWidth)
            End If
        Next
        ' Shifts left by the hidden part of the first scrolled column; the divider width added at
        ' the start is taken back here.
        nLeft -= (dgvComponenti.FirstDisplayedScrollingColumnHiddenWidth + dgvComponenti.Columns(nCol).DividerWidth)

        For i = 0 To nRow
            If i < nRow AndAlso dgvComponenti.Rows(i).Displayed Then
                nTop += (dgvComponenti.Rows(i).Height + dgvComponenti.Rows(i).DividerHeight)
            End If
        Next
        ' The offset places the point in the grid's container, so the editors must sit in that
        ' same container to land on the cell.
        nLeft += dgvComponenti.Left
        nTop += dgvComponenti.Top

        Return New Point(CInt(nLeft), CInt(nTop))
    End Function

    ''' <summary>
    ''' Cell by column name, Nothing when the name is unknown.
    ''' </summary>
    Private Function GetCell(ByVal nRow As Integer, ByVal DataPropertyName As String) As DataGridViewTextBoxCell
        Dim Cell As DataGridViewTextBoxCell = Nothing
        Dim nCol As Integer = GetColumnIndex(DataPropertyName)
        If nCol > 0 Then
            Cell = GetCell(nRow, nCol)
        End If
        Return Cell
    End Function

    ''' <summary>
    ''' Nothing for any out-of-range row or column, since the exception is swallowed.
    ''' </summary>
    Private Function GetCell(ByVal nRow As Integer, ByVal nCol As Integer) As DataGridViewTextBoxCell
        Dim Cell As DataGridViewTextBoxCell = Nothing
        Try
            Cell = dgvComponenti.Rows(nRow).Cells(nCol)
        Catch ex As Exception
        End Try
        Return Cell
    End Function

#End Region

#Region "  ExistComponente "

    ''' <summary>
    ''' True if any row has the same IDARTICOLO; the serial is not compared, so the same article
    ''' with another serial counts as present.
    ''' </summary>
    Private Function ExistComponente(ByVal oArticoloComponente As clsArticolo) As Boolean
        Dim lExist As Boolean = False
        Dim CellToFind As DataGridViewTextBoxCell = Nothing
        ' Stops at the first match; an empty grid returns False.
        For Each RowToFind As DataGridViewRow In dgvComponenti.Rows
            CellToFind = GetCell(RowToFind.Index, "IDARTICOLO")
            If Not CellToFind Is Nothing Then
                lExist = (CellToFind.Value = oArticoloComponente.IdArticolo)
                If lExist Then
                    Exit For
                End If
            End If
        Next
        Return lExist
    End Function


#End Region

#Region " Routine layout "
    ''' <summary>
    ''' Editor positions depend on the grid layout, so they are hidden when the article panel
    ''' resizes.
    ''' </summary>
    Private Sub pnlListaArticoli_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlListaArticoli.SizeChanged
        CloseEdit()
    End Sub
#End Region


End Class
