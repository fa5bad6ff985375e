' Provides the settings form's editor for price-list-type time bands, which are kept in two lists:
' the cassa list (lstTipoListinoBox) and the Ordinazioni list (lstTipoListinoOrd). Clicking a row
' stores it in oEditFasciaTipoListino, and OpenEditFasceTipoListino loads it into the panel
' controls while locking both lists. Every change to those controls reruns
' CheckCanSaveFasciaTipolistino, which enables OK only for a complete band that does not overlap
' another one. OK then either appends a new row or rewrites the selected row, steered by the
' shared flags lEditFasceBox and lAppendFasciaTipoListino. The form's own OK button checks turni
' and the company details before saving the general properties.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia

Partial Public Class frmImpostazioni
    Inherits ClassiInterfaccia.frmBase

#Region " Variabili "

#End Region

#Region " Form "

#Region " Pannello Crea/Modifica fascia "

    ''' <summary>
    ''' Confirms the edit panel. The control values are first copied into
    ''' oEditFasciaTipoListino.Fascia, even when appending, and a new row is then built from them,
    ''' so oEditFasciaTipoListino must be non-null in both modes.
    ''' </summary>
    Private Sub btnOKEditTipoListino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOKEditTipoListino.Click
        pnlEditFasciaListino.Visible = False
        If CheckCanSaveFasciaTipolistino() Then
            oEditFasciaTipoListino.Fascia.Inizio = dInizio.Value
            oEditFasciaTipoListino.Fascia.Fine = dFine.Value
            oEditFasciaTipoListino.Fascia.Valuta = cmbValutaTipoListino.SelectedItem
            oEditFasciaTipoListino.Fascia.TipoListino = CType(cmbTipoListino.SelectedItem, clsSingleStandardItem).Value
            oEditFasciaTipoListino.Fascia.Iva = CType(cmbIVATipoListino.SelectedItem, clsSingleStandardItem).Value
            ' "HH.mm" turns 14:30 into "14.30". The row text is the start time, and the subitems
            ' follow in column order: end time, price list type, currency id, VAT percent and, for
            ' Ordinazioni rows only, the coperto description.
            oEditFasciaTipoListino.Text = Format(oEditFasciaTipoListino.Fascia.Inizio, "HH.mm")
            Dim idCoperto As Object = 0
            Dim ArticoloCoperto As clsArticolo = Nothing
            If lAppendFasciaTipoListino Then
                ' The incremented counter becomes the new row's Order, which CheckRangeOrari later
                ' uses to tell the edited row apart from the rest.
                nCountFasce += 1
                If lEditFasceBox Then
                    ' Cassa rows get no coperto article and a coperto id of 0.
                    Dim NewFascia As New clsListViewItemFasciaTipoListino(New clsFasciaOrariaTipoListino(oEditFasciaTipoListino.Fascia.Inizio, oEditFasciaTipoListino.Fascia.Fine, oEditFasciaTipoListino.Fascia.Valuta, oEditFasciaTipoListino.Fascia.TipoListino, oEditFasciaTipoListino.Fascia.Iva, Connection, Nothing), nCountFasce, 0, Connection)
                    NewFascia.SubItems.Add(Format(NewFascia.Fascia.Fine, "HH.mm"))
                    NewFascia.SubItems.Add(NewFascia.Fascia.TipoListino.Descr)
                    NewFascia.SubItems.Add(NewFascia.Fascia.Valuta.IdValuta)
                    NewFascia.SubItems.Add(NewFascia.Fascia.Iva.Perc.ToString & "%")
                    lstTipoListinoBox.Items.Add(NewFascia)
                Else
                    ' Ordinazioni rows need a coperto article. The combo is known to have a
                    ' selection, because CheckCanSaveFasciaTipolistino requires one when
                    ' lEditFasceBox is False.
                    idCoperto = CType(cmbCoperto.SelectedItem, clsSingleStandardItem).ID
                    ArticoloCoperto = New clsArticolo(idCoperto, Connection)
                    Dim NewFascia As New clsListViewItemFasciaTipoListino(New clsFasciaOrariaTipoListino(oEditFasciaTipoListino.Fascia.Inizio, oEditFasciaTipoListino.Fascia.Fine, oEditFasciaTipoListino.Fascia.Valuta, oEditFasciaTipoListino.Fascia.TipoListino, oEditFasciaTipoListino.Fascia.Iva, Connection, ArticoloCoperto), nCountFasce, idCoperto, Connection)
                    NewFascia.SubItems.Add(Format(NewFascia.Fascia.Fine, "HH.mm"))
                    NewFascia.SubItems.Add(NewFascia.Fascia.TipoListino.Descr)
                    NewFascia.SubItems.Add(NewFascia.Fascia.Valuta.IdValuta)
                    NewFascia.SubItems.Add(NewFascia.Fascia.Iva.Perc.ToString & "%")
                    NewFascia.IdArticoloCoperto = CType(cmbCoperto.SelectedItem, clsSingleStandardItem).ID
                    NewFascia.SubItems.Add(New clsArticolo(NewFascia.IdArticoloCoperto, Connection).Descr)
                    lstTipoListinoOrd.Items.Add(NewFascia)
                End If
            Else
                ' Editing in place: oEditFasciaTipoListino is the same object that sits in the
                ' list, so clearing and re-adding its subitems updates the visible row directly.
                If Not lEditFasceBox Then
                    idCoperto = CType(cmbCoperto.SelectedItem, clsSingleStandardItem).ID
                    ArticoloCoperto = New clsArticolo(idCoperto, Connection)
                End If
                oEditFasciaTipoListino.SubItems.Clear()
                oEditFasciaTipoListino.Text = Format(oEditFasciaTipoListino.Fascia.Inizio, "HH.mm")
                oEditFasciaTipoListino.SubItems.Add(Format(oEditFasciaTipoListino.Fascia.Fine, "HH.mm"))
                oEditFasciaTipoListino.SubItems.Add(oEditFasciaTipoListino.Fascia.TipoListino.Descr)
                oEditFasciaTipoListino.SubItems.Add(oEditFasciaTipoListino.Fascia.Valuta.IdValuta)
                oEditFasciaTipoListino.SubItems.Add(oEditFasciaTipoListino.Fascia.Iva.Perc.ToString & "%")
                ' For cassa rows ArticoloCoperto is still Nothing at this point, so any previous
                ' article on the band is cleared.
                oEditFasciaTipoListino.Fascia.Articolo = ArticoloCoperto
                If Not lEditFasceBox Then
                    oEditFasciaTipoListino.IdArticoloCoperto = CType(cmbCoperto.SelectedItem, clsSingleStandardItem).ID
                    oEditFasciaTipoListino.SubItems.Add(oEditFasciaTipoListino.Fascia.Articolo.Descr)
                End If
            End If
            ' Both flags go back to their defaults, so whoever opens the panel next must set them
            ' again before calling OpenEditFasceTipoListino.
            lAppendFasciaTipoListino = False
            lEditFasceBox = False
            lstTipoListinoBox.Refresh()
            EnableDisableControlPnlVendita(True)
            oEditFasciaTipoListino = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Cancels the edit panel. The band keeps its old values, because they are written back only in
    ''' the OK handler.
    ''' </summary>
    Private Sub btnExitEditTipoListino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExitEditTipoListino.Click
        pnlEditFasciaListino.Visible = False
        EnableDisableControlPnlVendita(True)
        lEditFasceBox = False
        oEditFasciaTipoListino = Nothing
    End Sub

    ''' <summary>
    ''' The selected row becomes the edit target by reference, so a later OK modifies this exact
    ''' list item.
    ''' </summary>
    Private Sub lstTipoListinoBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTipoListinoBox.Click
        If lstTipoListinoBox.SelectedItems.Count > 0 Then oEditFasciaTipoListino = CType(lstTipoListinoBox.SelectedItems(0), clsListViewItemFasciaTipoListino)
    End Sub

    Private Sub lstTipoListinoOrd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTipoListinoOrd.Click
        If lstTipoListinoOrd.SelectedItems.Count > 0 Then oEditFasciaTipoListino = CType(lstTipoListinoOrd.SelectedItems(0), clsListViewItemFasciaTipoListino)
    End Sub

    ''' <summary>
    ''' Switches the controls of both lists together. While the panel is open, neither list can
    ''' change the selection or start another edit, which would replace oEditFasciaTipoListino.
    ''' </summary>
    Private Sub EnableDisableControlPnlVendita(ByVal Enabled As Boolean)
        btnNewTipListinoBox.Enabled = Enabled
        btnUpdTipListinoBox.Enabled = Enabled
        btnDelTipListinoBox.Enabled = Enabled
        lstTipoListinoBox.Enabled = Enabled
        cmbClienteBox.Enabled = Enabled

        btnNewTipListinoOrd.Enabled = Enabled
        btnUpdTipListinoOrd.Enabled = Enabled
        btnDelTipListinoOrd.Enabled = Enabled
        lstTipoListinoOrd.Enabled = Enabled
        cmbClienteOrd.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Expects oEditFasciaTipoListino and the two mode flags to be set already. It loads the band
    ''' into the panel controls and shows the panel.
    ''' </summary>
    Private Sub OpenEditFasceTipoListino()
        EnableDisableControlPnlVendita(False)
        ' OK stays disabled until the validation call near the end decides its state from the
        ' loaded values.
        btnOKEditTipoListino.Enabled = False
        Dim CurrentItem As clsSingleStandardItem = Nothing
        dInizio.Value = oEditFasciaTipoListino.Fascia.Inizio
        dFine.Value = oEditFasciaTipoListino.Fascia.Fine
        ' The currency combo holds clsValuta objects matched on IdValuta, while the other combos
        ' hold clsSingleStandardItem matched on ID. If nothing matches, the combo keeps its
        ' previous selection.
        For Each Valuta As clsValuta In cmbValutaTipoListino.Items
            If Valuta.IdValuta = oEditFasciaTipoListino.Fascia.Valuta.IdValuta Then
                cmbValutaTipoListino.SelectedItem = Valuta
                Exit For
            End If
        Next

        For Each CurrentItem In cmbTipoListino.Items
            If CurrentItem.ID = oEditFasciaTipoListino.Fascia.TipoListino.IdTipoListino Then
                cmbTipoListino.SelectedItem = CurrentItem
                Exit For
            End If
        Next

        For Each CurrentItem In cmbIVATipoListino.Items
            If CurrentItem.ID = oEditFasciaTipoListino.Fascia.Iva.IdIva Then
                cmbIVATipoListino.SelectedItem = CurrentItem
                Exit For
            End If
        Next
        ' The panel width and title depend on the list being edited. Only the Ordinazioni branch
        ' touches the coperto combo.
        If lEditFasceBox Then
            pnlEditFasciaListino.Width = 456
            lblTitleEditFasceListino.Text = "Fasce tipo listino per cassa"
        Else
            pnlEditFasciaListino.Width = 665
            lblTitleEditFasceListino.Text = "Fasce tipo listino per Ordinazioni"
            ' The combo is cleared first, so a coperto id with no matching entry leaves it empty,
            ' and that keeps OK disabled for Ordinazioni rows.
            cmbCoperto.SelectedItem = Nothing
            For Each CurrentItem In cmbCoperto.Items
                If CurrentItem.ID = oEditFasciaTipoListino.IdArticoloCoperto Then
                    cmbCoperto.SelectedItem = CurrentItem
                    Exit For
                End If
            Next
        End If
        CheckCanSaveFasciaTipolistino()
        pnlEditFasciaListino.Visible = True
        ' Focus is moved onto the panel's buttons, and the scroll brings pnlVendita into view
        ' inside PanelAllProperties.
        pnlVendita.Select()
        pnlButtonsEditFascia.Select()
        PanelAllProperties.ScrollControlIntoView(pnlVendita)
    End Sub

    ''' <summary>
    ''' This handler and those below rerun validation on key presses, focus loss, clicks and value
    ''' changes, so the OK button tracks the inputs as they are edited.
    ''' </summary>
    Private Sub dInizio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dInizio.KeyDown
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dInizio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dInizio.KeyPress
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dInizio_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dInizio.LostFocus
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dInizio_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dInizio.ValueChanged
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dFine_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dFine.KeyDown
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dFine_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dFine.KeyPress
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dFine_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dFine.LostFocus
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub dFine_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dFine.ValueChanged
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbTipoListino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTipoListino.Click
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbTipoListino_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTipoListino.SelectedIndexChanged
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbValutaTipoListino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbValutaTipoListino.Click
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbValutaTipoListino_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbValutaTipoListino.SelectedIndexChanged
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbIVATipoListino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbIVATipoListino.Click
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbIVATipoListino_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbIVATipoListino.SelectedIndexChanged
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbCoperto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCoperto.Click
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    Private Sub cmbCoperto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCoperto.SelectedIndexChanged
        Me.CheckCanSaveFasciaTipolistino()
    End Sub

    ''' <summary>
    ''' And and AndAlso have equal precedence in VB and are evaluated left to right. So
    ''' CheckRangeOrari runs only when all three combos have a selection and, for Ordinazioni, the
    ''' coperto combo does too. This ordering matters because CheckRangeOrari casts the SelectedItem
    ''' values without checking them for Nothing. The result is also returned so that the OK handler
    ''' can use it.
    ''' </summary>
    Private Function CheckCanSaveFasciaTipolistino() As Boolean
        btnOKEditTipoListino.Enabled = dInizio.Value <= dFine.Value And _
                                        cmbTipoListino.SelectedItem IsNot Nothing _
                                        And cmbValutaTipoListino.SelectedItem IsNot Nothing _
                                        And cmbIVATipoListino.SelectedItem IsNot Nothing _
                                        AndAlso (lEditFasceBox OrElse cmbCoperto.SelectedItem IsNot Nothing) AndAlso _
                                        CheckRangeOrari()
        Return btnOKEditTipoListino.Enabled
    End Function

    ''' <summary>
    ''' Only cassa bands are checked for overlap. For Ordinazioni the function always returns True.
    ''' </summary>
    Private Function CheckRangeOrari() As Boolean
        Dim Ris As Boolean = True
        ' Builds a temporary band from the current control values, with no coperto article, only
        ' to compare its times.
        Dim NewFascia As New clsFasciaOrariaTipoListino(dInizio.Value, dFine.Value, CType(cmbValutaTipoListino.SelectedItem, clsValuta), CType(CType(cmbTipoListino.SelectedItem, clsSingleStandardItem).Value, clsTipoListino), CType(CType(cmbIVATipoListino.SelectedItem, clsSingleStandardItem).Value, clsIVA), Connection, Nothing)
        If lEditFasceBox Then
            For Each FasciItem As clsListViewItemFasciaTipoListino In lstTipoListinoBox.Items
                ' When appending, every row is compared. When editing, the row with the same Order
                ' as the edited item is skipped so that a band is not compared with itself. OrElse
                ' keeps oEditFasciaTipoListino.Order from being read in append mode.
                If lAppendFasciaTipoListino OrElse (Not FasciItem.Order = Me.oEditFasciaTipoListino.Order) Then
                    If OrariAccavallati(FasciItem.Fascia.Inizio, FasciItem.Fascia.Fine, NewFascia.Inizio, NewFascia.Fine) Then
                        Ris = False
                        Exit For
                    End If
                End If
            Next
        End If
        Return Ris
    End Function

    ''' <summary>
    ''' The four endpoint tests cover partial overlap and full containment in either direction. For
    ''' example, 10:00–18:00 against 12:00–14:00 is caught by Inizio2 falling in the first range.
    ''' Because the ends are inclusive, 12:00–14:00 against 14:00–16:00 also counts as overlapping.
    ''' </summary>
    Private Function OrariAccavallati(ByVal Inizio1 As Date, ByVal Fine1 As Date, ByVal Inizio2 As Date, ByVal Fine2 As Date) As Boolean
        Return OrarioCompreso(Inizio1, Inizio2, Fine2) OrElse OrarioCompreso(Fine1, Inizio2, Fine2) OrElse OrarioCompreso(Inizio2, Inizio1, Fine1) OrElse OrarioCompreso(Fine2, Inizio1, Fine1)
    End Function

    ''' <summary>
    ''' Both bounds are inclusive, so a time equal to the start or to the end counts as inside.
    ''' </summary>
    Private Function OrarioCompreso(ByVal Orario As Date, ByVal Inizio As Date, ByVal Fine As Date) As Boolean
        Return Orario >= Inizio And Orario <= Fine
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Validates the form step by step. Each check runs only if the earlier ones passed, so only
    ''' the first failure is reported. The form saves only when every check passes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim Ris As Boolean = True
        If Not CheckTurni(True) Then
            Ris = False
            BoxMsgBox.Message("Turni sovrapposti.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtMiaAzienda.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire la Ragione sociale Mia azienda.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            ' Either the VAT number or the fiscal code is enough. The message is shown only when
            ' both are blank.
            Ris = Not txtPIazienda.Text.Trim = "" Or Not txtCFazienda.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire la Partita IVA e/o il Codice Fiscale.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtIndirizzo.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire l'indirizzo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtCivico.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire il numero civico.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtLocalita.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire la località.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtCap.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire il CAP.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtProvincia.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire la provincia.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            Ris = Not txtNazione.Text.Trim = ""
            If Not (Ris) Then BoxMsgBox.Message("Inserire la nazione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
        If Ris Then
            ' DialogResult is set to OK only if SaveProprietaGenerali reports success. Otherwise
            ' the form stays open.
            Ris = SaveProprietaGenerali()
            If Ris Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Closes the form with DialogResult Abort, not Cancel, and nothing is saved. A caller testing
    ''' for Cancel will not see this outcome.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

End Class
