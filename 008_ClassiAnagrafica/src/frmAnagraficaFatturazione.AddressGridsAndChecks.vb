' Adds type-ahead lookup grids under or beside the località, CAP, nazione and provincia text
' boxes, and checks the registry data against an external provider and QR-code capture modules.
' Each grid is refilled from clsSingletonLocalita on focus and on every keystroke, using the typed
' text as a prefix filter. The data only exists once chkHelpLocalita has triggered
' InitializeLocalita, so every grid routine first tests IsInitialized. The shared lAssign flag is
' raised while a grid row is copied into its text box, so the TextChanged it fires does not
' requery the grid. CheckAnagrafica compares the form fields with the provider's answer and can
' load another record or overwrite the fields; the QR capture fills the fields, looks for an
' existing record by several key combinations, then runs CheckAnagrafica.
Imports System.Text
Imports Priradex.Data
Imports System.Data.OleDb
Imports ClassiInterfaccia
Imports System.Data.Odbc
Imports System.Runtime.InteropServices
Imports System.Resources
Imports ClassiInterfaccia.frmBoxMenu

Partial Public Class frmAnagraficaFatturazione
    Inherits ClassiInterfaccia.frmBase

#Region " Gestione Griglie Localita "
    ''' <summary>
    ''' Rebuilds the località dropdown. When Visible is True it is placed just under txtLocalita at
    ''' its maximum size and brought to the front; the data and columns are refreshed either way. It
    ''' does nothing while lAssign is set or before the lookup data is loaded. An empty box asks for
    ''' every row. Text is turned into a DESCR prefix pattern with quotes doubled, so "D'Arco"
    ''' becomes DESCR LIKE 'D''Arco*', passed with DESCR as the last argument.
    ''' </summary>
    Private Sub ImpostaGrigliaLocalita(ByVal Visible As Boolean)
        If Not lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Visible Then
                Me.dgvLocalita.Size = Me.dgvLocalita.MaximumSize
                Me.dgvLocalita.Location = New System.Drawing.Point(Me.txtLocalita.Left, Me.txtLocalita.Bottom)
                Me.dgvLocalita.Size = Me.dgvLocalita.MaximumSize
                Me.dgvLocalita.Visible = True
                Me.dgvLocalita.BringToFront()
            End If
            If Me.txtLocalita.Text = "" Then
                Me.dgvLocalita.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "", "")
            Else
                Me.dgvLocalita.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "LOCALITA", "DESCR LIKE '" & Me.txtLocalita.Text.Replace("'", "''") & "*'", "DESCR")
            End If
            ' Clearing and re-adding the columns after each DataSource change leaves exactly these
            ' six bound columns, in this order, whatever the new source holds.
            Me.dgvLocalita.Columns.Clear()
            ' The key columns are hidden and kept at minimum width: they ride along in each row so
            ' code can read them, but only the description and CAP are shown.
            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDLOCALITA"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            Me.dgvLocalita.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDPROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            Me.dgvLocalita.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "DESCR"
            oColumn.HeaderText = "Località"
            oColumn.Visible = True
            ' The description takes whatever width is left after the fixed 78-pixel CAP column.
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Me.dgvLocalita.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "CAP"
            oColumn.HeaderText = "Cap"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = 78
            Me.dgvLocalita.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "PROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            Me.dgvLocalita.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "NAZIONE"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            Me.dgvLocalita.Columns.Add(oColumn)
        End If
    End Sub

#Region " Gestione CAP "
    ''' <summary>
    ''' Closes any lookup grid that is already open, so only the CAP grid can show. The checkbox
    ''' decides whether that grid becomes visible; it is still rebound even when hidden.
    ''' </summary>
    Private Sub txtCap_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCap.GotFocus
        Me.NascondiGriglieLocalita()
        Me.ImpostaGrigliaCap(Me.chkHelpLocalita.Checked)
    End Sub
    Private Sub txtCap_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCap.LostFocus
        ' Clicking a grid row takes focus away from the text box first. The grid is therefore kept
        ' open while the mouse is over its client area; hiding it here would swallow the click
        ' before CellContentClick runs.
        If Not (Me.dgvCAP.Visible AndAlso Me.dgvCAP.RectangleToScreen(Me.dgvCAP.ClientRectangle).Contains(Control.MousePosition)) Then Me.NascondiGriglieLocalita()
    End Sub

    ''' <summary>
    ''' Each edit refilters the CAP list by the new prefix.
    ''' </summary>
    Private Sub txtCap_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCap.TextChanged
        Me.ImpostaGrigliaCap(Me.chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvCAP_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCAP.CellContentClick
        Me.AssegnaDaCap()
    End Sub

    ''' <summary>
    ''' Copies cell 0 (CAP) of the first selected row into txtCap. lAssign is raised around the
    ''' write so the resulting TextChanged does not rebuild the grid. Finally clears the flag even
    ''' when the cell value is Nothing and ToString throws; in that case the exception is discarded
    ''' and the text stays as it was. It then hides the grids and moves focus forward in tab order,
    ''' wrapping at the end.
    ''' </summary>
    Private Sub AssegnaDaCap()
        If Not Me.lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Me.dgvCAP.SelectedRows.Count > 0 Then
                Try
                    Me.lAssign = True
                    Dim oRow As DataGridViewRow = Me.dgvCAP.SelectedRows.Item(0)
                    Me.txtCap.Text = oRow.Cells(0).Value.ToString
                Catch ex As Exception
                Finally
                    Me.lAssign = False
                End Try
            End If
            Me.NascondiGriglieLocalita()
            Me.SelectNextControl(Me.txtCap, True, False, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the località grid, but it borrows dgvLocalita.MaximumSize so both dropdowns
    ''' share a size. It shows a single CAP column that fills the width, and the filter works on CAP
    ''' itself: typing "001" gives CAP LIKE '001*'.
    ''' </summary>
    Private Sub ImpostaGrigliaCap(ByVal Visible As Boolean)
        If Not lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Visible Then
                Me.dgvCAP.Size = Me.dgvLocalita.MaximumSize
                Me.dgvCAP.Location = New System.Drawing.Point(Me.txtCap.Left, Me.txtCap.Bottom)
                Me.dgvCAP.Visible = True
                Me.dgvCAP.BringToFront()
            End If
            If Me.txtCap.Text = "" Then
                Me.dgvCAP.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "", "")
            Else
                Me.dgvCAP.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "CAP", "CAP LIKE '" & Me.txtCap.Text.Replace("'", "''") & "*'", "CAP")
            End If
            Me.dgvCAP.Columns.Clear()
            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "CAP"
            oColumn.HeaderText = ""
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Me.dgvCAP.Columns.Add(oColumn)

        End If
    End Sub
