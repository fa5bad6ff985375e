''' <summary>
''' Dialog that sets how many objects of the type in oTipoUbicazione go under oUbicazioneParent, and
''' builds a unique name for each. With a quantity of one the user types a single name. Above one,
''' names are built from an optional prefix plus a progressive number and/or row and column values,
''' each with its own start, direction and step. The CheckedChanged handlers show or hide the part
''' panels, and the panels' VisibleChanged handlers keep oOrdineParti in the order the parts
''' appeared, which CalcolaNomi uses as the name layout. btnOk runs SelezioniValide then CalcolaNomi
''' and switches to a preview list; btnSave sets DialogResult to OK, after which the caller reads
''' Numero and Nomi.
''' </summary>
Public Class frmNumUbicazioni


#Region " Codice generato da Progettazione Windows Form "

    Sub New(ByVal TipoUbicazione As ClassiGestionePosti.clsTipoUbicazione, ByVal UbicazioneParent As ClassiGestionePosti.clsUbicazione)
        ' VB runs the field initializers of this class right after MyBase.New, so oNomi and
        ' oOrdineParti already exist when InitializeComponent and the VisibleChanged handlers use
        ' them.
        MyBase.New()
        InitializeComponent()
        oTipoUbicazione = TipoUbicazione
        oUbicazioneParent = UbicazioneParent
        Me.CenterToScreen()
        ' Only the vertical position is overridden after centering, so the form keeps its
        ' horizontal centering.
        Me.Top = 50
        Call AdjustForm()
        ' The initial visibility of the groups and name panels mirrors the checkboxes' designer
        ' state, using the same rules as the CheckedChanged handlers below.
        If chkNUMERI.Checked = True Then
            grpNumeri.Visible = True
            pnlNomeNumero.Visible = True
            pnlNomeNumero.BringToFront()
        Else
            grpNumeri.Visible = False
            pnlNomeNumero.Visible = False
        End If
        If chkRIGHE.Checked = True Then
            grpRighe.Visible = True
            lblColXRighe.Visible = True
            NumUpDnColPerRiga.Visible = True
            pnlNomeRiga.Visible = True
            pnlNomeRiga.BringToFront()
        Else
            grpRighe.Visible = False
            lblColXRighe.Visible = False
            NumUpDnColPerRiga.Visible = False
            pnlNomeRiga.Visible = False
        End If
        If chkCOLONNE.Checked = True Then
            pnlNomeColonna.Visible = True
            pnlNomeColonna.BringToFront()
        Else
            pnlNomeColonna.Visible = False
        End If
        grpNome.Visible = chkNUMERI.Checked Or chkRIGHE.Checked Or chkCOLONNE.Checked
    End Sub

