' Drives a dialog that creates or edits an article category: choosing its parent, description,
' image, order printer, statistic code, model, summary flag, soft-order flag and external code.
' The constructor stores the connection and ids, reads the variant-editing switch, then
' InitCategorie fills every combo from the database and preselects the current values when an
' existing id is passed. btnOK_Click validates the input, checks duplicate names against active
' and deleted rows, and, when editing, rejects parents that descend from the category itself
' through CheckCategoriaSuperiore and GetCategorieChilds. It then writes each setting with
' separate statements, each followed by its own COMMIT. The caller reads DialogResult and
' CategoriaCreated afterwards, and can plug in variant editing through
' InterfaceEditVariantiCategoria.
Imports System.IO

Public Class frmNewCategoria
    Inherits ClassiInterfaccia.frmBase

    Private oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' Parent to preselect in cmbCategorie: 0 selects the "Nessuna categoria superiore" entry, a
    ''' positive id selects that row, and the default -1 matches no entry, so the user must pick one
    ''' before OK passes validation. When editing, InitCategorie overwrites it with the category's
    ''' real parent.
    ''' </summary>
    Private nIdCategoriaProposed As Long = 0
    ''' <summary>
    ''' Id of the category being edited, or 0 when creating; many save steps in btnOK_Click and the
    ''' enabling of btnVarianti run only when it is greater than 0.
    ''' </summary>
    Private nIdCategoria As Long = 0
    Private oIdStatistico As ClassiInterfaccia.clsItemComboStandard = Nothing
    ''' <summary>
    ''' Filled by btnOK_Click only when every check passes, with id 0, the typed description, the
    ''' chosen parent id and the picture; the caller reads it after a DialogResult of OK.
    ''' </summary>
    Public CategoriaCreated As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo = Nothing

    ''' <summary>
    ''' Optional callback used by btnVarianti_Click; set through InterfaceEditVariantiCategoria,
    ''' which also enables the button.
    ''' </summary>
    Private oIEditVariantiCategoria As IEditVariantiCategoria = Nothing
    Private lCanEditVariantiPerCategoria As Boolean = True '--- abilitazione globale a modificare le varianti di una categoria

    ''' <summary>
    ''' Costruttore
    ''' Il parametro IdCategoriaProposed
    ''' - se = 0 indica che la categoria viene creata come da toplevel (nessuna categoria superiore)
    ''' - se > 0 indica la categoria superiore proposta, quindi selezionabile nell'elenco
    ''' </summary>
    ''' <param name="Connection"></param>
    ''' <param name="IdCategoriaProposed"></param>
    ''' <remarks></remarks>
    Sub New(ByVal Connection As Priradex.Data.IConnection, _
            Optional ByVal IdCategoriaProposed As Long = -1, _
            Optional ByVal IdCategoriaEdited As Long = 0)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.oConnection = Connection
        ' Both ids must be stored before InitCategorie runs, because it reads them to choose
        ' selections and decide between create and edit mode.
        nIdCategoriaProposed = IdCategoriaProposed
        nIdCategoria = IdCategoriaEdited

        InitCanEditVariantiPerCategoria()
        InitCategorie()

    End Sub

    ''' <summary>
    ''' Reads the FLG_EDT_VARIANTI_CATEGORIA general property; the switch is consulted only in
    ''' btnVarianti_Click.
    ''' </summary>
    Private Sub InitCanEditVariantiPerCategoria()

        lCanEditVariantiPerCategoria = True

        Try
            ' A missing row, a null VALORE or any other text keeps editing allowed; only the exact
            ' text "DISABILITATO" turns it off. A query error is swallowed, leaving the True set
            ' just above.
            Dim ors As Priradex.Data.IRecordSet = oConnection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA='FLG_EDT_VARIANTI_CATEGORIA'")
            If ors.EOF Then
                lCanEditVariantiPerCategoria = True

            ElseIf ors.Fields("VALORE").IsNull Then
                lCanEditVariantiPerCategoria = True
            ElseIf ors.Fields("VALORE").Value.ToString = "DISABILITATO" Then
                lCanEditVariantiPerCategoria = False
            Else
                lCanEditVariantiPerCategoria = True

            End If

        Catch ex As Exception
            '--- E' andata buona lo stesso
        End Try

    End Sub

    Public Property InterfaceEditVariantiCategoria() As IEditVariantiCategoria
        Get
            Return oIEditVariantiCategoria
        End Get
        Set(ByVal value As IEditVariantiCategoria)
            oIEditVariantiCategoria = value
            ' The button is enabled only with an interface assigned and an existing category id,
            ' since variants are edited by category id; with nIdCategoria = 0 it stays disabled
            ' even after assignment.
            If (oIEditVariantiCategoria Is Nothing = False) _
                    AndAlso (nIdCategoria > 0) Then
                btnVarianti.Enabled = True
            Else
                btnVarianti.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Loads every combo and, in edit mode, the current values of the category. The whole body sits
    ''' in one Try with an empty Catch, so an error in any query silently leaves the remaining
    ''' controls unfilled.
    ''' </summary>
    Private Sub InitCategorie()

        Dim sQuery As String = ""
        Dim rs As Priradex.Data.IRecordSet = Nothing

        Try

            sQuery = "select * from categoria_articoli order by descr"
            rs = oConnection.ExecuteQuery(sQuery)

            Dim nDefaultModello As Long = 0
            Dim defaultComandeSoft As Boolean = False

            If nIdCategoria > 0 Then

                ' Edit mode: the category object supplies description, image, summary flag,
                ' external code, default model, soft flag and parent, and the parent replaces the
                ' proposed id so the combo shows the real one.
                Dim oCategoria As New ClassiArticoli.clsCategoriaArticolo(nIdCategoria, oConnection)

                defaultComandeSoft = oCategoria.ComandeSoft

                If oCategoria.CategoriaPadre Is Nothing = True Then
                    nIdCategoriaProposed = 0
                Else
                    nIdCategoriaProposed = oCategoria.CategoriaPadre.IdCategoria
                End If

                Me.TextForm = "Modifica " & oCategoria.Descr

                txtDESCR.Text = oCategoria.Descr
                pctCategoria.Image = oCategoria.Image

                chkCATEGORIA_RIEPILOGO.Checked = oCategoria.RiepilogoEnabled
                txtCodExtern.Text = oCategoria.CodExtern

                nDefaultModello = oCategoria.IdModelloArticolo

            Else
                ' For a new category the statistic and external codes stay disabled because
                ' btnOK_Click saves them only when nIdCategoria is greater than 0.
                cmbCodiceStatistico.Enabled = False
                txtCodExtern.Enabled = False

            End If

            sQuery = "select * from categoria_articoli order by descr"
            rs = oConnection.ExecuteQuery(sQuery)

            cmbCategorie.Items.Clear()
            ' The first entry, id 0, stands for "no parent"; it is selected here only when the
            ' proposed parent is 0.
            cmbCategorie.Items.Add(New ClassiArticoli.clsCategoriaArticolo(0, "Nessuna categoria superiore"))

            If nIdCategoriaProposed = 0 Then
                cmbCategorie.SelectedIndex = cmbCategorie.Items.Count - 1
            End If

            While rs.EOF = False

                cmbCategorie.Items.Add(New ClassiArticoli.clsCategoriaArticolo( _
                                        rs.Fields("idcategoria").Value, _
                                        rs.Fields("descr").Value.ToString _
                                        ))

                ' Selects the row matching the proposed parent as rows are added; for example,
                ' with nIdCategoriaProposed = 12 the entry for id 12 becomes selected, and with -1
                ' nothing matches.
                If rs.Fields("idcategoria").Value = nIdCategoriaProposed Then
                    cmbCategorie.SelectedIndex = cmbCategorie.Items.Count - 1
                End If

                rs.MoveNext()

            End While

            rs.Close()

            cmbCategorie.Enabled = cmbCategorie.Items.Count > 0

            cmbStampanteOrdini.Items.Clear()
            ' Index 0 is the "Nessuna stampante" entry with IdPrint 0; later code treats
            ' SelectedIndex > 0 as "a real printer chosen". The combo is enabled only when the
            ' stampanti table returns at least one row.
            cmbStampanteOrdini.Items.Add(New clsItemStampanteOrdine(0, "Nessuna stampante"))
            cmbStampanteOrdini.Enabled = False

            ' Printer loading has its own Try, so a failure here leaves the combo partly filled
            ' but still lets the statistic codes and models load.
            Try

                sQuery = "select * from stampanti order by nome"
                rs = oConnection.ExecuteQuery(sQuery)

                If rs.EOF = False Then
                    cmbStampanteOrdini.Enabled = True
                End If

                While rs.EOF = False
                    cmbStampanteOrdini.Items.Add(New clsItemStampanteOrdine( _
                                            rs.Fields("idprint").Value, _
                                            rs.Fields("nome").Value.ToString _
                                            ))
                    rs.MoveNext()
                End While

                rs.Close()

                ' In create mode nIdCategoria is 0 here, so this query runs with idcategoria = 0.
                sQuery = "select * from stampanti_categoria where idcategoria = " & nIdCategoria.ToString
                rs = oConnection.ExecuteQuery(sQuery)

                If rs.EOF = False Then

                    ' Scans all entries and selects the one whose IdPrint matches the stored
                    ' printer; if none matches, the selection is left unchanged.
                    For Each item As clsItemStampanteOrdine In cmbStampanteOrdini.Items
                        If item.IdPrint = rs.Fields("idprint").Value Then
                            cmbStampanteOrdini.SelectedItem = item
                        End If
                    Next

                Else
                    cmbStampanteOrdini.SelectedIndex = 0
                End If

                rs.Close()

            Catch ex As Exception

            End Try

            Dim IdStatistico As Long = 0
            If nIdCategoria > 0 Then
                ' Reads the category's current statistic code; it stays 0 when the category is
                ' new, the row is missing or the column is null.
                sQuery = "select IDSTATISTICO from CATEGORIA_ARTICOLI where IDCATEGORIA = " & _
                        nIdCategoria.ToString
                rs = oConnection.ExecuteQuery(sQuery)

                If rs.EOF = False Then
                    If rs.Fields("idstatistico").IsNull = False Then
                        IdStatistico = Long.Parse(rs.Fields("idstatistico").Value.ToString)
                    End If
                End If

                rs.Close()

            End If

            cmbCodiceStatistico.Items.Clear()

            sQuery = "select * from CODICI_STATISTICI order by IDSTATISTICO"
            rs = oConnection.ExecuteQuery(sQuery)

            While rs.EOF = False

                Dim itm As New ClassiInterfaccia.clsItemComboStandard( _
                                Long.Parse(rs.Fields("idstatistico").Value.ToString), _
                                rs.Fields("descr").Value.ToString _
                                )

                cmbCodiceStatistico.Items.Add(itm)

                ' Selects the code read above as the items are added; the comparison uses the
                ' parsed IDSTATISTICO of each row.
                If itm.Id = IdStatistico Then
                    cmbCodiceStatistico.SelectedItem = itm
                End If

                rs.MoveNext()

            End While

            rs.Close()

            cmbModello.Items.Clear()
            cmbModello.Enabled = False

            sQuery = "select idmodello, descr from nomi_modelli_articoli order by descr"
            rs = oConnection.ExecuteQuery(sQuery)

            While rs.EOF = False

                Dim itmModello As New ClassiInterfaccia.clsItemComboStandard( _
                                Long.Parse(rs.Fields("idmodello").Value.ToString), _
                                rs.Fields("descr").Value.ToString _
                                )

                cmbModello.Items.Add(itmModello)

                ' Preselects the category's model; nDefaultModello stays 0 for a new category.
                If nDefaultModello = itmModello.Id Then
                    cmbModello.SelectedItem = itmModello
                End If

                rs.MoveNext()

            End While

            rs.Close()

            cmbModello.Enabled = cmbModello.Items.Count > 0

            ' The box is checked when the category's ComandeSoft is False; btnOK_Click writes
            ' IDPRINT_SOFT = 0 for checked and 1 for unchecked.
            chkCATEGORIA_SOFT.Checked = defaultComandeSoft = False
            ' The soft flag can only be changed when a real printer (index above 0) is selected;
            ' cmbStampanteOrdini_SelectedIndexChanged keeps this in step afterwards.
            chkCATEGORIA_SOFT.Enabled = cmbStampanteOrdini.Enabled AndAlso cmbStampanteOrdini.SelectedIndex > 0

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSfoglia.Click

        ' The image is loaded only if the dialog is confirmed and the file still exists; a load
        ' failure shows an unsupported-format message and keeps the previous picture.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK _
            AndAlso (System.IO.File.Exists(OpenFileDialog.FileName) = True) Then

            Try
                pctCategoria.Image = Image.FromFile(OpenFileDialog.FileName)
            Catch ex As Exception
                ClassiInterfaccia.BoxMsgBox.Message("Formato immagine non supportato.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try

        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Each statement below is committed on its own. An exception midway leaves the earlier
        ' steps saved; the outer catch reports it and DialogResult is not set, so the dialog
        ' stays open.
        Try

            Dim sQuery As String = ""
            Dim rs As Priradex.Data.IRecordSet

            Dim resultOK As Boolean = True

            Dim resultRollback As Boolean = False

            If resultOK Then
                ' Validation runs in order: parent selected, then non-blank description, then
                ' duplicate names; each failing step shows a message and blocks every later step
                ' through resultOK.
                resultOK = cmbCategorie.SelectedItem Is Nothing = False
                If resultOK = False Then
                    ClassiInterfaccia.BoxMsgBox.Message("Indicare una categoria superiore", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    cmbCategorie.Focus()
                End If
            End If

            If resultOK Then
                resultOK = txtDESCR.Text.Trim <> ""
                If resultOK = False Then
                    ClassiInterfaccia.BoxMsgBox.Message("Indicare una descrizione.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    txtDESCR.Focus()
                End If
            End If

            If resultOK Then
                '--- inserimento o update

                sQuery = "select idcategoria from categoria_articoli where idstato_riga = 0 and upper(descr) = '" & txtDESCR.Text.Trim.ToUpper.Replace("'", "''") & "'"
                If nIdCategoria > 0 Then
                    sQuery = sQuery & " and idcategoria <> " & nIdCategoria.ToString
                End If

                rs = oConnection.ExecuteQuery(sQuery)
                resultOK = rs.EOF
                rs.Close()

                If resultOK = False Then
                    ClassiInterfaccia.BoxMsgBox.Message("Descrizione categoria duplicata", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    '=== controllo se ce ne è una cancellata con lo stesso nome
                    Dim IdCategoriaEliminata As Long = 0
                    ' Same name check against deleted rows (idstato_riga = 1). If the user agrees,
                    ' that row is reactivated and the save stops with resultRollback set; if the
                    ' user declines, resultOK remains True and saving continues.
                    sQuery = "select idcategoria from categoria_articoli where idstato_riga = 1 and upper(descr) = '" & txtDESCR.Text.Trim.ToUpper.Replace("'", "''") & "'"
                    If nIdCategoria > 0 Then
                        sQuery = sQuery & " and idcategoria <> " & nIdCategoria.ToString
                    End If

                    rs = oConnection.ExecuteQuery(sQuery)
                    If rs.EOF = False Then
                        If rs.Fields("idcategoria").IsNull = False Then
                            IdCategoriaEliminata = rs.Fields("idcategoria").Value
                        End If
                        If ClassiInterfaccia.BoxMsgBox.Message("Descrizione categoria duplicata con una categoria precedentemente eliminata." & vbCrLf & _
                                       "Ripristinarla ?", _
                                       MsgBoxStyle.YesNo Or MsgBoxStyle.Information, _
                                       ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                            sQuery = "update categoria_articoli set idstato_riga = 0 where idcategoria = " & IdCategoriaEliminata.ToString
                            oConnection.ExecuteNonQuery(sQuery, False)
                            oConnection.ExecuteNonQuery("COMMIT", False)

                            ' Marks that a deleted category was restored, so the dialog closes
                            ' with Abort instead of OK.
                            resultRollback = True

                            resultOK = False
                        End If
                    End If
                    rs.Close()

                End If

            End If

            ' Parent loop checks apply only when editing, since a new category has no descendants
            ' yet.
            If resultOK AndAlso nIdCategoria > 0 Then
                '--- controllo di  sequenza con tutte quelle inferiori
                resultOK = CheckCategoriaSuperiore( _
                                nIdCategoria, _
                                DirectCast(cmbCategorie.SelectedItem, ClassiArticoli.clsCategoriaArticolo).IdCategoria _
                                )

            End If

            If resultOK Then

                CategoriaCreated = New ClassiArticoli.clsCategoriaArticolo( _
                        0, _
                        txtDESCR.Text, _
                        DirectCast(cmbCategorie.SelectedItem, ClassiArticoli.clsCategoriaArticolo).IdCategoria, _
                        oConnection)

                CategoriaCreated.Image = pctCategoria.Image

            End If

            ' All printer writes depend on nIdCategoria > 0: an existing link row is updated to
            ' the chosen printer or deleted when index 0 is chosen, and a link row is inserted
            ' only when none exists and a real printer is chosen.
            If resultOK And cmbStampanteOrdini.Enabled Then

                If nIdCategoria > 0 Then

                    sQuery = "select * from stampanti_categoria where idcategoria = " & nIdCategoria.ToString

                    rs = oConnection.ExecuteQuery(sQuery)

                    If rs.EOF = False Then
                        If cmbStampanteOrdini.SelectedIndex > 0 Then
                            sQuery = "update stampanti_categoria set idprint = " & DirectCast(cmbStampanteOrdini.SelectedItem, clsItemStampanteOrdine).IdPrint.ToString & _
                                        " where idcategoria = " & nIdCategoria.ToString
                            oConnection.ExecuteNonQuery(sQuery, False)
                        Else
                            sQuery = "delete from stampanti_categoria where idcategoria = " & nIdCategoria.ToString
                            oConnection.ExecuteNonQuery(sQuery, False)
                        End If
                        oConnection.ExecuteNonQuery("commit", False)
                    Else
                        If cmbStampanteOrdini.SelectedIndex > 0 Then
                            sQuery = "insert into stampanti_categoria (idprint, idcategoria) values(" & DirectCast(cmbStampanteOrdini.SelectedItem, clsItemStampanteOrdine).IdPrint.ToString & "," & nIdCategoria.ToString & ")"
                            oConnection.ExecuteNonQuery(sQuery, False)
                            oConnection.ExecuteNonQuery("commit", False)
                        End If
                    End If
                    rs.Close()

                End If

            End If

            ' Skipped when no statistic code is selected, which happens for example after
            ' btnCodTabStatis_Click reloads the list without restoring the selection.
            If resultOK AndAlso nIdCategoria > 0 AndAlso (Not cmbCodiceStatistico.SelectedItem Is Nothing) Then
                sQuery = "update CATEGORIA_ARTICOLI set IDSTATISTICO = " & _
                            DirectCast(cmbCodiceStatistico.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id & _
                        " where IDCATEGORIA = " & nIdCategoria.ToString

                oConnection.ExecuteNonQuery(sQuery, False)
                oConnection.ExecuteNonQuery("COMMIT", False)
            End If

            If resultOK AndAlso nIdCategoria > 0 Then
                ' The summary flag is stored as "1" or "0".
                sQuery = "update CATEGORIA_ARTICOLI set RIEPILOGO_ENABLED = " & _
                    IIf(chkCATEGORIA_RIEPILOGO.Checked, "1", "0") & _
                        " where IDCATEGORIA = " & nIdCategoria.ToString

                oConnection.ExecuteNonQuery(sQuery, False)
                oConnection.ExecuteNonQuery("COMMIT", False)
            End If

            If resultOK AndAlso nIdCategoria > 0 AndAlso (Not cmbModello.SelectedItem Is Nothing) Then
                ' Model update has its own Try with an empty Catch, so a failure here does not
                ' stop the external code and soft flag steps.
                Try

                    sQuery = "update CATEGORIA_ARTICOLI set IDMODELLO_ARTICOLO = " & _
                        DirectCast(cmbModello.SelectedItem, ClassiInterfaccia.clsItemComboStandard).Id.ToString & _
                            " where IDCATEGORIA = " & nIdCategoria.ToString

                    oConnection.ExecuteNonQuery(sQuery, False)
                    oConnection.ExecuteNonQuery("COMMIT", False)


                Catch ex As Exception
                    'OK
                End Try
            End If


            If resultOK AndAlso nIdCategoria > 0 Then
                ' The external code is replaced rather than updated: the old decode row is always
                ' deleted, and a new one is inserted only when the text box is not empty.
                sQuery = "delete from decode_categoria_articoli where idcategoria = " & nIdCategoria.ToString
                oConnection.ExecuteNonQuery(sQuery, False)
                oConnection.ExecuteNonQuery("COMMIT", False)

                If txtCodExtern.Text <> "" Then
                    sQuery = "insert into decode_categoria_articoli (idcategoria, cod_extern) " & _
                                "values(" & nIdCategoria.ToString & ",'" & txtCodExtern.Text.Replace("'", "''") & "')"
                    oConnection.ExecuteNonQuery(sQuery, False)
                    oConnection.ExecuteNonQuery("COMMIT", False)
                End If

            End If

            If resultOK Then

                Try

                    ' Runs in both create and edit mode with the current nIdCategoria; a checked
                    ' box writes 0, an unchecked one writes 1, and any error is ignored.
                    sQuery = "update CATEGORIA_ARTICOLI set IDPRINT_SOFT = " & IIf(chkCATEGORIA_SOFT.Checked, 0, 1) & _
                                " where IDCATEGORIA = " & nIdCategoria.ToString

                    oConnection.ExecuteNonQuery(sQuery, False)
                    oConnection.ExecuteNonQuery("COMMIT", False)
                Catch ex As Exception

                End Try

            End If

            ' OK means saved; Abort means a deleted category with the same name was restored
            ' instead.
            If resultOK Then
                DialogResult = Windows.Forms.DialogResult.OK
            ElseIf resultRollback Then
                DialogResult = Windows.Forms.DialogResult.Abort
            End If

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante il salvataggio: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try

    End Sub

    ''' <summary>
    ''' Requires the interface, an existing category and the global switch read from
    ''' PROPRIETA_GENERALI; if any is missing the click does nothing.
    ''' </summary>
    Private Sub btnVarianti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVarianti.Click
        If oIEditVariantiCategoria Is Nothing = False Then
            If nIdCategoria > 0 _
               AndAlso lCanEditVariantiPerCategoria = True Then
                oIEditVariantiCategoria.EditVariantiCategoria(nIdCategoria)
            End If
        End If
    End Sub

    Private Sub btnChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Returns False when the chosen parent is the category itself or any of its descendants,
    ''' showing a message in either case. An id of 0 on either side (no parent, or a new category)
    ''' passes without checks. Example: editing id 5 whose child 9 has child 14, choosing 14 as
    ''' parent is rejected because 14 is among the descendants of 5.
    ''' </summary>
    Private Function CheckCategoriaSuperiore(ByVal IdCategoria As Long, ByVal IdCategoriaPadre As Long) As Boolean

        Dim lResult As Boolean = True

        If IdCategoriaPadre > 0 And IdCategoria > 0 Then

            If IdCategoriaPadre = IdCategoria Then
                lResult = False
                ClassiInterfaccia.BoxMsgBox.Message( _
                            "Impossibile indicare come categoria superiore la categoria stessa.", _
                            MsgBoxStyle.Critical, _
                            ContentAlignment.MiddleCenter)
            Else
                Dim sl As SortedList = GetCategorieChilds(IdCategoria)

                ' Membership is tested on the SortedList keys, which are the descendant ids
                ' collected by GetCategorieChilds.
                lResult = sl.ContainsKey(IdCategoriaPadre) = False

                If lResult = False Then

                    Dim sText As String = ""
                    Dim oCheckNode As clsCategoriaNodeCheck
                    For Each item As DictionaryEntry In sl
                        oCheckNode = DirectCast(item.Value, clsCategoriaNodeCheck)
                        ' Builds an indented tree listing for the error message: each node is
                        ' indented by Livello * 3 spaces, added once here and again on the next
                        ' line, and nodes whose parent is the chosen parent are shown in double
                        ' quotes.
                        sText = sText & " ".PadRight(oCheckNode.Livello * 3, " "c)
                        If oCheckNode.IdCategoriaPadre = IdCategoriaPadre Then
                            sText = sText & " ".PadRight(oCheckNode.Livello * 3, " "c) & """" & oCheckNode.Descrizione & """"
                        Else
                            sText = sText & " ".PadRight(oCheckNode.Livello * 3, " "c) & oCheckNode.Descrizione
                        End If
                        sText = sText & vbCrLf
                    Next

                    ClassiInterfaccia.BoxMsgBox.Message( _
                                False, _
                                "Impossibile indicare come categoria superiore una categoria" & vbCrLf & _
                                "che Direttamente o Indirettamente deviva dalla categoria " & vbCrLf & txtDESCR.Text & vbCrLf & _
                                vbCrLf & sText, _
                                MsgBoxStyle.Critical, _
                                ContentAlignment.MiddleLeft)

                End If
            End If

        End If

        Return lResult

    End Function

    ''' <summary>
    ''' Collects every descendant of IdCategoria by depth-first walking with an explicit stack,
    ''' keyed by id; the starting category itself is never added. Any error, including a duplicate
    ''' key on Add, is swallowed and the entries gathered so far are returned.
    ''' </summary>
    Private Function GetCategorieChilds(ByVal IdCategoria As Long) As SortedList

        Dim sl As New SortedList

        Dim sQuery As String = ""
        Dim rs As Priradex.Data.IRecordSet = Nothing

        Dim IdCategoriaCurr As Long = 0

        '--- qui si potrebbe vedere un algoritmo ragionevolmente intelligente per 
        '--- realizzare una sorta di ordinamento a somiglianza dell'articolato di Windows Explorer:
        '--- sottodirectory prima dei file (file ossia articoli ;-) e nomi in ordine alfabetico,
        '--- naturalmente.
        '--- Per il momento la sequenza sarà una simpatica mix.
        Dim st As New Stack
        Dim bCont As Boolean = True

        Try

            st.Push(IdCategoria)

            While bCont

                IdCategoriaCurr = st.Pop
                ' The root is popped first and skipped, so only its descendants become entries.
                If IdCategoriaCurr <> IdCategoria Then
                    sl.Add(IdCategoriaCurr, _
                           New clsCategoriaNodeCheck(IdCategoriaCurr, oConnection))
                End If

                ' Children are read in descending description order so that, popped from the
                ' stack, they are visited in ascending order; the SortedList nonetheless returns
                ' them ordered by id.
                sQuery = "select * from categoria_articoli where idcategoria_padre = " & IdCategoriaCurr.ToString & _
                            " order by descr desc"

                rs = oConnection.ExecuteQuery(sQuery)

                If rs.EOF = False Then
                    While rs.EOF = False
                        st.Push(rs.Fields("idcategoria").Value)
                        rs.MoveNext()
                    End While
                End If
                rs.Close()

                ' The loop ends when the stack is empty, that is, after every reachable child has
                ' been queried once.
                bCont = st.Count > 0

            End While

        Catch ex As Exception

        End Try

        Return sl

    End Function

    ''' <summary>
    ''' Snapshot of one descendant for the loop check message: its parent id and description come
    ''' from categoria_articoli, and Livello drives the indentation.
    ''' </summary>
    Private Class clsCategoriaNodeCheck
        Public IdCategoria As Long = 0
        Public IdCategoriaPadre As Long = 0

        Public Descrizione As String = ""
        Public Livello As Long = 0

        Public Sub New(ByVal IdCategoria As Long, ByVal Connection As Priradex.Data.IConnection)
            Me.IdCategoria = IdCategoria

            ' The level comes from clsCategoriaArticolo.GetLevel; the row read below has its own
            ' Try, so the other fields stay at 0 and "" if the query fails or the row is missing.
            Livello = ClassiArticoli.clsCategoriaArticolo.GetLevel(IdCategoria, Connection)

            Try

                Dim sQuery = "select * from categoria_articoli where idcategoria = " & Me.IdCategoria.ToString
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sQuery)

                If rs.EOF = False Then
                    ' A null parent becomes 0 and a null description becomes an empty string.
                    IdCategoriaPadre = IIf(rs.Fields("idcategoria_padre").IsNull, _
                                           0, rs.Fields("idcategoria_padre").Value)

                    Descrizione = IIf(rs.Fields("descr").IsNull, _
                                           "", rs.Fields("descr").Value.ToString)
                End If

            Catch ex As Exception

            End Try

        End Sub
    End Class


    Private Sub frmNewCategoria_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Puts the cursor on the description once the form is visible, as it is the first required
        ' field.
        txtDESCR.Select()
    End Sub

    Private Sub cmbCodiceStatistico_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbCodiceStatistico.KeyPress
        ' Converts typed characters to upper case while the user types in the statistic code
        ' combo.
        e.KeyChar = Char.ToUpper(e.KeyChar)
    End Sub

    Private Sub btnCodTabStatis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCodTabStatis.Click

        ' After the code table dialog closes, the combo is refilled so new or changed codes
        ' appear; no item is reselected, so the user must choose one again.
        Dim frmCodStatisCategoria = New frmCodStatisCategorie(oConnection)

        frmCodStatisCategoria.ShowDialog()

        frmCodStatisCategoria.Close()
        frmCodStatisCategoria.Dispose()

        cmbCodiceStatistico.Items.Clear()

        Dim sQuery = "select * from CODICI_STATISTICI order by IDSTATISTICO"
        Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sQuery)

        While rs.EOF = False

            Dim itm As New ClassiInterfaccia.clsItemComboStandard( _
                            Long.Parse(rs.Fields("idstatistico").Value.ToString), _
                            rs.Fields("descr").Value.ToString _
                            )

            cmbCodiceStatistico.Items.Add(itm)

            rs.MoveNext()

        End While

        rs.Close()

    End Sub

    Private Sub chkCATEGORIA_RIEPILOGO_Click(sender As Object, e As EventArgs) Handles chkCATEGORIA_RIEPILOGO.Click
        ' Inverts the Checked state inside the click handler.
        chkCATEGORIA_RIEPILOGO.Checked = Not chkCATEGORIA_RIEPILOGO.Checked
    End Sub

    Private Sub cmbStampanteOrdini_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStampanteOrdini.SelectedIndexChanged
        ' Without a real printer (index 0 or none) the soft flag is disabled and forced to
        ' checked, which btnOK_Click saves as IDPRINT_SOFT = 0.
        chkCATEGORIA_SOFT.Enabled = cmbStampanteOrdini.SelectedIndex > 0
        If chkCATEGORIA_SOFT.Enabled = False Then
            chkCATEGORIA_SOFT.Checked = True
        End If
    End Sub

    Private Sub chkCATEGORIA_SOFT_Click(sender As Object, e As EventArgs) Handles chkCATEGORIA_SOFT.Click
        ' Inverts the Checked state inside the click handler.
        chkCATEGORIA_SOFT.Checked = Not chkCATEGORIA_SOFT.Checked
    End Sub

    ''' <summary>
    ''' Combo entry for an order printer; IdPrint 0 is the "no printer" entry, and ToString returns
    ''' Nome so the combo shows the printer name.
    ''' </summary>
    Public Class clsItemStampanteOrdine

        Public IdPrint As Long = 0
        Public Nome As String = ""

        Public Sub New(ByVal IdPrint As Long, ByVal Nome As String)
            Me.IdPrint = IdPrint
            Me.Nome = Nome
        End Sub

        Public Overrides Function ToString() As String
            Return Nome
        End Function

    End Class


End Class