#End Region
#Region " Gestione nazione "
    ''' <summary>
    ''' Closes other grids and then opens or rebinds the nazione list, depending on the checkbox.
    ''' </summary>
    Private Sub txtNazione_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.GotFocus
        Me.NascondiGriglieLocalita()
        Me.ImpostaGrigliaNazione(Me.chkHelpLocalita.Checked)
    End Sub
    Private Sub txtNazione_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.LostFocus
        ' Keeps the nazione grid open while the pointer is over it, so a click on a row can still
        ' be handled after the text box loses focus.
        If Not (Me.dgvNazione.Visible AndAlso Me.dgvNazione.RectangleToScreen(Me.dgvNazione.ClientRectangle).Contains(Control.MousePosition)) Then Me.NascondiGriglieLocalita()
    End Sub

    Private Sub txtNazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNazione.TextChanged
        Me.ImpostaGrigliaNazione(Me.chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvNazione_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvNazione.CellContentClick
        Me.AssegnaDaNazione()
    End Sub

    ''' <summary>
    ''' Cell 0 of this grid is the hidden IDNAZ column, so txtNazione receives the nation code
    ''' rather than the description. CheckAnagrafica later compares that box with the provider's
    ''' IdNazione. The lAssign, error-swallowing and focus-moving steps are the same as in
    ''' AssegnaDaCap.
    ''' </summary>
    Private Sub AssegnaDaNazione()
        If Not Me.lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Me.dgvNazione.SelectedRows.Count > 0 Then
                Try
                    Me.lAssign = True
                    Dim oRow As DataGridViewRow = Me.dgvNazione.SelectedRows.Item(0)
                    Me.txtNazione.Text = oRow.Cells(0).Value.ToString
                Catch ex As Exception
                Finally
                    Me.lAssign = False
                End Try
            End If
            Me.NascondiGriglieLocalita()
            Me.SelectNextControl(Me.txtNazione, True, False, True, True)
        End If
    End Sub
    ''' <summary>
    ''' The nazione grid opens to the right of txtNazione, aligned with its top, instead of below
    ''' it. The typed text filters on DESCR by prefix. The hidden IDNAZ column must stay first,
    ''' because AssegnaDaNazione reads cell 0.
    ''' </summary>
    Private Sub ImpostaGrigliaNazione(ByVal Visible As Boolean)
        If Not lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Visible Then
                Me.dgvNazione.Size = Me.dgvLocalita.MaximumSize
                Me.dgvNazione.Location = New System.Drawing.Point(Me.txtNazione.Right, Me.txtNazione.Top)
                Me.dgvNazione.Visible = True
                Me.dgvNazione.BringToFront()
            End If
            If Me.txtNazione.Text = "" Then
                Me.dgvNazione.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "", "")
            Else
                Me.dgvNazione.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "NAZIONE", "DESCR LIKE '" & Me.txtNazione.Text.Replace("'", "''") & "*'", "DESCR")
            End If
            Me.dgvNazione.Columns.Clear()
            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDNAZ"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            Me.dgvNazione.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "DESCR"
            oColumn.HeaderText = "Nazione"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Me.dgvNazione.Columns.Add(oColumn)
        End If
    End Sub
