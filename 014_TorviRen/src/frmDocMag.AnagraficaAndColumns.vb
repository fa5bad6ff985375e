' Lets the user pick the document's counterparty and carrier through a modal selection form, and
' manages which item-grid columns are shown for each document type. For the counterparty, the
' form's filter depends on the document type and on optional menu answers. The chosen id then
' fills the sender or recipient, the currency, the tooltip and the reference box, according to the
' type. The column layout starts from built-in defaults in oListaColonne, is overridden by
' LAYOUT_COL_TIPDOC rows, and is mirrored in ContextMenuColonne. LoadConfigColonne must run before
' the menu handlers and SalvaConfigurazione, since both read the list and menu it builds.
Imports Priradex.Data
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports System.Text

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase
    ''' <summary>
    ''' Returns True when at least one ANAGRAFICA_IS_FILIALE row has this id. Any exception is
    ''' swallowed and yields False, so a query failure reads as "not a branch".
    ''' </summary>
    Private Function CheckIdAnagraficaIsFiliale(ByVal IdAnagrafica As Long) As Boolean
        Dim lret As Boolean = False
        Try
            Dim oRecordSet As IRecordSet = Connection.ExecuteQuery("SELECT IDANAGRAFICA FROM ANAGRAFICA_IS_FILIALE WHERE IDANAGRAFICA = :pIDANAGRAFICA", _
                                                                   New clsParameters(":pIDANAGRAFICA", IdAnagrafica))
            lret = (Not oRecordSet.EOF)
            oRecordSet.Close()
        Catch ex As System.Exception

        End Try
        Return lret
    End Function
    ''' <summary>
    ''' Returns True only when the dialog ends with OK and an id above 0. For types 22 and 14 the id
    ''' becomes the sender; for 32, 38 and 26 it becomes the recipient. For any other type it
    ''' returns True but assigns nothing.
    ''' </summary>
    Private Function SelezionaAnagrafica() As Boolean
        Dim lret As Boolean = False
        Dim IdAnagraficaSelected As Long = 0
        Dim oFrmAnagrafica As ClassiAnagrafica.frmAnagrafica
        oFrmAnagrafica = New ClassiAnagrafica.frmAnagrafica(Connection, lCanEditAnagrafica)
        oFrmAnagrafica.IsSigleSelect = True
        oFrmAnagrafica.SoloFiliali = False
        oFrmAnagrafica.SoloFornitoriAbituali = False
        Dim extChooseList As Boolean = False
        Dim filialiEnabled As Boolean = False

        ' Both flags are fields and keep their value across calls unless the type-32 branch or
        ' an answer of the type-38 menu sets them.
        If Documento.TipoDocumento.IdTipoDocumento = 32 Then
            'In questo caso solo filiali e interessa solo l'idanagrafica
            lSoloSuFiliali = (ClientPc.ProprietaGenerali.GetProprieta("TRASFERIMENTO_SOLO_FILIALI", "DISABILITATO") = "ABILITATO")
        ElseIf Documento.TipoDocumento.IdTipoDocumento = 38 Then
            ' Type 38 builds a menu from what exists. lCanSelectAnagrafica follows the
            ' availability of usual suppliers, unless the branches answer clears it below.
            extChooseList = clsArticolo.CheckFornitoriAbituali(Connection)
            filialiEnabled = clsArticolo.CheckExistsFiliali(Connection)
            lCanSelectAnagrafica = extChooseList
            If extChooseList OrElse filialiEnabled Then
                Dim oCollBox As Collection = New Collection
                If extChooseList Then
                    oCollBox.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Fornitori Abituali", "FORNITORI_ABITUALI"))
                End If
                If filialiEnabled Then
                    oCollBox.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Altre Filiali", "FILIALI"))
                End If
                ' "Tutti i Fornitori" is always added last, so the menu has two or three entries
                ' whenever it is shown.
                oCollBox.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Tutti i Fornitori", "FORNITORI"))
                Dim oFrmBoxMsg As New ClassiInterfaccia.frmBoxMenu
                ' The returned string is matched against the option keys added above.
                Dim Risposta As String = oFrmBoxMsg.MsgBoxMenu(False, "Tipo di Fornitore", "Selezionare il tipo di fornitore", oCollBox, True, Nothing, Nothing)
                oFrmBoxMsg.Close()
                oFrmBoxMsg.Dispose()
                ' Any answer outside the menu leaves both flags as they were.
                If Risposta = "FILIALI" Then
                    lSoloSuFiliali = True
                    lFornitoriAbituali = False
                    ' Choosing branches turns off lCanSelectAnagrafica even when usual suppliers
                    ' exist.
                    lCanSelectAnagrafica = False
                ElseIf Risposta = "FORNITORI_ABITUALI" Then
                    lSoloSuFiliali = False
                    lFornitoriAbituali = True
                ElseIf Risposta = "FORNITORI" Then
                    lSoloSuFiliali = False
                    lFornitoriAbituali = False
                End If
            End If
        End If

        ' The branch filter takes precedence. The category prefilter and title apply only outside
        ' it, and only when a category with an id above 0 is set.
        If lSoloSuFiliali Then
            oFrmAnagrafica.SoloFiliali = True
        Else
            oFrmAnagrafica.SoloFornitoriAbituali = lFornitoriAbituali
            If CategoriaAnagrafica IsNot Nothing AndAlso CategoriaAnagrafica.IdCategoria > 0 Then
                oFrmAnagrafica.StartFilterName = "IDCATEGORIA"
                oFrmAnagrafica.StartFilterValue = CategoriaAnagrafica.IdCategoria
                oFrmAnagrafica.TextForm = "Selezione " & CategoriaAnagrafica.Descr
            End If
        End If
        ' When proposed articles exist, their list is shown first. Its form is passed through Tag
        ' so the Shown handler can place the selection dialog beside it.
        If oListArticoloPropose IsNot Nothing AndAlso oListArticoloPropose.Count > 0 Then
            Call ShowArticoliInNegativo(False)
            If oFrmListArticoloPropose IsNot Nothing Then
                oFrmAnagrafica.Tag = oFrmListArticoloPropose
                AddHandler oFrmAnagrafica.Shown, AddressOf CaptureAnagraficaOpenListaArticoliProposed
            End If
        End If
        ' The selected id is read only on OK; cancelling leaves it at 0, so the method returns
        ' False.
        If oFrmAnagrafica.ShowDialog = DialogResult.OK Then
            IdAnagraficaSelected = oFrmAnagrafica.IdAnagraficaSelected
        End If
        oFrmAnagrafica.Close()
        oFrmAnagrafica.Dispose()
        ' The proposed-articles form is closed and disposed here whenever it exists, even if the
        ' dialog was not linked to it.
        If oFrmListArticoloPropose IsNot Nothing Then
            RemoveHandler oFrmAnagrafica.Shown, AddressOf CaptureAnagraficaOpenListaArticoliProposed
            oFrmListArticoloPropose.Close()
            oFrmListArticoloPropose.Dispose()
        End If
        If IdAnagraficaSelected > 0 Then
            lret = True
            ' AnagraficaArticoli is set to the same party as the sender here.
            If Documento.TipoDocumento.IdTipoDocumento = 22 OrElse Documento.TipoDocumento.IdTipoDocumento = 14 Then
                Documento.Mittente = New clsAnagrafica(IdAnagraficaSelected, Connection)
                AnagraficaArticoli = New clsAnagrafica(IdAnagraficaSelected, Connection)
                SetDescAnagrafica(Documento.Mittente)
                Documento.Valuta = Documento.Mittente.Valuta
                MitDestIsFiliale = CheckIdAnagraficaIsFiliale(IdAnagraficaSelected)
                If MitDestIsFiliale Then
                    txtRifDoc.ReadOnly = True
                    ' The reference is built only for a branch and when nothing is imported. For
                    ' example, type 22, IdNegozio 5 and IdDoc 0 give "22-5-..."; IdDoc 120 gives
                    ' "22-5-120".
                    If DocImportFrom Is Nothing Then
                        txtRifDoc.Text = Documento.TipoDocumento.IdTipoDocumento.ToString & "-" & IdNegozio & "-" & IIf(Documento.IdDoc > 0, Documento.IdDoc.ToString, "...")
                    End If
                Else
                    txtRifDoc.ReadOnly = False
                End If

            ElseIf Documento.TipoDocumento.IdTipoDocumento = 32 OrElse Documento.TipoDocumento.IdTipoDocumento = 38 OrElse Documento.TipoDocumento.IdTipoDocumento = 26 Then
                Documento.Destinatario = New clsAnagrafica(IdAnagraficaSelected, Connection)
                Documento.DestinatarioMerce = New clsAnagrafica(IdAnagraficaSelected, Connection)
                If Documento.TipoDocumento.IdTipoDocumento = 38 Then
                    AnagraficaArticoli = New clsAnagrafica(IdAnagraficaSelected, Connection)
                Else
                    AnagraficaArticoli = New clsAnagrafica(1, Connection)
                End If
                SetDescAnagrafica(Documento.DestinatarioMerce)
                ' The currency follows Destinatario, not DestinatarioMerce, though both are loaded
                ' from the same id.
                Documento.Valuta = Documento.Destinatario.Valuta
                MitDestIsFiliale = CheckIdAnagraficaIsFiliale(IdAnagraficaSelected)
                If MitDestIsFiliale Then
                    txtRifDoc.ReadOnly = True
                    If DocImportFrom Is Nothing Then
                        txtRifDoc.Text = Documento.TipoDocumento.IdTipoDocumento.ToString & "-" & IdNegozio & "-" & IIf(Documento.IdDoc > 0, Documento.IdDoc.ToString, "...")
                    End If
                Else
                    txtRifDoc.ReadOnly = False
                End If
            End If
        End If
        Return lret
    End Function
    ''' <summary>
    ''' Puts the selection form to the right of the proposed-articles form. It keeps the same height
    ''' and is narrowed by the list's width plus 10. For example, a 1200-wide dialog beside a
    ''' 400-wide list becomes 790 wide, starting at the list's right edge. The form is first set to
    ''' Normal because a maximized form does not show a new location or size. The DoEvents calls let
    ''' pending window messages run between the steps.
    ''' </summary>
    Private Sub CaptureAnagraficaOpenListaArticoliProposed(ByVal sender As Object, ByVal e As System.EventArgs)
        Application.DoEvents()
        Dim oFrm As Form = CType(sender, Form)
        If Not oFrm.Tag Is Nothing Then
            Dim oFrmListaArticoliPropose As Form = CType(oFrm.Tag, Form)
            Dim newsize As New Size(oFrm.Width - oFrmListaArticoliPropose.Width - 10, oFrm.Height)
            Dim newLocation As New Point(oFrmListaArticoliPropose.Right, oFrm.Top)
            oFrm.WindowState = FormWindowState.Normal
            Application.DoEvents()
            oFrm.Location = newLocation
            Application.DoEvents()
            oFrm.Size = newsize
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' The box shows the name only. The tooltip has four lines: name, street and number, locality,
    ''' then postal code, province and nation id.
    ''' </summary>
    Private Sub SetDescAnagrafica(ByVal oAnagrafica As clsAnagrafica)
        txtAnagrafica.Text = oAnagrafica.Descr
        ToolTipDocMag.SetToolTip(txtAnagrafica, oAnagrafica.Descr & vbCrLf & _
                                               oAnagrafica.Indirizzo & " " & oAnagrafica.Civico & vbCrLf & _
                                               oAnagrafica.Localita & vbCrLf & _
                                               oAnagrafica.Cap & " " & oAnagrafica.Prov & " " & oAnagrafica.IdNaz)
    End Sub
    ''' <summary>
    ''' Like SelezionaAnagrafica, but always prefiltered on the category returned for tipo "VT".
    ''' That category is held as Object, so IdCategoria and Descr are resolved late-bound at run
    ''' time. It returns True and sets Documento.Vettore only when an id above 0 is chosen.
    ''' </summary>
    Private Function SelezionaVettore() As Boolean
        Dim lret As Boolean = False
        Dim IdAnagraficaSelected As Long = 0
        Dim oFrmAnagrafica As ClassiAnagrafica.frmAnagrafica
        oFrmAnagrafica = New ClassiAnagrafica.frmAnagrafica(Connection, lCanEditAnagrafica)
        oFrmAnagrafica.IsSigleSelect = True
        oFrmAnagrafica.StartFilterName = "IDCATEGORIA"
        Dim oCatAngVT As Object = ClassiArticolo.ClassiArticoli.clsCategoriaAnagrafica.GetCategoriaPerTipoAnagrafica("VT", Connection)
        oFrmAnagrafica.StartFilterValue = oCatAngVT.IdCategoria
        oFrmAnagrafica.TextForm = "Selezione " & oCatAngVT.Descr
        If oFrmAnagrafica.ShowDialog = DialogResult.OK Then
            IdAnagraficaSelected = oFrmAnagrafica.IdAnagraficaSelected
        End If
        oFrmAnagrafica.Close()
        oFrmAnagrafica.Dispose()
        If IdAnagraficaSelected > 0 Then
            lret = True
            Documento.Vettore = New clsAnagrafica(IdAnagraficaSelected, Connection)
            SetDescVettore(Documento.Vettore)
        End If
        Return lret
    End Function
    ''' <summary>
    ''' Same layout as SetDescAnagrafica, written to the carrier box.
    ''' </summary>
    Private Sub SetDescVettore(ByVal oAnagrafica As clsAnagrafica)
        txtVettore.Text = oAnagrafica.Descr
        ToolTipDocMag.SetToolTip(txtVettore, oAnagrafica.Descr & vbCrLf & _
                                               oAnagrafica.Indirizzo & " " & oAnagrafica.Civico & vbCrLf & _
                                               oAnagrafica.Localita & vbCrLf & _
                                               oAnagrafica.Cap & " " & oAnagrafica.Prov & " " & oAnagrafica.IdNaz)
    End Sub
    ''' <summary>
    ''' After a carrier is chosen, focus moves to the first enabled field in this order: port,
    ''' number of packages, appearance, shipping date, delivery date. Nothing moves if none is
    ''' enabled or the selection is cancelled.
    ''' </summary>
    Private Sub btnVettore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVettore.Click
        If SelezionaVettore() Then
            If cmbPorto.Enabled Then
                cmbPorto.Focus()
            ElseIf NumColli.Enabled Then
                NumColli.Focus()
            ElseIf cmbAspetto.Enabled Then
                cmbAspetto.Focus()
            ElseIf dtSpedizione.Enabled Then
                dtSpedizione.Focus()
            ElseIf dtConsegna.Enabled Then
                dtConsegna.Focus()
            End If
        End If
    End Sub
    Private Function GetHeightRows() As Integer
        Return dgvDoc.RowTemplate.Height
    End Function
#Region "Layout Colonne"
    ''' <summary>
    ''' Builds 18 default columns keyed by name, all visible with width -1. Each Index equals its
    ''' insertion position. Rows saved for this document type then override visibility, label,
    ''' position and width of matching keys. Finally the context menu is rebuilt from the list. Any
    ''' exception is swallowed, leaving whatever was built so far.
    ''' </summary>
    Private Sub LoadConfigColonne()
        Try
            oListaColonne = New SortedList
            ' Count is read before Add, so CODICE gets Index 0, BAR_CODE 1, and so on up to
            ' TOT_NETTO_SCONTATO at 17.
            oListaColonne.Add("CODICE", New clsItemColonna("CODICE", "Codice", oListaColonne.Count, True, -1))
            oListaColonne.Add("BAR_CODE", New clsItemColonna("BAR_CODE", "Bar Code Interno", oListaColonne.Count, True, -1))
            oListaColonne.Add("CODICE_FORNITORE", New clsItemColonna("CODICE_FORNITORE", "Codice Fornitore", oListaColonne.Count, True, -1))
            oListaColonne.Add("CODICE_CATALOGO", New clsItemColonna("CODICE_CATALOGO", "Codice Catalogo", oListaColonne.Count, True, -1))
            oListaColonne.Add("BAR_CODE_FORNITORE", New clsItemColonna("BAR_CODE_FORNITORE", "Bar Code Fornitore", oListaColonne.Count, True, -1))
            oListaColonne.Add("DESCRIZIONE", New clsItemColonna("DESCRIZIONE", "Descrizione", oListaColonne.Count, True, -1))
            oListaColonne.Add("SIGLA_UDM", New clsItemColonna("SIGLA_UDM", "U.M.", oListaColonne.Count, True, -1))
            oListaColonne.Add("PREZZO_LORDO", New clsItemColonna("PREZZO_LORDO", "Prezzo Lordo", oListaColonne.Count, True, -1))
            oListaColonne.Add("PREZZO_NETTO", New clsItemColonna("PREZZO_NETTO", "Prezzo Netto", oListaColonne.Count, True, -1))
            oListaColonne.Add("DESC_IVA", New clsItemColonna("DESC_IVA", "IVA", oListaColonne.Count, True, -1))
            oListaColonne.Add("PRC_SCONTO1", New clsItemColonna("PRC_SCONTO1", "% Sconto 1", oListaColonne.Count, True, -1))
            oListaColonne.Add("PRC_SCONTO2", New clsItemColonna("PRC_SCONTO2", "% Sconto 2", oListaColonne.Count, True, -1))
            oListaColonne.Add("QTA", New clsItemColonna("QTA", "Q.ta", oListaColonne.Count, True, -1))
            oListaColonne.Add("NUM_CONFEZIONI", New clsItemColonna("NUM_CONFEZIONI", "Num. Confezioni", oListaColonne.Count, True, -1))
            oListaColonne.Add("TOT_LORDO", New clsItemColonna("TOT_LORDO", "Totale Lordo", oListaColonne.Count, True, -1))
            oListaColonne.Add("TOT_NETTO", New clsItemColonna("TOT_NETTO", "Totale Netto", oListaColonne.Count, True, -1))
            oListaColonne.Add("TOT_LORDO_SCONTATO", New clsItemColonna("TOT_LORDO_SCONTATO", "Totale Lordo Scontato", oListaColonne.Count, True, -1))
            oListaColonne.Add("TOT_NETTO_SCONTATO", New clsItemColonna("TOT_NETTO_SCONTATO", "Totale Netto Scontato", oListaColonne.Count, True, -1))
            Dim sb As New StringBuilder
            sb.Append("SELECT POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH FROM LAYOUT_COL_TIPDOC WHERE IDTIP_DOC = :pIDTIP_DOC ORDER BY POS_COLONNA")
            Dim oRecordSet As IRecordSet = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pIDTIP_DOC", Documento.TipoDocumento.IdTipoDocumento))
            Dim oItemColonna As clsItemColonna
            While Not oRecordSet.EOF
                oItemColonna = New clsItemColonna(oRecordSet.Fields("nome_colonna").Value.ToString, _
                                                  oRecordSet.Fields("desc_colonna").Value.ToString, _
                                                  CInt(oRecordSet.Fields("pos_colonna").Value), _
                                                  (oRecordSet.Fields("visible").Value = 1), _
                                                  CInt(oRecordSet.Fields("width").Value))
                ' Rows naming a column outside the defaults are ignored, so the table cannot add
                ' new columns.
                If oListaColonne.ContainsKey(oItemColonna.Nome) Then
                    Dim oItem As clsItemColonna = CType(oListaColonne(oItemColonna.Nome), clsItemColonna)
                    oItem.Visible = oItemColonna.Visible
                    oItem.Desc = oItemColonna.Desc
                    oItem.Index = oItemColonna.Index
                    oItem.Width = oItemColonna.Width
                End If
                oRecordSet.MoveNext()
            End While
            oRecordSet.Close()
            ' Handlers are detached from the old items before clearing, so repeated loads don't
            ' leave handlers on discarded items. Each item is assumed to be a ToolStripMenuItem.
            If ContextMenuColonne.Items.Count > 0 Then
                For Each menu As ToolStripMenuItem In ContextMenuColonne.Items
                    RemoveHandler menu.Click, AddressOf CaptureMenuColonnaItemClick
                Next
            End If
            ContextMenuColonne.Items.Clear()
            Dim de As DictionaryEntry
            ' A SortedList iterates in key order, so the menu lists columns alphabetically by key
            ' (BAR_CODE before CODICE), not by Index. Each item's Tag carries the key used by the
            ' click handler.
            For Each de In oListaColonne
                Dim oItemMenu As clsItemColonna = CType(de.Value, clsItemColonna)
                Dim oMenuItem As New ToolStripMenuItem(oItemMenu.Desc)
                oMenuItem.Tag = oItemMenu.Nome
                oMenuItem.Checked = oItemMenu.Visible
                AddHandler oMenuItem.Click, AddressOf CaptureMenuColonnaItemClick
                ContextMenuColonne.Items.Add(oMenuItem)
            Next
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' Only a right click acts. It ends any cell edit and resets selection first, then opens the
    ''' column menu at the clicked header's screen position. A header click has row index -1, which
    ''' makes GetCellDisplayRectangle return the header cell. Errors are swallowed, so a failure
    ''' just shows no menu.
    ''' </summary>
    Private Sub dgvDoc_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvDoc.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try
                Call CloseEdit()
                Call ResetSelectDgvDiba()
                oCurrentGridEdit = CType(dgvDoc, DataGridView)
                Dim iColumn As Integer = e.ColumnIndex
                Dim iRow As Integer = e.RowIndex
                Dim myNewRectangle As Rectangle = dgvDoc.GetCellDisplayRectangle(iColumn, iRow, False)
                Dim myNewPoint As Point = dgvDoc.PointToScreen(myNewRectangle.Location)
                ContextMenuColonne.Show(myNewPoint)
                ContextMenuColonne.BringToFront()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Toggles the grid column whose name equals the item's Tag and copies the result back to the
    ''' check mark, so the menu follows the grid's actual state. This relies on grid column names
    ''' matching the oListaColonne keys. A missing column raises an exception that is swallowed,
    ''' leaving the check mark unchanged.
    ''' </summary>
    Private Sub CaptureMenuColonnaItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim oMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            Dim strNomeColonna As String = oMenu.Tag.ToString
            dgvDoc.Columns(strNomeColonna).Visible = Not (dgvDoc.Columns(strNomeColonna).Visible)
            oMenu.Checked = dgvDoc.Columns(strNomeColonna).Visible
            Call RicalcolaConfigurazione()
        Catch ex As System.Exception

        End Try
    End Sub
    ''' <summary>
    ''' Replaces this document type's saved layout: it deletes all its rows, then inserts one row
    ''' per oListaColonne entry. It saves what the list holds at call time, not what the grid
    ''' currently shows. Visibility is written as 1 or 0, matching how LoadConfigColonne reads it
    ''' back. Exceptions are swallowed.
    ''' </summary>
    Private Sub SalvaConfigurazione()
        Try
            Dim sb As New StringBuilder
            sb.Append("DELETE FROM LAYOUT_COL_TIPDOC WHERE IDTIP_DOC = :pIDTIP_DOC")
            Connection.ExecuteNonQuery(sb.ToString, New clsParameters(":pIDTIP_DOC", Documento.TipoDocumento.IdTipoDocumento), False)
            Dim de As DictionaryEntry
            For Each de In oListaColonne
                Dim oItem As clsItemColonna = CType(de.Value, clsItemColonna)
                sb = New StringBuilder
                sb.Append("INSERT INTO LAYOUT_COL_TIPDOC (IDTIP_DOC, POS_COLONNA, NOME_COLONNA, DESC_COLONNA, VISIBLE, WIDTH, DATA_AGG)")
                sb.Append("VALUES (:pIDTIP_DOC, :pPOS_COLONNA, :pNOME_COLONNA, :pDESC_COLONNA, :pVISIBLE, :pWIDTH, SYSDATE)")
                Dim oParms As New clsParameters
                oParms.Add(":pIDTIP_DOC", Documento.TipoDocumento.IdTipoDocumento)
                oParms.Add(":pPOS_COLONNA", oItem.Index)
                oParms.Add(":pNOME_COLONNA", oItem.Nome)
                oParms.Add(":pDESC_COLONNA", oItem.Desc)
                ' IIf returns Object, so the parameter receives a boxed 1 or 0.
                oParms.Add(":pVISIBLE", IIf(oItem.Visible, 1, 0))
                oParms.Add(":pWIDTH", oItem.Width)
                Connection.ExecuteNonQuery(sb.ToString, oParms, True)
            Next

        Catch ex As System.Exception

        End Try
    End Sub
#End Region

End Class
