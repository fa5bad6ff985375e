' Lets the user search a list of anagrafica records, pick one and open it in an editor, or start a
' new one, then hands the chosen id back through IdAnagrafica. The constructor starts a background
' load of the shared list and runs InitFormAnagrafica. ApriRicerca shows the search panel and can
' refill the list. Choosing an entry goes through AssignIdAnagrafica into ApriEditorModifica,
' which reads the record and calls EditAzienda or EditPrivato. The fields nIdAnagrafica (result),
' nIdAnagraficaSave (record being edited, 0 for new) and lAssign (programmatic fill in progress)
' are shared across these steps, and EndOperazioni runs before every close with a DialogResult.
Imports Priradex.Data
Imports ClassiInterfaccia.Strings
Imports ClassiAnagrafica.clsAnagraficaDBTable
Imports ClassiInterfaccia
Imports Microsoft.VisualBasic.Strings
Imports System.Text.RegularExpressions.MatchCollection
Imports System.Data.SqlClient
Imports ClassiInterfaccia.clsCheckBox
Imports ClassiArticolo.ClassiArticoli
Imports libPrintDocuments.libPrintDocuments

Partial Public Class frmAnagraficaFatturazione
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Result read by callers through IdAnagrafica; it is set from the selected list item and reset
    ''' to 0 on cancel or when nothing is selected.
    ''' </summary>
    Private nIdAnagrafica As Long = 0
    ''' <summary>
    ''' Record id kept out of the search list by FillListaAnagrafica.
    ''' </summary>
    Private nIdAnagraficaDefault As Long = 0
    Private lFirstActivation As Boolean = False
    ''' <summary>
    ''' Id of the record loaded into the editor, with 0 meaning a new entry; ApriEditor, ApriRicerca
    ''' and EditAzienda all reset it before use.
    ''' </summary>
    Private nIdAnagraficaSave As Long = 0
    ''' <summary>
    ''' Raised while EditAzienda writes database values into the text boxes and lowered afterwards,
    ''' including when that load fails.
    ''' </summary>
    Private lAssign As Boolean = False
    ''' <summary>
    ''' When False, choosing a record closes the form with OK instead of opening the editor.
    ''' </summary>
    Private lCanEditAzienda As Boolean = True
    ''' <summary>
    ''' When False, the OK button closes the form with OK right after assigning the selected id.
    ''' </summary>
    Private lShowEditAfterSelect As Boolean = True
    ''' <summary>
    ''' Combined with the presence of a check provider to show the two check buttons;
    ''' InitFormAnagrafica reads it while the constructor runs.
    ''' </summary>
    Public CanCheckAnagraficaProvider As Boolean = True

#Region "New"

    ''' <summary>
    ''' A category limits the background list load to its IdCategoria; without one, 0 is passed.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal IdAnagraficaDefault As Long, Optional ByVal oCategoria As clsCategoriaAnagrafica = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        oConnection = Connection
        nIdAnagraficaDefault = IdAnagraficaDefault

        oCategoriaDefault = oCategoria
        If Not oCategoriaDefault Is Nothing Then
            clsAnagraficaList.LoadListBackground(Connection, oCategoriaDefault.IdCategoria)
        Else
            clsAnagraficaList.LoadListBackground(Connection, 0)
        End If
        ' Add any initialization after the InitializeComponent() call.         
        InitFormAnagrafica()
    End Sub

#End Region

    ''' <summary>
    ''' Reloads the shared list for the default category, or for all records, then fills the list
    ''' box; any exception is swallowed so the wait window is still closed.
    ''' </summary>
    Private Sub LoadListaAnagrafica()
        Dim oWait As New frmWaitMessage
        oWait.Message = "Caricamento..."
        oWait.Show()
        Try
            If Not oCategoriaDefault Is Nothing Then
                clsAnagraficaList.InitList(oConnection, oCategoriaDefault.IdCategoria)
            Else
                clsAnagraficaList.InitList(oConnection)
            End If
            FillListaAnagrafica()
        Catch ex As Exception
        End Try

        oWait.Close()
        oWait.Dispose()
    End Sub

    Private Sub FillListaAnagrafica()
        ' The list is rebuilt only when the collection count differs from the list box count.
        ' Example: with ids 1 to 12 and no default id, the filter below keeps 9 items, so the next
        ' call sees 12 against 9 and rebuilds again.
        If Not clsAnagraficaList.CollectionAnagrafica Is Nothing AndAlso clsAnagraficaList.CollectionAnagrafica.Count <> lstAnagrafica.Items.Count Then
            lstAnagrafica.Items.Clear()
            For Each oAnagrafica As clsAnagrafica In clsAnagraficaList.CollectionAnagrafica
                ' Ids 1 to 3 and the default id never appear; the separate test for 1 is already
                ' covered by the test for values above 3.
                If oAnagrafica.IdAnagrafica <> 1 And oAnagrafica.IdAnagrafica <> nIdAnagraficaDefault And oAnagrafica.IdAnagrafica > 3 Then lstAnagrafica.Items.Add(New clsItemanAnagrafica(oAnagrafica))
            Next
            ' An empty list is disabled so no selection events can fire on it.
            lstAnagrafica.Enabled = (lstAnagrafica.Items.Count > 0)
            lstAnagrafica.Refresh()
            ' Lets the list repaint while the wait window is still open.
            Application.DoEvents()
        End If
    End Sub

    Private Sub InitFormAnagrafica()
        ' Caricamento classi
        Dim oWait As New frmWaitMessage
        oWait.Title = "Anagrafica"
        oWait.Message = "Caricamento..."
        oWait.Show()
        Application.DoEvents()

        Try
            ' Routes on-screen keyboard presses to CaptureKeyboardButtonPressed, whose body is
            ' empty.
            AddHandler UsrStandardKeyboard.ButtonPressed, AddressOf CaptureKeyboardButtonPressed
            UsrStandardKeyboard.ImpostaCapsLock(True)

            ImpostaGriglieLocalita()

            Try
                ' Only the first provider returned is kept, because the loop exits after one
                ' entry; a SortedList enumerates in key order, so with several modules the lowest
                ' key wins.
                Dim oCheckerList As SortedList = clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(oConnection, defCheckAnagraficaActions.Check)
                If oCheckerList.Count > 0 Then
                    Dim oCheckAnagraficaResult As New ClassiAnagrafica.clsCheckAnagrafica(Me.IdAnagrafica, txtNazione.Text, txtNome.Text, txtCognome.Text, txtCFazienda.Text, txtRagSoc.Text, txtPIazienda.Text, txtIndirizzo.Text, txtCivico.Text, txtLocalita.Text, txtCap.Text, txtProvincia.Text, "", "")
                    Dim oEnum As IDictionaryEnumerator = oCheckerList.GetEnumerator
                    Do While oEnum.MoveNext
                        Dim oItem As Object = oEnum.Current
                        Dim oChecker As DictionaryEntry = oItem

                        oCheckerAnagraficaProvider = oChecker.Value
                        Exit Do
                    Loop
                End If
            Catch ex As Exception
                ex.ToString()
            End Try
            ' Both check buttons are shown and enabled only when the public flag is True and a
            ' provider was found.
            btnCheckPartitaIva.Enabled = CanCheckAnagraficaProvider AndAlso Not oCheckerAnagraficaProvider Is Nothing
            btnCheckPartitaIva.Visible = CanCheckAnagraficaProvider AndAlso Not oCheckerAnagraficaProvider Is Nothing
            btnCheckCF.Enabled = CanCheckAnagraficaProvider AndAlso Not oCheckerAnagraficaProvider Is Nothing
            btnCheckCF.Visible = CanCheckAnagraficaProvider AndAlso Not oCheckerAnagraficaProvider Is Nothing

            ' The QR capture buttons in both panels appear only if at least one QR module is
            ' returned for an empty argument.
            btnCaptureQRCode.Enabled = (clsFunzioniCheckAnagraficaCollector.GetModulesQRCode("").Count > 0)
            btnCaptureQRCode.Visible = btnCaptureQRCode.Enabled
            btnCaptureQRCodeFIND.Enabled = btnCaptureQRCode.Enabled
            btnCaptureQRCodeFIND.Visible = btnCaptureQRCode.Enabled
        Catch ex As Exception

        End Try

        oWait.Close()
        oWait.Dispose()
    End Sub

    ''' <summary>
    ''' Receives on-screen keyboard presses and currently does nothing with them.
    ''' </summary>
    Private Sub CaptureKeyboardButtonPressed(ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    Public Property ShowEditAfterSelect() As Boolean
        Get
            Return lShowEditAfterSelect
        End Get
        Set(ByVal value As Boolean)
            lShowEditAfterSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Reads 0 after Cancel or when nothing was selected.
    ''' </summary>
    Public ReadOnly Property IdAnagrafica() As Long
        Get
            Return nIdAnagrafica
        End Get

    End Property

    ''' <summary>
    ''' Both list selection handlers route to AssignIdAnagrafica.
    ''' </summary>
    Private Sub cmbCliente_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AssignIdAnagrafica()
    End Sub

    Private Sub cmbCliente_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        AssignIdAnagrafica()
    End Sub

    ''' <summary>
    ''' Takes the first selected item and opens it for editing. If the cast fails, the exception is
    ''' swallowed and nIdAnagrafica keeps its previous value.
    ''' </summary>
    Private Sub AssignIdAnagrafica()
        If lstAnagrafica.SelectedItems.Count > 0 Then
            Try
                nIdAnagrafica = CType(lstAnagrafica.SelectedItems(0), clsItemanAnagrafica).Anagrafica.IdAnagrafica
                ApriEditorModifica()
            Catch ex As Exception
            End Try

        Else
            nIdAnagrafica = 0
        End If

    End Sub
    ''' <summary>
    ''' Does nothing without a selection. With ShowEditAfterSelect True, the editor opened by
    ''' AssignIdAnagrafica stays on screen instead of the form closing.
    ''' </summary>
    Private Sub btnOKRicerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKRicerca.Click
        If lstAnagrafica.SelectedItems.Count > 0 Then
            AssignIdAnagrafica()
            If lShowEditAfterSelect = False Then
                EndOperazioni()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeroes the result before closing, so a caller checking IdAnagrafica after Abort sees 0.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        nIdAnagrafica = 0
        EndOperazioni()
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        ApriEditor()
    End Sub

    ''' <summary>
    ''' Disposes the DataTables bound to the five lookup grids. Each disposal has its own Try, so a
    ''' grid whose source is not a DataTable does not stop the others.
    ''' </summary>
    Private Sub EndOperazioni()
        If Not dgvCAP.DataSource Is Nothing Then
            Try
                CType(dgvCAP.DataSource, DataTable).Dispose()
            Catch ex As Exception
            End Try
        End If

        If Not dgvIndirizzo.DataSource Is Nothing Then
            Try
                CType(dgvIndirizzo.DataSource, DataTable).Dispose()
            Catch ex As Exception
            End Try
        End If

        If Not dgvLocalita.DataSource Is Nothing Then
            Try
                CType(dgvLocalita.DataSource, DataTable).Dispose()
            Catch ex As Exception
            End Try
        End If

        If Not dgvNazione.DataSource Is Nothing Then
            Try
                CType(dgvNazione.DataSource, DataTable).Dispose()
            Catch ex As Exception
            End Try
        End If

        If Not dgvPROVINCIA.DataSource Is Nothing Then
            Try
                CType(dgvPROVINCIA.DataSource, DataTable).Dispose()
            Catch ex As Exception
            End Try
        End If
    End Sub

#Region "Mode"
    ''' <summary>
    ''' Reads the record for nIdAnagrafica and treats it as a company when rag_soc is not null and
    ''' not blank after trimming; for example, a rag_soc of "  " opens the private editor. If the
    ''' query fails, lFound stays False and the search panel remains as it is.
    ''' </summary>
    Private Sub ApriEditorModifica(Optional ByVal oAnagraficaCheck As clsCheckAnagrafica = Nothing)
        Dim lFound As Boolean = False
        Dim lAzienda As Boolean = False
        Try
            Dim cmdsel As String = "select * from anagrafica where idanagrafica = " + nIdAnagrafica.ToString()
            Dim ors As IRecordSet = oConnection.ExecuteQuery(cmdsel)
            lFound = Not ors.EOF
            If lFound Then
                If Not ors.Fields("rag_soc").IsNull AndAlso Not ors.Fields("rag_soc").Value.ToString.Trim = "" Then
                    lAzienda = True
                Else
                    lAzienda = False
                End If
            End If
            ors.Close()
        Catch ex As Exception
            lFound = False
        End Try


        If lFound Then
            If lCanEditAzienda Then
                NascondiGriglieLocalita()

                pnlRICERCA.Visible = False
                pnlEditAnagrafica.Visible = True
                ' Sizes the form to caption plus the visible panel plus the keyboard plus the 3D
                ' border; ApriEditor and ApriRicerca use the same formula with their own panel.
                Me.Height = Me.CaptionHeight + pnlEditAnagrafica.Height + UsrStandardKeyboard.Height + SystemInformation.Border3DSize.Height

                If lAzienda Then
                    EditAzienda(nIdAnagrafica, oAnagraficaCheck)
                Else
                    EditPrivato(nIdAnagrafica)
                End If
            Else
                ' When editing is not allowed, the selection itself is the result, so the form
                ' closes with OK.
                EndOperazioni()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Public Property CanEditAzienda() As Boolean
        Get
            Return lCanEditAzienda
        End Get
        Set(ByVal value As Boolean)
            lCanEditAzienda = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a new entry in company mode with id 0, so no database row is read. Check data passed
    ''' here has no effect, because EditAzienda applies it only while loading a record.
    ''' </summary>
    Private Sub ApriEditor(Optional ByVal oAnagraficaCheck As clsCheckAnagrafica = Nothing)
        nIdAnagraficaSave = 0
        NascondiGriglieLocalita()

        Me.pnlRICERCA.Visible = False
        Me.pnlEditAnagrafica.Visible = True
        Me.Height = Me.CaptionHeight + pnlEditAnagrafica.Height + UsrStandardKeyboard.Height + SystemInformation.Border3DSize.Height

        EditAzienda(0, oAnagraficaCheck)
    End Sub

    Private Sub ApriRicerca(ByVal loadAnagrafica As Boolean)
        ' The list is refilled only on request; otherwise the previous items stay.
        If loadAnagrafica Then LoadListaAnagrafica()

        nIdAnagraficaSave = 0
        Me.pnlRICERCA.Visible = True
        Me.pnlEditAnagrafica.Visible = False
        Me.Height = Me.CaptionHeight + pnlRICERCA.Height + UsrStandardKeyboard.Height + SystemInformation.Border3DSize.Height

        ' Focuses the search box and selects its text so typing replaces the previous search.
        Me.txtSearch.Focus()
        txtSearch.SelectAll()
    End Sub
    Private Sub chkPrivato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPrivato.Click
        EditPrivato(0)
    End Sub

    ''' <summary>
    ''' Calls EditAzienda with defaults, which clears the name fields and sets nIdAnagraficaSave to
    ''' 0 even if an existing record was open.
    ''' </summary>
    Private Sub chkAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAzienda.Click
        EditAzienda()
    End Sub

    ''' <summary>
    ''' Switches the editor to company mode and, for an id above 0, loads that record's fields, then
    ''' optionally overlays values from a check result.
    ''' </summary>
    Private Sub EditAzienda(Optional ByVal nIdLoad As Long = 0, Optional ByVal oAnagraficaCheck As clsCheckAnagrafica = Nothing)
        NascondiGriglieLocalita()

        chkAzienda.Checked = True
        chkPrivato.Checked = False

        ' Company mode blanks and disables the first and last name boxes, leaving the company name
        ' box as the focused input.
        txtCognome.Text = ""
        txtNome.Text = ""
        txtCognome.Enabled = False
        txtNome.Enabled = False

        txtRagSoc.Enabled = True


        txtRagSoc.Focus()
        txtRagSoc.SelectAll()
        ' Reset before loading, and set again only when an id above 0 is given.
        nIdAnagraficaSave = 0

        If nIdLoad > 0 Then
            nIdAnagraficaSave = nIdLoad

            Dim cmdsel As String
            Try
                cmdsel = "select * from anagrafica where idanagrafica = " + nIdLoad.ToString()
                Dim ors As IRecordSet = oConnection.ExecuteQuery(cmdsel)
                lAssign = True
                ' Null columns become empty strings, so no text box receives a DBNull.
                txtRagSoc.Text = IIf(ors.Fields("rag_soc").IsNull, "", ors.Fields("rag_soc").Value.ToString)
                txtIndirizzo.Text = IIf(ors.Fields("indirizzo").IsNull, "", ors.Fields("indirizzo").Value.ToString)
                txtCivico.Text = IIf(ors.Fields("civico").IsNull, "", ors.Fields("civico").Value.ToString)
                txtLocalita.Text = IIf(ors.Fields("localita").IsNull, "", ors.Fields("localita").Value.ToString)
                txtCap.Text = IIf(ors.Fields("cap").IsNull, "", ors.Fields("cap").Value.ToString)
                txtProvincia.Text = IIf(ors.Fields("prov").IsNull, "", ors.Fields("prov").Value)
                txtNazione.Text = IIf(ors.Fields("idnaz").IsNull, "", ors.Fields("idnaz").Value)
                txtPIazienda.Text = IIf(ors.Fields("partita_iva").IsNull, "", ors.Fields("partita_iva").Value.ToString)
                txtCFazienda.Text = IIf(ors.Fields("cod_fisc").IsNull, "", ors.Fields("cod_fisc").Value.ToString)


                ' The overlay runs in two passes. First, each field whose check value is non-empty
                ' and differs from the database value turns gold. Then the text is replaced.
                ' Example: database "Via Roma" against a check value of "Via Roma 1" turns gold
                ' and shows "Via Roma 1". An empty check value keeps both the text and the colour.
                ' The fiscal code box is not part of the overlay.
                If Not oAnagraficaCheck Is Nothing Then
                    txtRagSoc.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.RagioneSociale) AndAlso txtRagSoc.Text <> oAnagraficaCheck.RagioneSociale, Color.Gold, txtRagSoc.BackColor)

                    txtIndirizzo.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Indirizzo) AndAlso txtIndirizzo.Text <> oAnagraficaCheck.Indirizzo, Color.Gold, txtIndirizzo.BackColor)

                    txtCivico.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Civico) AndAlso txtCivico.Text <> oAnagraficaCheck.Civico, Color.Gold, txtCivico.BackColor)

                    txtLocalita.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Localita) AndAlso txtLocalita.Text <> oAnagraficaCheck.Localita, Color.Gold, txtLocalita.BackColor)

                    txtCap.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Cap) AndAlso txtCap.Text <> oAnagraficaCheck.Cap, Color.Gold, txtCap.BackColor)

                    txtProvincia.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.Provincia) AndAlso txtProvincia.Text <> oAnagraficaCheck.Provincia, Color.Gold, txtProvincia.BackColor)

                    txtNazione.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.IdNazione) AndAlso txtNazione.Text <> oAnagraficaCheck.IdNazione, Color.Gold, txtNazione.BackColor)

                    txtPIazienda.BackColor = IIf(Not String.IsNullOrEmpty(oAnagraficaCheck.PartitaIva) AndAlso txtPIazienda.Text <> oAnagraficaCheck.PartitaIva, Color.Gold, txtPIazienda.BackColor)

                    ' These run after the colour pass, because comparing after overwriting would
                    ' never find a difference.
                    txtRagSoc.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.RagioneSociale), txtRagSoc.Text, oAnagraficaCheck.RagioneSociale)
                    txtIndirizzo.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.Indirizzo), txtIndirizzo.Text, oAnagraficaCheck.Indirizzo)
                    txtCivico.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.Civico), txtCivico.Text, oAnagraficaCheck.Civico)
                    txtLocalita.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.Localita), txtLocalita.Text, oAnagraficaCheck.Localita)
                    txtCap.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.Cap), txtCap.Text, oAnagraficaCheck.Cap)
                    txtProvincia.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.Provincia), txtProvincia.Text, oAnagraficaCheck.Provincia)
                    txtNazione.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.IdNazione), txtNazione.Text, oAnagraficaCheck.IdNazione)
                    txtPIazienda.Text = IIf(String.IsNullOrEmpty(oAnagraficaCheck.PartitaIva), txtPIazienda.Text, oAnagraficaCheck.PartitaIva)
                End If

                lAssign = False

                ors.Close()
            Catch ex As Exception
                Dim exc As Exception = ex
                ' Lowers the flag on failure too, so later changes are not taken as a programmatic
                ' fill.
                lAssign = False
            End Try


        End If
    End Sub

#End Region

End Class