#End Region

#Region " Gestione pronvicia "
    ''' <summary>
    ''' Closes other grids and then shows or rebinds the provincia list.
    ''' </summary>
    Private Sub txtProvincia_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.GotFocus
        Me.NascondiGriglieLocalita()
        Me.ImpostaGrigliaProvincia(Me.chkHelpLocalita.Checked)
    End Sub
    Private Sub txtProvincia_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.LostFocus
        ' Keeps the provincia grid open while the mouse is over it, so the row click still
        ' arrives.
        If Not (Me.dgvPROVINCIA.Visible AndAlso Me.dgvPROVINCIA.RectangleToScreen(Me.dgvPROVINCIA.ClientRectangle).Contains(Control.MousePosition)) Then Me.NascondiGriglieLocalita()
    End Sub

    Private Sub txtProvincia_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProvincia.TextChanged
        Me.ImpostaGrigliaProvincia(Me.chkHelpLocalita.Checked)
    End Sub

    Private Sub dgvProvincia_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPROVINCIA.CellContentClick
        Me.AssegnaDaProvincia()
    End Sub

    ''' <summary>
    ''' Takes cell 1, the SIGLA column, because cell 0 holds the hidden IDPROVINCIA. Unlike the CAP
    ''' and nazione versions, it hides the grids without moving focus to the next control.
    ''' </summary>
    Private Sub AssegnaDaProvincia()
        If Not Me.lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Me.dgvPROVINCIA.SelectedRows.Count > 0 Then
                Try
                    Me.lAssign = True
                    Dim oRow As DataGridViewRow = Me.dgvPROVINCIA.SelectedRows.Item(0)
                    Me.txtProvincia.Text = oRow.Cells(1).Value.ToString
                Catch ex As Exception
                Finally
                    Me.lAssign = False
                End Try
            End If
            Me.NascondiGriglieLocalita()
        End If
    End Sub
    ''' <summary>
    ''' The provincia grid uses its own MaximumSize and sits to the right of the text box. The
    ''' filter is a prefix on SIGLA, so "R" gives SIGLA LIKE 'R*'. The visible columns size to their
    ''' content, and the IDNAZ code is shown under the "Nazione" header.
    ''' </summary>
    Private Sub ImpostaGrigliaProvincia(ByVal Visible As Boolean)
        If Not Me.lAssign AndAlso clsSingletonLocalita.IsInitialized Then
            If Visible Then
                Me.dgvPROVINCIA.Size = Me.dgvPROVINCIA.MaximumSize
                Me.dgvPROVINCIA.Location = New System.Drawing.Point(Me.txtProvincia.Right, Me.txtProvincia.Top)
                Me.dgvPROVINCIA.Visible = True
                Me.dgvPROVINCIA.BringToFront()
            End If
            If Me.txtProvincia.Text = "" Then
                Me.dgvPROVINCIA.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "", "")
            Else
                Me.dgvPROVINCIA.DataSource = clsSingletonLocalita.GetLocalita(oConnection, "PROVINCIA", "SIGLA LIKE '" & Me.txtProvincia.Text.Replace("'", "''") & "*'", "SIGLA")
            End If
            Me.dgvPROVINCIA.Columns.Clear()
            Dim oColumn As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDPROVINCIA"
            oColumn.HeaderText = ""
            oColumn.Visible = False
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            oColumn.Width = oColumn.MinimumWidth
            Me.dgvPROVINCIA.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "SIGLA"
            oColumn.HeaderText = "Prov."
            oColumn.Visible = True
            ' The column order here fixes the cell indexes used by AssegnaDaProvincia: index 0 is
            ' IDPROVINCIA and index 1 is SIGLA.
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Me.dgvPROVINCIA.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "DESCR"
            oColumn.HeaderText = "Provincia"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Me.dgvPROVINCIA.Columns.Add(oColumn)
            oColumn = New DataGridViewTextBoxColumn
            oColumn.DataPropertyName = "IDNAZ"
            oColumn.HeaderText = "Nazione"
            oColumn.Visible = True
            oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Me.dgvPROVINCIA.Columns.Add(oColumn)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Starts loading the lookup data the first time the box is checked while the singleton is not
    ''' yet initialized. Unchecking never unloads it.
    ''' </summary>
    Private Sub chkHelpLocalita_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHelpLocalita.CheckedChanged
        If Me.chkHelpLocalita.Checked AndAlso Not clsSingletonLocalita.IsInitialized Then
            Me.InitializeLocalita()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the CheckedChanged test on Click. InitializeLocalita is called only while
    ''' IsInitialized is still False.
    ''' </summary>
    Private Sub chkHelpLocalita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHelpLocalita.Click
        If Me.chkHelpLocalita.Checked AndAlso Not clsSingletonLocalita.IsInitialized Then
            Me.InitializeLocalita()
        End If
    End Sub

    ''' <summary>
    ''' Creating clsLocalitaSearch with the connection is what begins the load here; nothing else is
    ''' called on it. If it is not already Done, a progress window with an hourglass is shown and
    ''' DoEvents lets it paint once. The loop then polls Done until it turns True, after which the
    ''' window is closed and disposed. When Done is True straight after construction, no window
    ''' appears.
    ''' </summary>
    Private Sub InitializeLocalita()
        Dim oLocalita As clsLocalitaSearch = New clsLocalitaSearch(Me.oConnection)
        If Not oLocalita Is Nothing AndAlso Not oLocalita.Done Then
            Dim oProgress As New ClassiInterfaccia.frmProgressBar
            oProgress.InfoText = "Caricamento località..."
            oProgress.ApplyHourglassImage()
            oProgress.Show()
            Application.DoEvents()
            Do
            Loop Until oLocalita.Done
            oProgress.Close()
            oProgress.Dispose()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The partita IVA and codice fiscale buttons both run the same full check.
    ''' </summary>
    Private Sub btnCheckPartitaIva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckPartitaIva.Click
        Me.CheckAnagrafica()
    End Sub

    Private Sub btnCheckCF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckCF.Click
        Me.CheckAnagrafica()
    End Sub
    ''' <summary>
    ''' Sends the current form fields to the configured checker provider and acts on its answer. The
    ''' previous result is cleared first, so after a skipped or failed check oCheckAnagraficaResult
    ''' is Nothing. It runs only when checking is allowed, a provider exists and it is not disabled.
    ''' Four outcomes follow: result with error shows the error; result without error may offer to
    ''' load another record and then to update the fields; no result but an error shows the error;
    ''' no result and no error does nothing.
    ''' </summary>
    Private Sub CheckAnagrafica()
        oCheckAnagraficaResult = Nothing
        If CanCheckAnagraficaProvider AndAlso Not oCheckerAnagraficaProvider Is Nothing AndAlso Not AnagraficaProviderDisabled Then
            Try
                ' The request carries the edited record's id plus every address and identity
                ' field, with two trailing empty strings.
                Dim oInfo As clsCheckAnagrafica = New clsCheckAnagrafica(Me.IdAnagrafica, Me.txtNazione.Text, Me.txtNome.Text, Me.txtCognome.Text, Me.txtCFazienda.Text, Me.txtRagSoc.Text, Me.txtPIazienda.Text, Me.txtIndirizzo.Text, Me.txtCivico.Text, Me.txtLocalita.Text, Me.txtCap.Text, Me.txtProvincia.Text, "", "")
                Dim oError As Exception = Nothing
                ' oError is read after the call as the provider's error report; a non-Nothing
                ' value takes priority over the returned data.
                oCheckAnagraficaResult = oCheckerAnagraficaProvider.Check(oConnection, oInfo, oError)
                If Not oCheckAnagraficaResult Is Nothing Then
                    If Not oError Is Nothing Then
                        BoxMsgBox.MessageExclamation(oError.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    Else
                        Dim bMatch As Boolean = True
                        ' A positive id in the result means the provider matched a stored record.
                        ' Examples: editing id 12 and getting 15 asks whether to load 15; getting
                        ' 12 asks nothing; a new record (id 0) getting 15 also asks.
                        If oCheckAnagraficaResult.IdAnagrafica > 0 Then
                            If Me.IdAnagrafica = 0 OrElse Me.IdAnagrafica <> oCheckAnagraficaResult.IdAnagrafica Then
                                ' Answering No clears bMatch, which also skips the update prompt
                                ' below. Answering Yes switches the form to the other record
                                ' before the fields are compared.
                                bMatch = BoxMsgBox.MessageInfo("Trovata un'altra anagrafica registrata, caricarla ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                If bMatch Then
                                    Me.nIdAnagrafica = oCheckAnagraficaResult.IdAnagrafica
                                    Me.ApriEditorModifica(Nothing)
                                End If
                            Else
                                bMatch = True
                            End If
                        Else
                            bMatch = True
                        End If
                        ' A single differing field is enough to offer the update. For example,
                        ' only the CAP differing, "00100" against "00118", still shows the full
                        ' summary.
                        If bMatch AndAlso (Me.txtRagSoc.Text <> oCheckAnagraficaResult.RagioneSociale OrElse
                           Me.txtPIazienda.Text <> oCheckAnagraficaResult.PartitaIva OrElse
                           Me.txtCFazienda.Text <> oCheckAnagraficaResult.CodiceFiscale OrElse
                           Me.txtCognome.Text <> oCheckAnagraficaResult.Cognome OrElse
                           Me.txtNome.Text <> oCheckAnagraficaResult.Nome OrElse
                           Me.txtIndirizzo.Text <> oCheckAnagraficaResult.Indirizzo OrElse
                           Me.txtLocalita.Text <> oCheckAnagraficaResult.Localita OrElse
                           Me.txtCap.Text <> oCheckAnagraficaResult.Cap OrElse
                           Me.txtNazione.Text <> oCheckAnagraficaResult.IdNazione OrElse
                           Me.txtProvincia.Text <> oCheckAnagraficaResult.Provincia OrElse
                           Me.txtCivico.Text <> oInfo.Civico OrElse
                           Me.txtCFazienda.Text <> oCheckAnagraficaResult.CodiceFiscale) Then
                            If BoxMsgBox.MessageQuestion("Trovati i seguenti dati:" & vbCrLf &
                                                        "Ragione sociale: " & oCheckAnagraficaResult.RagioneSociale & vbCrLf &
                                                        "Partita Iva: " & oCheckAnagraficaResult.PartitaIva & vbCrLf &
                                                        "Codice Fiscale: " & oCheckAnagraficaResult.CodiceFiscale & vbCrLf &
                                                        "Cognome :" & oCheckAnagraficaResult.Cognome & vbCrLf &
                                                        "Nome :" & oCheckAnagraficaResult.Nome & vbCrLf &
                                                        "Cod.Fisc. :" & oCheckAnagraficaResult.CodiceFiscale & vbCrLf &
                                                        "Indirizzo: " & oCheckAnagraficaResult.Indirizzo & vbCrLf &
                                                        "Civico: " & oCheckAnagraficaResult.Civico & vbCrLf &
                                                        "Localita: " & oCheckAnagraficaResult.Localita & vbCrLf &
                                                        "Provincia: " & oCheckAnagraficaResult.Provincia & vbCrLf &
                                                        "Cap: " & oCheckAnagraficaResult.Cap & vbCrLf &
                                                        "Nazione: " & oCheckAnagraficaResult.IdNazione & vbCrLf &
                                                        "Aggiornare l'anagrafica ?", MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                ' On Yes every field is overwritten with the provider's values,
                                ' except txtCivico, which gets back the civico sent in the
                                ' request.
                                Me.txtRagSoc.Text = oCheckAnagraficaResult.RagioneSociale
                                Me.txtPIazienda.Text = oCheckAnagraficaResult.PartitaIva
                                Me.txtCFazienda.Text = oCheckAnagraficaResult.CodiceFiscale
                                Me.txtCognome.Text = oCheckAnagraficaResult.Cognome
                                Me.txtNome.Text = oCheckAnagraficaResult.Nome
                                Me.txtIndirizzo.Text = oCheckAnagraficaResult.Indirizzo
                                Me.txtLocalita.Text = oCheckAnagraficaResult.Localita
                                Me.txtCap.Text = oCheckAnagraficaResult.Cap
                                Me.txtNazione.Text = oCheckAnagraficaResult.IdNazione
                                Me.txtProvincia.Text = oCheckAnagraficaResult.Provincia
                                Me.txtCivico.Text = oInfo.Civico
                                ' Saves straight away only when the form has a record id, whether
                                ' it was being edited or just loaded above. A new record just gets
                                ' the fields filled in.
                                If Me.nIdAnagrafica > 0 Then
                                    Me.SaveAzienda(False)
                                End If
                            End If
                        End If
                    End If
                ElseIf Not oError Is Nothing Then
                    BoxMsgBox.MessageExclamation(oError.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End If
            Catch ex As Exception
                ' Any exception in the check is dropped, and the user sees nothing.
                ex.ToString()
                'nessun messaggio di errore!
            End Try
        End If
    End Sub

#Region " Code inverted for compiler error C5001 "

    ''' <summary>
    ''' Lists the QR-code capture modules and picks one: directly when there is only one, otherwise
    ''' from a menu with 32x32 PNG icons and a final "Abbandona" entry. The chosen module is fetched
    ''' again by its code, then initialised, asked to capture and closed; Close sits in Finally so
    ''' it runs even if the capture throws. The captured data fills the fields. Four key
    ''' combinations are then tried to find an existing record, which the user may open, and
    ''' CheckAnagrafica runs last. With no modules the button does nothing.
    ''' </summary>
    Private Sub btnCaptureQRCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaptureQRCode.Click
        Try
            Dim oModulesQRCode As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("")

            If oModulesQRCode.Count > 0 Then
                Dim oCaptureQrCodeAnagrafica As ICaptureQrCodeAnagrafica = Nothing
                Dim sCodice As String = ""
                Dim oOptions As Collection = New Collection
                For Each oEntry As DictionaryEntry In oModulesQRCode
                    Dim oMe As ICaptureQrCodeAnagrafica = CType(oEntry.Value, ICaptureQrCodeAnagrafica)
                    ' With a single module its code is taken directly and no options are
                    ' collected, so the menu below is skipped.
                    If oModulesQRCode.Count = 1 Then
                        sCodice = oMe.Codice
                    Else
                        Dim oStreamIcon As Image = Nothing
                        If Not oMe.Image Is Nothing Then oStreamIcon = clsFunzioniCheckAnagraficaCollector.GetStreamImageResize(oMe.Image, New Size(32, 32), Imaging.ImageFormat.Png)
                        oOptions.Add(New BoxMsgBoxOptionMenu(oMe.Descrizione, oMe.Codice, oStreamIcon))
                    End If
                Next
                ' The menu appears only when no code was picked yet. Its result is the Codice of
                ' the chosen option.
                If String.IsNullOrEmpty(sCodice) AndAlso oOptions.Count > 0 Then
                    oOptions.Add(New BoxMsgBoxOptionMenu("Abbandona", "#_ABORT_#"))
                    Dim oMenu As New frmBoxMenu
                    sCodice = BoxMsgBox.MessageMenuFreeResult("Selezionare il metodo di cattura", "", oOptions, True, New Font("Tahoma", 12, FontStyle.Bold))
                End If
                If Not String.IsNullOrEmpty(sCodice) Then
                    ' The list is fetched again using the chosen code and then indexed by it. If
                    ' that key is missing, the SortedList indexer returns Nothing and every
                    ' capture step below is skipped.
                    oModulesQRCode = clsFunzioniCheckAnagraficaCollector.GetModulesQRCode(sCodice)
                    oCaptureQrCodeAnagrafica = CType(oModulesQRCode(sCodice), ICaptureQrCodeAnagrafica)
                End If
                If Not oCaptureQrCodeAnagrafica Is Nothing Then
                    oCaptureQrCodeAnagrafica.Init(Me.oConnection)
                    Dim oOutput As clsQrCodeAnagrafica = Nothing
                    Try
                        oOutput = oCaptureQrCodeAnagrafica.CaptureQrCodeAnagrafica
                    Finally
                        oCaptureQrCodeAnagrafica.Close(Me.oConnection)
                    End Try
                    If Not oOutput Is Nothing Then
                        Me.txtRagSoc.Text = oOutput.anag.denom
                        Me.txtPIazienda.Text = oOutput.anag.piva
                        Me.txtCFazienda.Text = oOutput.anag.cf
                        ' Numbers found in the fiscal address are moved into the civico box. "Via
                        ' Roma 12" with ["12"] gives indirizzo "Via Roma" and civico "12". Replace
                        ' removes every occurrence of each number, and several numbers are joined
                        ' with spaces: "Via 10 Maggio 5" with ["10","5"] gives "Via Maggio" and
                        ' "10 5".
                        Dim oCivici As List(Of String) = Me.ExtractNumericValues(oOutput.anag.domFisc.ind)
                        If oCivici.Count > 0 Then
                            Dim sCivico As String = ""
                            Dim sIndirizzo As String = oOutput.anag.domFisc.ind
                            For Each sV As String In oCivici
                                sIndirizzo = sIndirizzo.Replace(sV, "")
                                sCivico &= IIf(String.IsNullOrEmpty(sCivico), "", " ") & sV
                            Next sV
                            ' Removing the numbers can leave doubled or edge spaces, so they are
                            ' collapsed and trimmed before display.
                            sIndirizzo = sIndirizzo.Replace("  ", " ").Trim
                            sCivico = sCivico.Trim
                            Me.txtIndirizzo.Text = sIndirizzo
                            Me.txtCivico.Text = sCivico
                        Else
                            Me.txtIndirizzo.Text = oOutput.anag.domFisc.ind
                        End If
                        Me.txtLocalita.Text = oOutput.anag.domFisc.com
                        Me.txtCap.Text = oOutput.anag.domFisc.cap
                        Me.txtNazione.Text = oOutput.anag.domFisc.naz
                        Me.txtProvincia.Text = oOutput.anag.domFisc.prov
                        ' A request built from the captured values, without nome and cognome,
                        ' which is passed to the editor if the user chooses to open a matching
                        ' record.
                        Dim oCheck As clsCheckAnagrafica = New clsCheckAnagrafica(Me.IdAnagrafica, Me.txtNazione.Text, "", "", Me.txtCFazienda.Text, Me.txtRagSoc.Text, Me.txtPIazienda.Text, Me.txtIndirizzo.Text, Me.txtCivico.Text, Me.txtLocalita.Text, Me.txtCap.Text, Me.txtProvincia.Text, "", "")
                        Dim sMsgRsoc As String = ""
                        Dim sMsgPiva As String = ""
                        Dim sMsgCodFisc As String = ""
                        ' Lookup attempts run from most to least specific: partita IVA with
                        ' ragione sociale, partita IVA alone, ragione sociale alone, then codice
                        ' fiscale alone. The first attempt that returns a row wins. Values are
                        ' trimmed and upper-cased to match UPPER(TRIM(column)) in SQL, so
                        ' differences in case or surrounding spaces do not stop a match.
                        Dim oKeysAttempt As List(Of Dictionary(Of String, String)) = New List(Of Dictionary(Of String, String))
                        Dim oKeys As Dictionary(Of String, String) = New Dictionary(Of String, String)
                        oKeys.Add(":pPARTITA_IVA", Me.txtPIazienda.Text.Trim.ToUpper)
                        oKeys.Add(":pRAG_SOC", Me.txtRagSoc.Text.Trim.ToUpper)
                        oKeysAttempt.Add(oKeys)
                        oKeys = New Dictionary(Of String, String)
                        oKeys.Add(":pPARTITA_IVA", Me.txtPIazienda.Text.Trim.ToUpper)
                        oKeysAttempt.Add(oKeys)
                        oKeys = New Dictionary(Of String, String)
                        oKeys.Add(":pRAG_SOC", Me.txtRagSoc.Text.Trim.ToUpper)
                        oKeysAttempt.Add(oKeys)
                        oKeys = New Dictionary(Of String, String)
                        oKeys.Add(":pCOD_FISC", Me.txtCFazienda.Text.Trim.ToUpper)
                        oKeysAttempt.Add(oKeys)
                        Dim nIdAnagrafica As Long = 0
                        For Each oKeys In oKeysAttempt
                            Dim oParams As clsParameters = New clsParameters
                            Dim sSql As StringBuilder = New StringBuilder
                            For Each oKey As KeyValuePair(Of String, String) In oKeys
                                oParams.Add(oKey.Key, oKey.Value)
                                ' The column name comes from the parameter key without ":p". The
                                ' first pair starts the SELECT and each further pair adds an AND,
                                ' so the first attempt becomes WHERE UPPER(TRIM(PARTITA_IVA)) =
                                ' :pPARTITA_IVA AND UPPER(TRIM(RAG_SOC)) = :pRAG_SOC.
                                If String.IsNullOrEmpty(sSql.ToString) Then
                                    sSql.Append("SELECT IDANAGRAFICA, RAG_SOC, PARTITA_IVA, COD_FISC FROM ANAGRAFICA WHERE ")
                                    sSql.Append("UPPER(TRIM(" & oKey.Key.Replace(":p", "") & ")) = " & oKey.Key)
                                Else
                                    sSql.Append(" AND UPPER(TRIM(" & oKey.Key.Replace(":p", "") & ")) = " & oKey.Key)
                                End If
                            Next
                            ' The values travel in clsParameters under the same names used in the
                            ' SQL, instead of being pasted into the text.
                            Dim ors As IRecordSet = oConnection.ExecuteQuery(sSql.ToString, oParams)
                            ' Only the first row of the matching attempt is used. Null columns
                            ' show as empty text in the prompt.
                            If Not ors.EOF AndAlso Not ors.Fields("IDANAGRAFICA").IsNull Then
                                nIdAnagrafica = CLng(ors.Fields("IDANAGRAFICA").Value)
                                sMsgRsoc = IIf(Not ors.Fields("RAG_SOC").IsNull, ors.Fields("RAG_SOC").Value.ToString, "")
                                sMsgPiva = IIf(Not ors.Fields("PARTITA_IVA").IsNull, ors.Fields("PARTITA_IVA").Value.ToString, "")
                                sMsgCodFisc = IIf(Not ors.Fields("COD_FISC").IsNull, ors.Fields("COD_FISC").Value.ToString, "")
                                Exit For
                            End If
                            ors.Close()
                        Next
                        ' A match offers to switch the form to that record and open its editor
                        ' with the captured data. Errors raised while opening are discarded.
                        If nIdAnagrafica > 0 Then
                            If BoxMsgBox.MessageQuestion(String.Format("Ragione sociale {0}" & vbCrLf & " P.IVA {1}" & vbCrLf & " COD.FISC. {2}" & vbCrLf & "trovati, modificare l'anagrafica ?", sMsgRsoc, sMsgPiva, sMsgCodFisc), MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                Try
                                    Me.nIdAnagrafica = nIdAnagrafica
                                    Me.ApriEditorModifica(oCheck)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        ' The provider check runs after every capture that returned data, whether
                        ' or not an existing record was opened.
                        Me.CheckAnagrafica()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure in capture or lookup ends the operation with a message.
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

#End Region

End Class