#End Region

    Private oUbicazioneParent As ClassiGestionePosti.clsUbicazione = Nothing
    Private oTipoUbicazione As ClassiGestionePosti.clsTipoUbicazione = Nothing
    ''' <summary>
    ''' Filled by CalcolaNomi with keys "1", "2", … in generation order; exposed through Nomi.
    ''' </summary>
    Private oNomi As New Collection
    ''' <summary>
    ''' Keys "NUMERO", "RIGA" and "COLONNA", each at most once, in the order their panels became
    ''' visible; CalcolaNomi walks it to lay out the name.
    ''' </summary>
    Private oOrdineParti As New Collection

    ''' <summary>
    ''' Called at construction, on every quantity change and on Back, so the help text and the
    ''' single/multiple mode always follow the current quantity.
    ''' </summary>
    Private Sub AdjustForm()
        If oTipoUbicazione IsNot Nothing Then
            Me.TextForm = "Quantita di " & oTipoUbicazione.Descr
            If Me.Numero > 1 Then
                ' The %…% placeholders are filled in by the Replace calls below. %QTA% takes the
                ' quantity at the moment of the call, which is why this runs again on every
                ' ValueChanged.
                lblHelp.Text = "Ogni oggetto di tipo ""%TIPO%"" deve assumere un nome univoco all'interno di ""%PARENT%"". Stabilire come comporre i nomi dei %QTA% oggetti in base ad una numerazione progressiva e/o con righe e colonne."
                lblHelp.Text = lblHelp.Text.Replace("%QTA%", txtQuantita.Value.ToString)
                lblHelp.Text = lblHelp.Text.Replace("%TIPO%", oTipoUbicazione.Descr)
                lblHelp.Text = lblHelp.Text.Replace("%PARENT%", oUbicazioneParent.Nome)
                grpMULTI.Visible = True
                txtNomeUnico.Enabled = False
            Else
                ' With one object the numbering rules are hidden and the single-name box is
                ' enabled. If it is empty, it is prefilled with the type description and selected
                ' so typing replaces it.
                grpMULTI.Visible = False ' solo se un oggetto non posso specificare le regole
                txtNomeUnico.Enabled = True
                If txtNomeUnico.Text.Trim = "" And oTipoUbicazione IsNot Nothing Then
                    txtNomeUnico.Text = oTipoUbicazione.Descr
                    txtNomeUnico.Select()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the preview of the name parts centered. The width is half the free space of the parent
    ''' plus the total width of the visible parts.
    ''' </summary>
    Private Sub CenterPartiNomi()
        Dim totLengh As Long = 0
        For Each oControl As Control In pnlPartiNomiAlign.Controls
            If oControl.Visible = True Then
                totLengh += oControl.Width
            End If
        Next
        ' Example: parent 400 wide, visible parts 100 wide: (400-100)/2 + 100 = 250. The division
        ' gives a Double, which is converted back to Integer on assignment.
        pnlPartiNomiAlign.Width = ((pnlPartiNomiAlign.Parent.Width - totLengh) / 2) + totLengh
    End Sub

    Public ReadOnly Property Numero() As Integer
        Get
            ' The quantity control's value is converted to Integer on return.
            Return txtQuantita.Value
        End Get
    End Property

    Public ReadOnly Property Nomi() As Collection
        Get
            ' Returns the live collection, not a copy; it is cleared and refilled on each
            ' CalcolaNomi call.
            Return oNomi
        End Get
    End Property

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' AndAlso skips name generation when validation fails. On success the setup is hidden and
        ' PanelFINE shows the preview list.
        If SelezioniValide() AndAlso CalcolaNomi() Then
            grpMULTI.Visible = False
            pnlBOT.Visible = False
            PanelFINE.Visible = True
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' CalcolaNomi enlarged PanelFINE to fit the list, so its size is reset here. AdjustForm
        ' re-shows grpMULTI, which btnOk hid, when the quantity is above one.
        PanelFINE.Size = PanelFINE.MinimumSize
        PanelFINE.Visible = False
        pnlBOT.Visible = True
        Call AdjustForm()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Setting DialogResult on a modal form closes it; the caller then reads Nomi.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtQuantita_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuantita.ValueChanged
        Call AdjustForm()
    End Sub

    Private Sub chkNUMERI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNUMERI.CheckedChanged
        If chkNUMERI.Checked = True Then
            grpNumeri.Visible = True
            pnlNomeNumero.Visible = True
            pnlNomeNumero.BringToFront()
        Else
            grpNumeri.Visible = False
            pnlNomeNumero.Visible = False
        End If
        grpNome.Visible = chkNUMERI.Checked Or chkRIGHE.Checked Or chkCOLONNE.Checked
    End Sub

    Private Sub chkRIGHE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRIGHE.CheckedChanged
        If chkRIGHE.Checked = True Then
            grpRighe.Visible = True
            pnlNomeRiga.Visible = True
            lblColXRighe.Visible = True
            NumUpDnColPerRiga.Visible = True
            pnlNomeRiga.BringToFront()
            ' Rows need columns, so checking rows also checks columns. That fires
            ' chkCOLONNE_CheckedChanged, which shows pnlNomeColonna.
            chkCOLONNE.Checked = True
            ' The VisibleChanged handlers fired above have already added RIGA and COLONNA.
            ' Collection.Add throws on a duplicate key, so those two keys are removed first. This also
            ' fixes the order as row then column.
            If oOrdineParti.Contains("RIGA") Then oOrdineParti.Remove("RIGA")
            If oOrdineParti.Contains("COLONNA") Then oOrdineParti.Remove("COLONNA")
            oOrdineParti.Add("RIGA", "RIGA")
            oOrdineParti.Add("COLONNA", "COLONNA")
        Else
            grpRighe.Visible = False
            lblColXRighe.Visible = False
            NumUpDnColPerRiga.Visible = False
            pnlNomeRiga.Visible = False
            ' Unchecking rows also clears columns, so columns stay on only when the user checks
            ' them again.
            chkCOLONNE.Checked = False
        End If
        grpNome.Visible = chkNUMERI.Checked Or chkRIGHE.Checked Or chkCOLONNE.Checked
    End Sub

    Private Sub chkCOLONNE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCOLONNE.CheckedChanged
        If chkCOLONNE.Checked = True Then
            pnlNomeColonna.Visible = True
            pnlNomeColonna.BringToFront()
        Else
            pnlNomeColonna.Visible = False
        End If
        grpNome.Visible = chkNUMERI.Checked Or chkRIGHE.Checked Or chkCOLONNE.Checked
    End Sub

    Private Sub txtNomeUnico_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomeUnico.GotFocus
        ' Selecting the whole text on focus lets typing replace the previous value; the other
        ' GotFocus handlers do the same for their boxes.
        txtNomeUnico.SelectAll()
    End Sub

    Private Sub txtNomePrefisso_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomePrefisso.GotFocus
        txtNomePrefisso.SelectAll()
    End Sub

    Private Sub txtNomeNumero_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomeNumero.GotFocus
        txtNomeNumero.SelectAll()
    End Sub

    Private Sub txtNomeRiga_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomeRiga.GotFocus
        txtNomeRiga.SelectAll()
    End Sub

    Private Sub txtNomeColonna_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomeColonna.GotFocus
        txtNomeColonna.SelectAll()
    End Sub

    Private Sub radioNUMERI_PARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioNUMERI_PARI.CheckedChanged
        If radioNUMERI_PARI.Checked = True Then
            ' Setting the start to 2 for even and 1 for odd, combined with the step of 2 used when
            ' "all" is not chosen, keeps the whole sequence in that parity. Example: 2, 4, 6.
            NumUpDnNumeriINIZIO.Value = 2
        End If
    End Sub

    Private Sub radioNUMERI_DISPARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioNUMERI_DISPARI.CheckedChanged
        If radioNUMERI_DISPARI.Checked = True Then
            NumUpDnNumeriINIZIO.Value = 1
        End If
    End Sub

    Private Sub radioRIGHE_PARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioRIGHE_PARI.CheckedChanged
        If radioRIGHE_PARI.Checked = True Then
            NumUpDnRigheINIZIO.Value = 2
        End If
    End Sub

    Private Sub radioRIGHE_DISPARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioRIGHE_DISPARI.CheckedChanged
        If radioRIGHE_DISPARI.Checked = True Then
            NumUpDnRigheINIZIO.Value = 1
        End If
    End Sub

    Private Sub radioCOLONNE_PARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCOLONNE_PARI.CheckedChanged
        If radioCOLONNE_PARI.Checked = True Then
            NumUpDnColonneINIZIO.Value = 2
        End If
    End Sub

    Private Sub radioCOLONNE_DISPARI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCOLONNE_DISPARI.CheckedChanged
        If radioCOLONNE_DISPARI.Checked = True Then
            NumUpDnColonneINIZIO.Value = 1
        End If
    End Sub

    Private Sub pnlNomeNumero_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNomeNumero.VisibleChanged
        ' Removing the key and then adding it again when the panel is shown moves the part to the
        ' end of the order. Example: with rows and columns shown, showing the number later gives
        ' row, column, number.
        If oOrdineParti.Contains("NUMERO") Then oOrdineParti.Remove("NUMERO")
        If pnlNomeNumero.Visible Then oOrdineParti.Add("NUMERO", "NUMERO")
        Call CenterPartiNomi()
    End Sub

    Private Sub pnlNomeRiga_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNomeRiga.VisibleChanged
        If oOrdineParti.Contains("RIGA") Then oOrdineParti.Remove("RIGA")
        If pnlNomeRiga.Visible Then oOrdineParti.Add("RIGA", "RIGA")
        Call CenterPartiNomi()
    End Sub

    Private Sub pnlNomeColonna_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNomeColonna.VisibleChanged
        If oOrdineParti.Contains("COLONNA") Then oOrdineParti.Remove("COLONNA")
        If pnlNomeColonna.Visible Then oOrdineParti.Add("COLONNA", "COLONNA")
        Call CenterPartiNomi()
    End Sub

    ''' <summary>
    ''' With one object only a non-blank name is required; with more, at least one of number, rows
    ''' or columns must be chosen. A prefix alone is not enough.
    ''' </summary>
    Private Function SelezioniValide() As Boolean
        Dim isOk As Boolean = True
        If isOk Then
            If Me.Numero = 1 Then
                isOk = txtNomeUnico.Text.Trim <> ""
                If isOk = False Then
                    ClassiInterfaccia.BoxMsgBox.Message("Indicare un nome valido per questo oggetto.", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
                    txtNomeUnico.Select()
                End If
            Else
                isOk = chkNUMERI.Checked Or chkRIGHE.Checked Or chkCOLONNE.Checked
                If isOk = False Then
                    ClassiInterfaccia.BoxMsgBox.Message("Selezionare se comporre il nome degli oggetti con Numero Progressivo e/o Righe e/o Colonne", MsgBoxStyle.Information, Drawing.ContentAlignment.MiddleCenter)
                End If
            End If
        End If
        Return isOk
    End Function

    ''' <summary>
    ''' Builds the name list into Nomi and the preview list. Returns False when no name results,
    ''' which keeps the dialog on the setup step.
    ''' </summary>
    Private Function CalcolaNomi() As Boolean
        Dim isOk As Boolean = True
        Nomi.Clear()
        ListBoxNomi.Items.Clear()
        If Me.Numero = 1 Then
            ' The single name is taken as typed and stored under key "1", without the parent's
            ' Childs.Contains check applied to generated names.
            Nomi.Add(txtNomeUnico.Text, "1")
        Else
            Dim Prefisso As String = txtNomePrefisso.Text
            Dim Numero As Long = 0
            Dim Riga As Long = 0
            Dim Colonna As Long = 0
            Dim Formato As String = ""
            ' The prefix always comes first; number, row and column placeholders follow in
            ' oOrdineParti order, and only for parts whose checkbox is checked.
            If Prefisso.Trim <> "" Then Formato = "%PFX%"
            For Each NomePart As String In oOrdineParti
                Select Case NomePart
                    Case "NUMERO"
                        If chkNUMERI.Checked = True Then
                            Formato &= "%NUM%"
                        End If
                    Case "RIGA"
                        If chkRIGHE.Checked = True Then
                            Formato &= "%ROW%"
                        End If
                    Case "COLONNA"
                        If chkCOLONNE.Checked = True Then
                            Formato &= "%COL%"
                        End If
                End Select
            Next
            If Formato.Trim <> "" Then
                Dim idx As Long = 0
                Dim Nome As String = ""
                ' This local shadows the Nomi property inside this block; Me.Nomi is used below to
                ' reach the property.
                Dim Nomi As New Collection
                Numero = NumUpDnNumeriINIZIO.Value
                Riga = NumUpDnRigheINIZIO.Value
                Colonna = NumUpDnColonneINIZIO.Value
                ' Each pass emits a name from the current counters and then steps them, so the
                ' first name uses the start values.
                For idx = 1 To Me.Numero
                    Nome = Formato
                    Nome = Nome.Replace("%PFX%", Prefisso)
                    If chkNUMERI.Checked Then
                        Nome = Nome.Replace("%NUM%", Numero.ToString)
                        'numero progressivo
                        If radioNUMERI_ALL.Checked Then
                            If radioNUMERI_ASC.Checked = True Then
                                Numero += 1
                            ElseIf radioNUMERI_DESC.Checked = True Then
                                If Numero - 1 > 0 Then
                                    Numero -= 1
                                Else
                                    Numero = 0
                                End If
                            End If
                        Else
                            If radioNUMERI_ASC.Checked = True Then
                                Numero += 2
                            ElseIf radioNUMERI_DESC.Checked = True Then
                                If Numero - 2 > 0 Then
                                    Numero -= 2
                                Else
                                    Numero = 0
                                End If
                            End If
                        End If
                    End If
                    If chkRIGHE.Checked And chkCOLONNE.Checked Then
                        ' Each row and column value is followed by the text typed in its own name
                        ' box.
                        Nome = Nome.Replace("%ROW%", Riga.ToString & txtNomeRiga.Text)
                        Nome = Nome.Replace("%COL%", Colonna.ToString & txtNomeColonna.Text)
                        ' Columns advance while the column value is below the per-row limit. Once
                        ' it reaches the limit, the column returns to its start and the row steps.
                        ' Example: rows and columns start at 1, limit 3, ascending by 1, five
                        ' objects: (1,1), (1,2), (1,3), (2,1), (2,2).
                        If Colonna < NumUpDnColPerRiga.Value Then
                            'Righe con al max NumUpDnColPerRiga.Value colonne
                            If radioCOLONNE_ALL.Checked Then
                                If radioCOLONNE_ASC.Checked = True Then
                                    Colonna += 1
                                ElseIf radioCOLONNE_DESC.Checked = True Then
                                    If Colonna - 1 > 0 Then
                                        Colonna -= 1
                                    Else
                                        Colonna = 0
                                    End If
                                End If
                            Else
                                If radioCOLONNE_ASC.Checked = True Then
                                    Colonna += 2
                                ElseIf radioCOLONNE_DESC.Checked = True Then
                                    If Colonna - 2 > 0 Then
                                        Colonna -= 2
                                    Else
                                        Colonna = 0
                                    End If
                                End If
                            End If
                        Else
                            'Righe con piu colonne di NumUpDnColPerRiga.Value
                            'ma con uguale numero di colonne, quindi
                            'il nome delle colonne non cambia,
                            'cambia solo la riga
                            Colonna = NumUpDnColonneINIZIO.Value
                            ' The row counter uses the same step and zero floor as the number
                            ' counter, driven by the row radio buttons.
                            If radioRIGHE_ALL.Checked Then
                                If radioRIGHE_ASC.Checked = True Then
                                    Riga += 1
                                ElseIf radioRIGHE_DESC.Checked = True Then
                                    If Riga - 1 > 0 Then
                                        Riga -= 1
                                    Else
                                        Riga = 0
                                    End If
                                End If
                            Else
                                If radioRIGHE_ASC.Checked = True Then
                                    Riga += 2
                                ElseIf radioRIGHE_DESC.Checked = True Then
                                    If Riga - 2 > 0 Then
                                        Riga -= 2
                                    Else
                                        Riga = 0
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' A name is kept only if it was not generated earlier in this run and the
                    ' parent's Childs.Contains returns False for it. Duplicates are skipped, so
                    ' fewer names than the quantity can result.
                    If Nomi.Contains(Nome) = False Then
                        If oUbicazioneParent.Childs.Contains(Nome) = False Then
                            Nomi.Add(Nome, Nome)
                        End If
                    End If
                Next
                If Nomi.Count > 0 Then
                    Numero = 0
                    ' The names are copied into Me.Nomi under new keys "1", "2", … in generation
                    ' order, replacing the name keys of the local collection.
                    For Each Nome In Nomi
                        Numero += 1
                        Me.Nomi.Add(Nome, Numero.ToString)
                    Next
                End If
            End If
        End If
        If isOk Then
            For Each NomeUnivoco As String In Me.Nomi
                ListBoxNomi.Items.Add(NomeUnivoco)
            Next
            ' The preview grows to at most 20 rows, plus the panel padding and the label height;
            ' longer lists have to be scrolled.
            PanelFINE.Height = (Math.Min(ListBoxNomi.Items.Count, 20) * ListBoxNomi.ItemHeight) + PanelFINE.Padding.Vertical + lblNomiGenerati.Height
            ' Validity is decided by the resulting count only, so a quantity above one that yields
            ' no new name fails here.
            isOk = Me.Nomi.Count > 0
        End If
        Return isOk
    End Function

End Class
