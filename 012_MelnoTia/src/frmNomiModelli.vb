' Shows the model names of one of two tables, chosen by TipoTabella ("ARTICOLI" or "LISTINI"), in
' a grid, and lets the user add a name after a duplicate check. The constructor stores the
' caller's connection and table type, fills the grid and hands both to the UsrEditModello editor.
' Selecting a grid row passes that row's id to the editor. The fields nIdModello, lEditNome and
' lAppendNome are shared by the edit methods and SaveNome, which reads them to choose between
' insert and update. After a successful save the grid is reloaded from the database.
Imports Priradex.Data
Public Class frmNomiModelli
    ''' <summary>
    ''' Supplied by the caller and used by every query here; the form never opens or closes it.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ' Id Modello in editing
    Private nIdModello As Long = 0
    ''' <summary>
    ''' SaveNome and the Save button do nothing unless this is True, so an edit method must run
    ''' before saving.
    ''' </summary>
    Private lEditNome As Boolean = False
    ''' <summary>
    ''' True means SaveNome inserts; False means it updates and leaves the current id out of the
    ''' duplicate check.
    ''' </summary>
    Private lAppendNome As Boolean = False
    ''' <summary>
    ''' Picks the table pair in every query; with any other value the SQL strings stay empty.
    ''' </summary>
    Private TipoTabella As String = ""

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal TipoTabella As String)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Inserire il codice di inizializzazione dopo la chiamata a InitializeComponent()
        ' Connessione al database
        oConnection = Connection

        ' Must be set before LoadGridNomi, which builds its query from it.
        Me.TipoTabella = TipoTabella

        ' Carica la griglia dei modelli
        LoadGridNomi()

        ' The editor gets the same connection and table type, so both work on the same table
        ' family.
        UsrEditModello.InitEditorModelli(oConnection, Me.TipoTabella)


    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closes with OK even if an edit is still pending; nothing is saved here.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnNEW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEW.Click
        EditNomiAppend()
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        ' Flags are cleared only when the save succeeds, so after a duplicate or an error the edit
        ' stays open for correction.
        If lEditNome Then
            If SaveNome() Then
                lEditNome = False
                lAppendNome = False
                LoadGridNomi()
            End If
        End If
    End Sub
#Region "Grid Modelli"
    ' Inizializza Grid dei modelli
    Private Sub InitGridNomi()
        dgvNomi.Rows.Clear()
        dgvNomi.Columns.Clear()

        Dim DvgColumn As DataGridViewColumn
        DvgColumn = New DataGridViewTextBoxColumn()
        ' Hidden id column; the selection handler finds it through GetColIndexNomi to read the id.
        DvgColumn.DataPropertyName = "IDMODELLO"
        DvgColumn.Visible = False
        dgvNomi.Columns.Add(DvgColumn)

        DvgColumn = New DataGridViewTextBoxColumn()
        DvgColumn.DataPropertyName = "DESCR"
        DvgColumn.Visible = True
        DvgColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvNomi.Columns.Add(DvgColumn)
    End Sub
    ' Aggiunge gridrow al Grid Modelli
    Private Sub AddRowGridNomi(ByVal oRS As IRecordSet)
        Dim DvgRow As New DataGridViewRow
        Dim oDataGridCol As DataGridViewColumn

        ' Cells are added in column order, each filled from the recordset field whose name matches
        ' the column's DataPropertyName; a lookup that throws leaves that cell out of the row.
        For Each oDataGridCol In dgvNomi.Columns
            Try
                Dim dvgCell As New DataGridViewTextBoxCell
                dvgCell.Value = oRS.Fields(oDataGridCol.DataPropertyName).Value.ToString
                DvgRow.Cells.Add(dvgCell)
            Catch ex As Exception

            End Try
        Next

        dgvNomi.Rows.Add(DvgRow)
    End Sub
    ' Ritorna colonna
    Private Function GetColIndexNomi(ByVal PropertyName As String) As Integer
        Dim oDataGridCol As DataGridViewColumn
        Dim nRet As Integer = -1

        ' The first column with a matching property name wins; if none matches, -1 is returned.
        For Each oDataGridCol In dgvNomi.Columns
            If oDataGridCol.DataPropertyName = PropertyName Then
                nRet = oDataGridCol.Index
                Exit For
            End If
        Next
        Return nRet
    End Function
    ' Carica grid Modelli
    Private Sub LoadGridNomi()

        ' Columns and rows are rebuilt on every load, so earlier rows never remain.
        InitGridNomi()

        Try
            ' Grid dei modelli
            Dim oRs As IRecordSet
            Dim sSQL As String = ""
            If TipoTabella = "ARTICOLI" Then
                ' Only ids above zero are listed, sorted by description.
                sSQL = "select * from nomi_modelli_articoli where idmodello > 0 order by descr"
            ElseIf TipoTabella = "LISTINI" Then
                sSQL = "select * from nomi_modelli_listini where idmodello > 0 order by descr"
            End If
            oRs = oConnection.ExecuteQuery(sSQL)

            While Not oRs.EOF
                AddRowGridNomi(oRs)
                oRs.MoveNext()
            End While

            oRs.Close()
        Catch ex As Exception
            ' Any failure while querying is shown to the user, and the grid keeps the rows added
            ' so far.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
        End Try


    End Sub
    ' Eventi selection changed, carica i metadati del modello
    Private Sub dgvNomi_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvNomi.SelectionChanged
        ' CurrentRow is Nothing when the grid is empty or has no current cell.
        If dgvNomi.CurrentRow IsNot Nothing Then
            Try
                ' This local shadows the nIdModello field, so only the editor receives the id; if
                ' parsing fails the editor keeps its previous id.
                Dim nIdModello As Long = Long.Parse(dgvNomi.CurrentRow.Cells(GetColIndexNomi("IDMODELLO")).Value.ToString)

                UsrEditModello.IdModello = nIdModello

            Catch ex As Exception

            End Try

        End If
    End Sub
#End Region


    ' Reset Nome modello
    Private Sub ResetEditNomi()
        ' Pulisce i campi
        txtDescr.Text = ""
        ' Both buttons are disabled here; each edit method re-enables the ones it needs.
        btnCANC.Enabled = False
        btnSAVE.Enabled = False
    End Sub
    Private Sub EditNomiAppend()
        ResetEditNomi()
        ' Assegna un idmodello di editing = 0
        nIdModello = 0

        ' Insert mode with id 0, so SaveNome builds an insert and checks duplicates against every
        ' row.
        lEditNome = True
        lAppendNome = True
        ' Attiva i tasti di controllo
        btnCANC.Enabled = True
        btnSAVE.Enabled = True
        ' Seleziona il testo del nome e attiva il focus
        txtDescr.SelectAll()
        txtDescr.Focus()
    End Sub
    ''' <summary>
    ''' Loads the current row's description into txtDescr in modify mode; if reading the row throws,
    ''' the fields stay reset and the flags keep their previous values.
    ''' </summary>
    Private Sub EditNomiModify()
        ' Mette in edit il tipo modello in lista
        If dgvNomi.CurrentRow IsNot Nothing Then

            ResetEditNomi()
            ' Assegna l'id relativo selezionato nella lista
            Try
                ' Legge dati dalla grid e assegna i campi relativi
                nIdModello = Long.Parse(dgvNomi.CurrentRow.Cells(GetColIndexNomi("IDPROPRIETA")).Value.ToString)
                txtDescr.Text = dgvNomi.CurrentRow.Cells(GetColIndexNomi("DESCR")).Value.ToString
                ' Attiva i tasti di controllo
                btnCANC.Enabled = False
                btnSAVE.Enabled = True
                lEditNome = True
                lAppendNome = False
                ' Seleziona il testo del nome e attiva il focus
                txtDescr.SelectAll()
                txtDescr.Focus()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ' Salva nomi modelli
    Private Function SaveNome() As Boolean
        Dim ret As Boolean = False
        Dim sSQL As String = ""
        Try
            If lEditNome Then
                ' Se ha modificato un nome lo controlla, immette se non presente
                If TipoTabella = "ARTICOLI" Then
                    ' Single quotes are doubled so the text stays inside the SQL string literal.
                    sSQL = "select * from nomi_modelli_articoli where descr = '" & txtDescr.Text.Replace("'", "''") & "'"
                ElseIf TipoTabella = "LISTINI" Then
                    sSQL = "select * from nomi_modelli_listini where descr = '" & txtDescr.Text.Replace("'", "''") & "'"
                End If
                ' Se sta editando si deve escludere dalla ricerca se stesso
                If Not lAppendNome Then sSQL = sSQL & " and idmodello <> " & nIdModello.ToString

                ' In modify mode the query also excludes the row's own id: editing id 5 and
                ' keeping its name "Base" finds no other row, so the save proceeds.
                Dim oRs As IRecordSet = oConnection.ExecuteQuery(sSQL)
                ' EOF means no other row has this name, so ret is True only when the name is free.
                ret = oRs.EOF
                oRs.Close()

                If Not ret Then
                    ' A duplicate leaves ret False, so the caller keeps the edit open.
                    ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Nome Modello duplicato.", MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                Else
                    ' Compone la query aggiunta o modifica
                    sSQL = ""
                    If lAppendNome Then
                        If TipoTabella = "ARTICOLI" Then
                            sSQL = "insert into nomi_modelli_articoli"
                        ElseIf TipoTabella = "LISTINI" Then
                            sSQL = "insert into nomi_modelli_listini"
                        End If
                        sSQL = sSQL & " (descr)"
                        sSQL = sSQL & " values"
                        sSQL = sSQL & " ("
                        sSQL = sSQL & " '" & txtDescr.Text.Replace("'", "''") & "'"
                        sSQL = sSQL & " )"
                        oConnection.ExecuteNonQuery(sSQL, False)
                        ' An explicit commit follows each write.
                        oConnection.ExecuteNonQuery("commit", False)

                        ' The new id is not read back; the grid reload after a successful save
                        ' shows the new row.
                        ret = True
                    Else
                        If TipoTabella = "ARTICOLI" Then
                            sSQL = "update nomi_proprieta_articoli"
                        ElseIf TipoTabella = "LISTINI" Then
                            sSQL = "update nomi_proprieta_listini"
                        End If
                        sSQL = sSQL & " set "
                        sSQL = sSQL & " descr = '" & txtDescr.Text.Replace("'", "''") & "'"
                        ' The update is keyed by idproprieta using the nIdModello set by
                        ' EditNomiModify.
                        sSQL = sSQL & " where idproprieta = " & nIdModello.ToString
                        oConnection.ExecuteNonQuery(sSQL, False)
                        oConnection.ExecuteNonQuery("commit", False)

                        ret = True
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception returns False and shows the message, so the caller keeps the edit
            ' state.
            ret = False
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)

        End Try
        Return ret
    End Function

End Class
