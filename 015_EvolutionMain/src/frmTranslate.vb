' Shows the APP_MESSAGES texts in a grid with one column per language and lets the user edit the
' translations in place, then writes them back. The constructor builds a check button and a grid
' column for each language. The first activation starts TimerLoad, whose tick fills the grid.
' Clicking a non-Italian cell lays txtEdit over that cell, and each text change is copied into the
' cell; scrolling, column changes or language toggles close the editor first. Saving sends one
' UPDATE per row, keyed on the Italian text, inside a transaction.
Imports Priradex.Data
Public Class frmTranslate
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Connection passed to the constructor; it serves both the load query and the transactional
    ''' save.
    ''' </summary>
    Private oConnecion As IConnection = Nothing

    ''' <summary>
    ''' Becomes True on the first activation, so later activations do not start the load timer
    ''' again.
    ''' </summary>
    Private lFirstTime As Boolean = False
    ''' <summary>
    ''' The row and column of the cell under edit; -1 means no edit is open. TextChanged writes back
    ''' only while both are 0 or more, and CloseEdit resets both.
    ''' </summary>
    Private nRowSelect As Integer = -1
    Private nColSelect As Integer = -1

    Public Sub New(ByVal Connection As IConnection)
        ' Chiamata richiesta da Progettazione Windows Form
        InitializeComponent()
        oConnecion = Connection
        ' Columns must exist before LoadGrid runs, because NewRowLanguage maps the nth language
        ' button to the nth grid column.
        InitLingue()
    End Sub


    Private Sub InitLingue()

        Dim btnCheck As ClassiInterfaccia.clsBoxCheckBox

        Dim nWidthForLanguage As Single = 160.0

        Dim aLanguages As New Collection
        Dim dgvColt As New DataGridViewTextBoxCell

        ' The order added here is the column order, so Italian ends up as column 0, which
        ' dgvLingue_CellClick relies on through nColItaliano.
        aLanguages.Add("it-IT")
        aLanguages.Add("en-US")
        aLanguages.Add("es-ES")
        aLanguages.Add("fr-FR")
        aLanguages.Add("de-DE")
        aLanguages.Add("pt-PT")
        aLanguages.Add("pt-BR")

        For Each sLingua As String In aLanguages
            btnCheck = New ClassiInterfaccia.clsBoxCheckBox
            btnCheck.Width = nWidthForLanguage
            btnCheck.Dock = DockStyle.Left
            btnCheck.ImageAlign = ContentAlignment.MiddleRight
            btnCheck.CheckAlign = ContentAlignment.BottomLeft
            btnCheck.TextAlign = ContentAlignment.BottomRight
            btnCheck.Tag = sLingua
            btnCheck.Text = GetCulturNameTranslate(sLingua)
            btnCheck.Font = New Font("Tahoma", 8, FontStyle.Bold)
            Dim dgvCol As New DataGridViewTextBoxColumn
            ' Builds the database column name from the culture code, e.g. "pt-BR" becomes
            ' "DESC_PT_BR". Loading, toggling and saving all match columns by this name.
            dgvCol.DataPropertyName = "DESC_" & btnCheck.Tag.ToString.ToUpper.Replace("-", "_")

            Select Case btnCheck.Tag
                Case "it-IT"
                    btnCheck.Image = My.Resources.flag_italy_128_hot
                Case "en-US"
                    btnCheck.Image = My.Resources.flag_usa_128_hot
                Case "es-ES"
                    btnCheck.Image = My.Resources.flag_spain_128_hot
                Case "fr-FR"
                    btnCheck.Image = My.Resources.flag_france_128_hot
                Case "de-DE"
                    btnCheck.Image = My.Resources.flag_germany_128_hot
                Case "pt-PT"
                    btnCheck.Image = My.Resources.flag_portugal_128_hot
                Case "pt-BR"
                    btnCheck.Image = My.Resources.flag_brasil_128_hot
            End Select
            pnlLanguages.Controls.Add(btnCheck)
            btnCheck.Visible = True
            btnCheck.BringToFront()
            dgvCol.HeaderText = btnCheck.Text
            ' Every language starts checked, so every column starts visible.
            btnCheck.Checked = True
            AddHandler btnCheck.Click, AddressOf CaptureLinguaChecked
            dgvLingue.Columns.Add(dgvCol)
            btnCheck.Enabled = True
        Next


    End Sub

    Private Sub CaptureLinguaChecked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Closes any open editor, since hiding a column would leave the text box over the wrong
        ' cell.
        CloseEdit()
        Dim btnCheck As ClassiInterfaccia.clsBoxCheckBox = CType(sender, ClassiInterfaccia.clsBoxCheckBox)
        Dim cCodeLang As String = btnCheck.Tag.ToString

        ' Column visibility below follows Checked as it stands after this inversion.
        btnCheck.Checked = Not btnCheck.Checked

        For Each dgvColumn As DataGridViewColumn In dgvLingue.Columns
            If dgvColumn.DataPropertyName = "DESC_" & btnCheck.Tag.ToString.ToUpper.Replace("-", "_") Then
                dgvColumn.Visible = btnCheck.Checked
            End If
        Next

    End Sub


    ''' <summary>
    ''' Returns the culture's native name with its first letter upper-cased, e.g. "italiano
    ''' (Italia)" becomes "Italiano (Italia)".
    ''' </summary>
    Private Function GetCulturNameTranslate(ByVal cCode As String) As String

        Dim cReturn As String = ""

        cReturn = System.Globalization.CultureInfo.GetCultureInfo(cCode).NativeName
        If Not cReturn.Trim = "" Then
            cReturn = cReturn.Substring(0, 1).ToUpper & cReturn.Substring(1)
        End If

        Return cReturn

    End Function

    ''' <summary>
    ''' Fills the grid and shows each Italian text in a wait window while it loads. On any error it
    ''' closes that window and reports the message; the grid is enabled either way.
    ''' </summary>
    Private Sub LoadGrid()
        Dim oWait As ClassiInterfaccia.frmWaitMessage = Nothing
        Try
            oWait = New ClassiInterfaccia.frmWaitMessage
            oWait.UseWaitCursor = True
            oWait.Title = "Caricamento..."
            oWait.Message = "Caricamento..."
            oWait.Show()
            ' Sorting by the upper-cased Italian text puts rows with the same Italian text next to
            ' each other, which the prefill in dgvLingue_CellClick depends on.
            Dim cSql As String = "select * from APP_MESSAGES order by UPPER(DESC_IT_IT)"
            Dim rs As IRecordSet = oConnecion.ExecuteQuery(cSql)

            While Not rs.EOF
                oWait.Message = IIf(rs.Fields("DESC_IT_IT").IsNull, "", rs.Fields("DESC_IT_IT").Value.ToString)
                dgvLingue.Rows.Add(NewRowLanguage(rs))
                rs.MoveNext()
            End While

            rs.Close()


            oWait.Close()
            oWait.Dispose()
            oWait = Nothing

            dgvLingue.Refresh()

            ' Records each column's width after loading, keyed by column index, then turns
            ' autosizing off and restores those widths. Columns keep the size they loaded with but
            ' stop resizing on every later change.
            Dim aWidthCell As New Collection

            For Each dgvColumn As DataGridViewColumn In dgvLingue.Columns
                aWidthCell.Add(dgvColumn.Width, dgvColumn.Index.ToString)
            Next

            dgvLingue.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            For Each dgvColumn As DataGridViewColumn In dgvLingue.Columns
                dgvColumn.Width = aWidthCell.Item(dgvColumn.Index.ToString)
            Next


        Catch ex As Exception
            If oWait IsNot Nothing Then
                oWait.Close()
                oWait.Dispose()
            End If
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante il caricamento dei messaggi:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try


        dgvLingue.Enabled = True
    End Sub


    ''' <summary>
    ''' Builds one row with a cell per language button, reading the record field named by the
    ''' matching column's DataPropertyName. The row height grows to fit the cell with the most
    ''' lines.
    ''' </summary>
    Private Function NewRowLanguage(ByVal oRS As IRecordSet) As DataGridViewRow
        Dim dgvRow As New DataGridViewRow

        Dim dgvColt As DataGridViewTextBoxCell
        Dim cPropertyNameColt As String = ""

        Dim nCount As Integer = -1

        Dim nHeight As Single
        Dim nMaxHeight As Single

        nHeight = dgvLingue.ColumnHeadersHeight
        nMaxHeight = nHeight

        ' nCount walks the columns in step with the buttons, so the panel's buttons must be in
        ' column order.
        For Each btnCHeckBox As ClassiInterfaccia.clsBoxCheckBox In pnlLanguages.Controls

            nCount += 1

            dgvColt = New DataGridViewTextBoxCell()
            dgvColt.Style.WrapMode = DataGridViewTriState.True
            ' A failure reading one field is ignored. The cell is still added, so the following
            ' cells keep their column positions.
            Try
                cPropertyNameColt = dgvLingue.Columns(nCount).DataPropertyName
                If oRS.Fields(cPropertyNameColt).IsNull Then
                    dgvColt.Value = ""
                Else
                    dgvColt.Value = oRS.Fields(cPropertyNameColt).Value.ToString
                End If

                ' Line count times header height gives the height. E.g. header 23 and a value with
                ' two CRLF: splitting on CR gives 3 parts, so 69.
                If dgvColt.Value.ToString.Contains(vbCrLf) OrElse _
                 dgvColt.Value.ToString.Contains(vbCr) OrElse _
                 dgvColt.Value.ToString.Contains(vbLf) Then
                    If dgvColt.Value.ToString.Contains(vbCrLf) Then
                        nMaxHeight = Math.Max(dgvColt.Value.ToString.Split(CType(vbCr, Char)).Length * nHeight, nMaxHeight)
                    ElseIf dgvColt.Value.ToString.Contains(vbCr) Then
                        nMaxHeight = Math.Max(dgvColt.Value.ToString.Split(CType(vbCr, Char)).Length * nHeight, nMaxHeight)
                    ElseIf dgvColt.Value.ToString.Contains(vbLf) Then
                        nMaxHeight = Math.Max(dgvColt.Value.ToString.Split(CType(vbLf, Char)).Length * nHeight, nMaxHeight)
                    End If
                End If


            Catch ex As Exception

            End Try
            dgvRow.Cells.Add(dgvColt)
        Next

        ' The tallest cell decides the row height; rows without line breaks keep the header
        ' height.
        dgvRow.Height = nMaxHeight

        Return dgvRow
    End Function


    Private Sub btnChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChiudi.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub TimerLoad_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoad.Tick
        ' The timer defers the slow load until the form has been activated and shown; stopping it
        ' first makes the load run once.
        TimerLoad.Stop()
        LoadGrid()
    End Sub

    Private Sub frmTranslate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not lFirstTime Then
            lFirstTime = True
            TimerLoad.Start()
        End If
    End Sub

#Region "Gestione Editazione Grid"

    Private Sub dgvLingue_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLingue.CellClick
        Dim nRow As Integer = e.RowIndex
        Dim nCol As Integer = e.ColumnIndex
        nRowSelect = nRow
        nColSelect = nCol

        ' The Italian text is the key used by the save, so its column is never edited.
        If dgvLingue.Columns(nCol).DataPropertyName = "DESC_IT_IT" Then Exit Sub
        If Not nRowSelect >= 0 Then Exit Sub
        If Not nColSelect >= 0 Then Exit Sub


        Dim dgvCell As DataGridViewTextBoxCell = DirectCast(dgvLingue.Rows(nRowSelect).Cells(nColSelect), DataGridViewTextBoxCell)

        Dim dgvCellRectangle As Rectangle = dgvLingue.GetCellDisplayRectangle(nCol, nRow, False)

        ' txtEdit stays disabled while it is filled, so TextChanged does not yet write the
        ' prefilled text into the cell.
        txtEdit.Enabled = False

        txtEdit.Tag = dgvLingue.Columns(nCol).DataPropertyName
        txtEdit.Text = dgvCell.Value


        Dim nColItaliano As Integer = 0
        ' An empty cell is offered the translation from the row above when both rows share the
        ' same Italian text. It reaches the cell only if the user then changes the text.
        If txtEdit.Text.Trim = "" AndAlso nRow > 0 Then
            If dgvLingue.Rows(nRow - 1).Cells(nColItaliano).Value.ToString.ToUpper.Trim = dgvLingue.Rows(nRow).Cells(nColItaliano).Value.ToString.ToUpper.Trim Then
                txtEdit.Text = dgvLingue.Rows(nRow - 1).Cells(nCol).Value.ToString
            End If
        End If

        ' The editor allows several lines only when the Italian source text has a line break.
        txtEdit.Multiline = dgvLingue.Rows(nRow).Cells(nColItaliano).Value.ToString.ToUpper.Trim.Contains(vbCrLf) OrElse _
                            dgvLingue.Rows(nRow).Cells(nColItaliano).Value.ToString.ToUpper.Trim.Contains(vbCr) OrElse _
                            dgvLingue.Rows(nRow).Cells(nColItaliano).Value.ToString.ToUpper.Trim.Contains(vbLf)

        txtEdit.Enabled = True

        ' Lays the editor exactly over the clicked cell's visible rectangle.
        txtEdit.Left = dgvCellRectangle.X
        txtEdit.Top = dgvCellRectangle.Y
        txtEdit.Width = dgvCellRectangle.Width
        txtEdit.Height = dgvCellRectangle.Height
        txtEdit.Visible = True
        txtEdit.BringToFront()
        txtEdit.Focus()

    End Sub

    Private Sub txtEdit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.GotFocus
        If txtEdit.Enabled Then
            txtEdit.SelectAll()
        End If
    End Sub

    Private Sub txtEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
        ' Ctrl+Shift+U capitalises each word, Ctrl+U upper-cases and Ctrl+L lower-cases.
        ' Suppressing the key press keeps the letter from being typed.
        If e.Control And e.Shift AndAlso e.KeyCode = Keys.U Then
            e.SuppressKeyPress = True
            txtEdit.Text = FirstUpperCase(txtEdit.Text)
        ElseIf e.Control And Not e.Shift AndAlso e.KeyCode = Keys.U Then
            e.SuppressKeyPress = True
            txtEdit.Text = txtEdit.Text.ToUpper
        ElseIf e.Control And Not e.Shift AndAlso e.KeyCode = Keys.L Then
            e.SuppressKeyPress = True
            txtEdit.Text = txtEdit.Text.ToLower
        End If
    End Sub

    ''' <summary>
    ''' Upper-cases an ASCII letter that follows a non-letter and lower-cases everything else.
    ''' Characters outside A-Z break words, e.g. "élan" becomes "éLan" and "hello WORLD-foo" becomes
    ''' "Hello World-Foo".
    ''' </summary>
    Private Function FirstUpperCase(ByVal Text As String) As String
        Dim cUpperText As String = ""
        Dim lIsUpper As Boolean = False
        Dim [cChar] As String = ""

        For Each c As Char In Text
            If "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(c) Then
                If Not lIsUpper Then
                    [cChar] = c
                    cUpperText &= [cChar].ToUpper
                    lIsUpper = True
                Else
                    [cChar] = c
                    cUpperText &= [cChar].ToLower
                End If
            Else
                lIsUpper = False
                [cChar] = c
                cUpperText &= [cChar].ToLower
            End If
        Next
        Return cUpperText
    End Function

    Private Sub txtEdit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress

    End Sub

    Private Sub txtEdit_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseWheel
        CloseEdit()
    End Sub

    Private Sub txtEdit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.TextChanged
        If txtEdit.Enabled Then
            ' Writes through only while an edit is open. During CloseEdit the indices are already
            ' -1 and the box is disabled, so clearing the text does not blank the cell.
            If nRowSelect >= 0 AndAlso nColSelect >= 0 Then
                Dim dgvCell As DataGridViewTextBoxCell = DirectCast(dgvLingue.Rows(nRowSelect).Cells(nColSelect), DataGridViewTextBoxCell)
                dgvCell.Value = txtEdit.Text
                dgvCell.Style.WrapMode = DataGridViewTriState.True
            End If
        End If
    End Sub

    Private Sub CloseEdit()
        ' The selection and Enabled are reset before Text is cleared, for the reason given in
        ' txtEdit_TextChanged.
        nRowSelect = -1
        nColSelect = -1

        txtEdit.Tag = ""
        txtEdit.Enabled = False
        txtEdit.Text = ""
        txtEdit.Visible = False
        dgvLingue.Focus()
    End Sub


    ''' <summary>
    ''' Any change to column layout or scrolling moves the cell. The editor is closed rather than
    ''' repositioned.
    ''' </summary>
    Private Sub dgvLingue_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvLingue.ColumnDisplayIndexChanged
        CloseEdit()
    End Sub

    Private Sub dgvLingue_ColumnRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvLingue.ColumnRemoved
        CloseEdit()
    End Sub

    Private Sub dgvLingue_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvLingue.ColumnWidthChanged
        CloseEdit()
    End Sub

    Private Sub dgvLingue_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvLingue.Scroll
        CloseEdit()
    End Sub

