' Shows the rows of the FUNZIONI_ARTICOLI_CODE table in a grid and lets the user add files, either
' picked with a dialog or dropped on the grid, by handing each one to
' clsFunzioniArticoliCollector.SetupDll. InitGrid rebuilds the grid from the database after each
' change, so the grid always reflects the table rather than local edits. A successful setup sets
' lAddedOrUpdated, and on exit the form uses that flag to ask for a restart.
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli
Imports Priradex.Data

Public Class frmEditCodiciFunzioni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Given by the constructor and used both to read the table and as the target of SetupDll.
    ''' </summary>
    Private Connection As IConnection = Nothing
    ''' <summary>
    ''' Set only when SetupDll returns True and never reset while the form is open.
    ''' </summary>
    Private lAddedOrUpdated As Boolean = False

    Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        Me.Connection = Connection

        ' The drag handlers are attached here in code rather than with Handles, and they react
        ' only to file drops.
        AddHandler dgvDll.DragEnter, AddressOf CaptureGridDragEnter
        AddHandler dgvDll.DragDrop, AddressOf CaptureGridDragDrop

        ' Fills the grid once so it is populated as soon as the form opens.
        InitGrid()

    End Sub

    ''' <summary>
    ''' Clears both rows and columns before rebuilding, so repeated calls after each add or delete
    ''' never duplicate columns.
    ''' </summary>
    Private Sub InitGrid()
        dgvDll.Rows.Clear()
        dgvDll.Columns.Clear()

        ' Column names must match the query's field names, because text cells are filled with
        ' rs.Fields(gridCell.Name).
        Dim col As New DataGridViewTextBoxColumn
        col.Name = "IDFUNZIONE"
        col.HeaderText = "Id Funzione"
        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.Name = "CODICE"
        col.HeaderText = "Codice"
        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.Name = "DESCR"
        col.HeaderText = "Descrizione"
        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.Name = "DATA_INS"
        col.HeaderText = "Aggiornato"
        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        col.Visible = True
        col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvDll.Columns.Add(col)

        Dim colimage As New DataGridViewImageColumn
        colimage.Name = "IMAGE"
        colimage.HeaderText = ""
        colimage.ImageLayout = DataGridViewImageCellLayout.Stretch
        colimage.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        colimage.Visible = True
        dgvDll.Columns.Add(colimage)

        Try
            Dim cQuery As String = "select IDFUNZIONE, CODICE, DESCR, DATA_INS, IMAGE from FUNZIONI_ARTICOLI_CODE order by IDFUNZIONE"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cQuery)
            While rs.EOF = False
                Dim row As New DataGridViewRow
                row.Height = dgvDll.RowTemplate.Height


                ' One cell is built per grid column, in column order, so each row's cells line up
                ' with the columns.
                For Each gridCell As DataGridViewColumn In dgvDll.Columns
                    If gridCell.Name = "IMAGE" Then
                        Dim cel As New DataGridViewImageCell
                        Try
                            ' A row with no stored image shows the first image of ImageListBase
                            ' instead.
                            If rs.Fields("image").IsNull Then
                                cel.Value = ImageListBase.Images(0)
                            Else
                                Dim mImage() As Byte = rs.Fields("image").Value
                                Using ms As New IO.MemoryStream(mImage)
                                    Using imm As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
                                        ' The whole source is drawn into a 48x48 target, so a
                                        ' 200x100 image is squeezed to 48x48 without keeping its
                                        ' aspect ratio.
                                        Dim imgConvertita As New Bitmap(48, 48)
                                        Using cDraw As Graphics = Graphics.FromImage(imgConvertita)
                                            'e quindi lo ridimensionamento con una precisione maggiore 
                                            cDraw.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                            cDraw.DrawImage(imm, New Rectangle(0, 0, 48, 48), New Rectangle(0, 0, imm.Width, imm.Height), GraphicsUnit.Pixel)
                                        End Using

                                        ' The bitmap is not in a Using block, so it outlives the
                                        ' stream and source image that are disposed right after.
                                        cel.Value = imgConvertita
                                    End Using
                                End Using
                            End If
                        Catch ex As Exception

                        End Try
                        ' If decoding throws, the cell is still added, only without a value.
                        row.Cells.Add(cel)
                    Else
                        Dim cel As New DataGridViewTextBoxCell
                        cel.Value = rs.Fields(gridCell.Name).Value
                        row.Cells.Add(cel)
                    End If

                Next

                dgvDll.Rows.Add(row)

                rs.MoveNext()
            End While

            rs.Close()
        Catch ex As Exception
            ' Rows already added before the failure stay in the grid.
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub


    Private Sub CaptureGridDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        Try
            ' Copy is allowed only for file lists; for any other data the effect is left
            ' unchanged.
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CaptureGridDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Try
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' Each dropped path goes to AddDll, which skips the dialog because the path is not
                ' blank.
                For Each r As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                    AddDll(r)
                Next

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        ' AddDll already reloads the grid on success; the reload after it runs whatever the
        ' outcome.
        AddDll()
        InitGrid()
    End Sub

    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        If dgvDll.SelectedRows.Count > 0 Then
            For Each r As DataGridViewRow In dgvDll.SelectedRows
                ' The id is read from the row's IDFUNZIONE cell, and the grid is reloaded once
                ' after the loop.
                DeleteDll(CLng(r.Cells("IDFUNZIONE").Value))
            Next
            InitGrid()
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' The restart notice appears only if at least one setup succeeded while this form was
        ' open.
        If lAddedOrUpdated Then ClassiInterfaccia.BoxMsgBox.Message("Riavviare l'applicazione per utilizzare le nuove funzioni.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub AddDll(Optional ByVal cFile As String = "")
        ' The dialog opens only when no path is given; on Cancel cFile stays blank, File.Exists
        ' fails and nothing is set up.
        If cFile.Trim() = "" AndAlso OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            cFile = OpenFileDialog.FileName
        End If

        ' AndAlso ensures SetupDll runs only for a file that exists.
        If IO.File.Exists(cFile) AndAlso clsFunzioniArticoliCollector.SetupDll(Connection, cFile, False) Then
            lAddedOrUpdated = True
            InitGrid()
        End If

    End Sub

    Private Sub DeleteDll(ByVal IdFunzione As Long)

    End Sub
End Class