#End Region

    ''' <summary>
    ''' Writes every row back to APP_MESSAGES in one transaction. On success it calls ResetMessages
    ''' and sets DialogResult to OK; on failure it rolls back and shows the error.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim lOk As Boolean = False
        CloseEdit()

        Dim oWait As New ClassiInterfaccia.frmWaitMessage
        oWait.UseWaitCursor = True
        oWait.Title = "Salvataggio..."
        oWait.Message = "Salvataggio..."
        oWait.Show()

        Try
            oConnecion.BeginTransaction()


            Dim cWhereKey As String = ""
            Dim cSql As String = ""
            Dim dgvRow As DataGridViewRow = Nothing
            Dim dgvCol As DataGridViewColumn = Nothing

            For Each dgvRow In dgvLingue.Rows
                cWhereKey = ""
                cSql = ""
                ' Every grid column other than the Italian one is written, hidden ones included.
                ' An empty cell becomes null; other text is quoted with apostrophes doubled.
                For Each dgvCol In dgvLingue.Columns
                    If dgvCol.DataPropertyName = "DESC_IT_IT" Then
                        cWhereKey = dgvRow.Cells(dgvCol.Index).Value.ToString
                    Else
                        If Not dgvCol.DataPropertyName = "DESC_IT_IT" Then
                            If dgvRow.Cells(dgvCol.Index).Value.ToString = "" Then
                                oWait.Message = ""
                                If cSql = "" Then
                                    cSql = "update APP_MESSAGES set "
                                    cSql &= dgvCol.DataPropertyName & " = null"
                                Else
                                    cSql &= "," & dgvCol.DataPropertyName & " = null"
                                End If

                            Else
                                If cSql = "" Then
                                    cSql = "update APP_MESSAGES set "
                                    cSql &= dgvCol.DataPropertyName & " = '"
                                Else
                                    cSql &= "," & dgvCol.DataPropertyName & " = '"
                                End If
                                oWait.Message = dgvRow.Cells(dgvCol.Index).Value.ToString
                                cSql &= dgvRow.Cells(dgvCol.Index).Value.ToString.Replace("'", "''") & "'"
                            End If
                        End If
                    End If
                Next
                ' E.g. Italian "Salva", English "Save" and Spanish empty give: update APP_MESSAGES
                ' set DESC_EN_US = 'Save',DESC_ES_ES = null where DESC_IT_IT = 'Salva'. Rows with
                ' a blank Italian key are skipped. Rows sharing one Italian text update the same
                ' records, so the later row's values are the ones that remain.
                If Not cWhereKey.Trim = "" AndAlso Not cSql.Trim = "" Then
                    oWait.Message = cWhereKey

                    cSql &= " where DESC_IT_IT = '" & cWhereKey.Replace("'", "''") & "'"

                    oConnecion.ExecuteNonQuery(cSql, False)
                End If

            Next

            ' Reached only when every UPDATE succeeded; an exception at any earlier point goes to
            ' RollBack instead.
            oConnecion.EndTransaction()


            lOk = True


        Catch ex As Exception
            oConnecion.RollBack()
            lOk = False
            ClassiInterfaccia.BoxMsgBox.Message("Errore durante il salvataggio:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try


        ' The wait window closes on both the success and the failure path.
        oWait.Close()
        oWait.Dispose()

        If lOk Then
            ClassiInterfaccia.clsCulturMessages.ResetMessages()
            DialogResult = Windows.Forms.DialogResult.OK

        End If

    End Sub


End Class
