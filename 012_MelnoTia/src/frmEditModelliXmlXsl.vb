' Edits an XML document made of evo_-prefixed elements and shows a live HTML preview of it. The
' constructor loads the given XML, or the model's own XML, into DocXml and mirrors its elements
' into the TreeView. Clicking a node puts a text box or a grid editor into pnlEdit. Each edit is
' written straight back into the XmlDocument node linked through the editor's Tag, and InitPreview
' then renders DocXml again through the model's XSL into the browser. After the dialog closes, the
' caller reads the edited document from Buffer.
Imports System.Xml
Imports ClassiArticolo.ClassiArticoli

Public Class frmEditModelliXmlXsl
    Inherits ClassiInterfaccia.frmBase

#Region "Dichiarazioni"
    Private Modello As clsModelloXmlArticolo = Nothing
    ''' <summary>
    ''' Shared state for the whole form: every tree node Tag and every editor points into this
    ''' document, and both InitPreview and Buffer serialise it.
    ''' </summary>
    Private DocXml As XmlDocument = Nothing
    ''' <summary>
    ''' The tag names are matched with StartsWith, so an element such as evo_table_Prices counts as
    ''' a table.
    ''' </summary>
    Const TagRoot As String = "evo_root"
    Const TagTabella As String = "evo_table"
    Const TagLabel As String = "evo_label"
    Const TagText As String = "evo_text"
    Private CssString As String = ""
#End Region

#Region "Apertura e chiusura pagina"
    Public Sub New(ByVal oModello As clsModelloXmlArticolo, ByVal cXml As String, ByVal cCss As String)
        MyBase.New()
        InitializeComponent()
        Modello = oModello
        CssString = cCss
        ' The handler is attached before the first navigation, so every preview load, including
        ' the first, triggers a repaint.
        AddHandler Browser.DocumentCompleted, AddressOf Me.CaptureDocumentCompleted
        '
        ' Importa modello.
        '
        InitForm(cXml)
    End Sub
    Private Sub frmEditModelliXmlXsl_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Call InitPreview()
    End Sub
    Private Sub InitForm(ByVal cXml As String)
        Try
            DocXml = New XmlDocument
            ' With no resolver, LoadXml does not fetch external DTDs or entities referenced by the
            ' input.
            DocXml.XmlResolver = Nothing
            ' Whitespace-only or empty input falls back to the model's own XML. Input that is
            ' missing or invalid, or has no evo_root, leaves the tree empty and the error is
            ' shown to the user.
            If cXml.Trim <> "" Then
                DocXml.LoadXml(cXml)
            Else
                DocXml.LoadXml(Modello.Xml)
            End If
            '
            ' Inizializza TreeView.
            '
            Dim oNodeRoot As XmlNode = DocXml.Item(TagRoot)
            ' The top tree node has no name or text and holds only the children of evo_root, so
            ' clicking it opens no editor.
            Dim oTreeNode As New TreeNode
            Call PopulateTreeView(oNodeRoot, oTreeNode)
            TreeView.Nodes.Add(oTreeNode)
            TreeView.ExpandAll()
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub
    ' Popola il treeview.
    '
    Private Sub PopulateTreeView(ByVal oXmlNode As XmlNode, ByVal oTreeNodeParent As TreeNode)
        ' A table element is never expanded into tree nodes. Its XML node is stored on the tree
        ' node created for it, and InitEditor later reads it from there.
        If oXmlNode.Name.StartsWith(TagTabella) Then
            oTreeNodeParent.Tag = oXmlNode
            Exit Sub
        End If
        Dim oXmlNodeList As XmlNodeList = oXmlNode.ChildNodes
        For Each oItemXmlNode As XmlNode In oXmlNodeList
            ' Text, comment and whitespace nodes are skipped. Only elements become tree nodes.
            If oItemXmlNode.NodeType = XmlNodeType.Element Then
                Dim oItemTreeNode As New TreeNode
                oItemTreeNode.Name = oItemXmlNode.Name
                If oItemXmlNode.Name.StartsWith(TagTabella) Then
                    ' The label is taken from the element name. For example, evo_table_Unit_prices
                    ' drops its 9-character prefix to give "_Unit_prices", then underscores become
                    ' spaces and the result is trimmed to "Unit prices".
                    oItemTreeNode.Text = oItemXmlNode.Name.Substring(TagTabella.Length).Replace("_", " ").Trim
                    ' Image indexes are 2 for tables, 1 for evo_text and 0 for labels and any
                    ' other element.
                    oItemTreeNode.ImageIndex = 2
                Else
                    If oItemXmlNode.Name.StartsWith(TagText) Then
                        oItemTreeNode.ImageIndex = 1
                    Else
                        oItemTreeNode.ImageIndex = 0
                    End If
                    ' InnerText also includes the text of any child elements. Those children still
                    ' get their own nodes through the recursive call below.
                    oItemTreeNode.Text = oItemXmlNode.InnerText
                    oItemTreeNode.Tag = oItemXmlNode
                End If
                oTreeNodeParent.Nodes.Add(oItemTreeNode)
                Call PopulateTreeView(oItemXmlNode, oItemTreeNode)
            End If
        Next
    End Sub
#End Region

#Region "Gestione Editor"
    Private Sub TreeView_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView.NodeMouseClick
        ' The selected image is kept equal to the normal image, so selecting a node does not
        ' change its icon.
        e.Node.SelectedImageIndex = e.Node.ImageIndex
        '
        ' Inizializza editor
        '
        Call ResetEditor()
        ' A node whose name matches none of the three prefixes leaves the edit panel empty after
        ' the reset.
        Call InitEditor(e.Node)
    End Sub
    Private Sub InitEditor(ByVal oNode As TreeNode)
        If oNode.Name.StartsWith(TagTabella) Then
            '
            ' TABELLA.
            '
            Try
                Dim oDataSet As New DataSet
                Dim oXmlNodeEdit As XmlNode = oNode.Tag
                ' The table element's inner XML is wrapped in a DataSet root so that ReadXml
                ' infers a table from its child elements. If there are no child elements,
                ' Tables(0) throws, and the error is shown in the message box.
                Dim oMemoryStream As New System.IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes("<DataSet>" & oXmlNodeEdit.InnerXml & "</DataSet>"))
                oDataSet.ReadXml(oMemoryStream)

                Dim oTable As DataTable = oDataSet.Tables(0)
                Dim oEditorTabella As New clsEditorTabellaXml(oTable)
                ' The grid editor keeps the XML element itself, so CaptureTableChanged knows where
                ' to write the table back.
                oEditorTabella.Tag = oXmlNodeEdit
                oEditorTabella.Dock = DockStyle.Fill
                pnlEdit.Controls.Add(oEditorTabella)
                oEditorTabella.Visible = True
                oEditorTabella.BringToFront()
                '
                ' Aggancia evento modifica Table.
                '
                AddHandler oEditorTabella.TableChanged, AddressOf Me.CaptureTableChanged

            Catch ex As Exception
                ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try
        ElseIf oNode.Name.StartsWith(TagLabel) OrElse _
               oNode.Name.StartsWith(TagText) Then
            '
            ' ETICHETTA O TESTO.
            '
            Dim oTextBox As New TextBox
            ' The text box holds the tree node, and the tree node holds the XML element.
            ' TextNodeChanged follows this chain to update both.
            oTextBox.Tag = oNode
            If oNode.Name.StartsWith(TagText) Then
                oTextBox.Dock = DockStyle.Fill
                oTextBox.Multiline = True
                oTextBox.ScrollBars = ScrollBars.Both
            Else
                oTextBox.Dock = DockStyle.Top
                oTextBox.Multiline = False
            End If
            oTextBox.Text = oNode.Text
            AddHandler oTextBox.TextChanged, AddressOf TextNodeChanged
            pnlEdit.Controls.Add(oTextBox)
            oTextBox.BringToFront()
        End If
    End Sub
    Private Sub ResetEditor()
        Try
            ' pnlEdit holds at most one editor. Each Try casts the first control to one editor
            ' type, and a failed cast or an empty panel is ignored, so only the editor actually
            ' present is unhooked and disposed.
            Dim oTableEditor As clsEditorTabellaXml = pnlEdit.Controls(0)
            RemoveHandler oTableEditor.TableChanged, AddressOf Me.CaptureTableChanged
            oTableEditor.Dispose()
        Catch ex As Exception
        End Try
        Try
            Dim oTextBox As TextBox = pnlEdit.Controls(0)
            RemoveHandler oTextBox.TextChanged, AddressOf Me.TextNodeChanged
            oTextBox.Dispose()
        Catch ex As Exception
        End Try
        Try
            ' Clears whatever is left, so InitEditor always starts from an empty panel.
            pnlEdit.Controls.Clear()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on every keystroke. It updates the tree label and the XML element, then renders the
    ''' preview again.
    ''' </summary>
    Private Sub TextNodeChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim oTextBox As TextBox = sender
            Dim oNode As TreeNode = oTextBox.Tag
            Dim oXmlNode As XmlNode = oNode.Tag
            '
            oNode.Text = oTextBox.Text
            ' Setting InnerText replaces all children of the element with a single text node.
            oXmlNode.InnerText = oTextBox.Text
            '
            ' Aggiorna preview.
            '
            Call InitPreview()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub CaptureTableChanged(ByVal oTableEditor As clsEditorTabellaXml)
        Try
            Dim oNode As XmlNode = oTableEditor.Tag
            Dim oMemoryStream As New System.IO.MemoryStream
            ' The table belongs to the DataSet created from the DataSet wrapper, so the output is
            ' wrapped in that element. The wrapper and the line breaks are removed below before
            ' the rows are stored as the element's inner XML.
            oTableEditor.Table.WriteXml(oMemoryStream, XmlWriteMode.IgnoreSchema)
            oMemoryStream.Position = 0
            Dim cReader As String = New System.IO.StreamReader(oMemoryStream).ReadToEnd
            cReader = cReader.Replace(vbCrLf, "")
            cReader = cReader.Replace(vbCr, "")
            cReader = cReader.Replace(vbLf, "")
            cReader = cReader.Replace("<DataSet>", "")
            cReader = cReader.Replace("</DataSet>", "")
            oNode.InnerXml = cReader
            '
            ' Aggiorna preview.
            '
            Call InitPreview()

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Gestione Preview"
    ' Init preview.
    '
    Private Sub InitPreview()
        Try
            ' Both paths are fixed files in the application folder and are overwritten on every
            ' refresh.
            Dim cFileXML As String = My.Application.Info.DirectoryPath & "\" & "buffer_preview.xml"
            Dim cFileWebBrowser As String = My.Application.Info.DirectoryPath & "\" & "buffer_preview.html"
            ' The current in-memory document, with all edits, is saved first, because the
            ' transform reads its input from this file.
            DocXml.Save(cFileXML)
            '
            ' Trasforma Xml in Html.
            '
            Dim oXslTransformer As New System.Xml.Xsl.XslCompiledTransform
            ' The XSL is parsed from the model's string again on each refresh.
            Dim oXslReader As XmlReader = XmlReader.Create(New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(Modello.Xsl)))
            oXslTransformer.Load(oXslReader)
            oXslTransformer.Transform(cFileXML, cFileWebBrowser)
            '
            ' Aggiunge il Css (identificato dal gestionale cliente).
            '
            If CssString.Trim <> "" Then
                ' The CSS text is appended after the transformed HTML rather than placed inside
                ' it.
                System.IO.File.AppendAllText(cFileWebBrowser, vbCrLf & CssString)
            End If
            '
            ' Naviga.
            '
            Browser.Navigate(cFileWebBrowser)

        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Gestione pulsanti"
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' Setting DialogResult closes a form shown modally. Aborting still leaves DocXml as
        ' edited, and Buffer would return it.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#Region "Proprieta"
    ''' <summary>
    ''' Serialises the whole edited document to bytes, including every change made through the
    ''' editors.
    ''' </summary>
    Public ReadOnly Property Buffer() As Byte()
        Get
            Dim oMemoryStream As New System.IO.MemoryStream
            DocXml.Save(oMemoryStream)
            oMemoryStream.Position = 0
            Return oMemoryStream.ToArray
        End Get
    End Property
#End Region

#Region "Funzioni"
    Private Sub CaptureDocumentCompleted(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        ' Forces the browser to repaint once each preview page has finished loading.
        Me.Browser.Invalidate()
        Me.Browser.Refresh()

    End Sub
#End Region
    '
    ' Editor Table.
    '
    Public Class clsEditorTabellaXml
        Inherits Panel

#Region "Dichiarazioni"
        ''' <summary>
        ''' The editor passes itself as the argument, so the handler can read both Table and the XML
        ''' element held in Tag.
        ''' </summary>
        Public Event TableChanged(ByVal oTableEditor As clsEditorTabellaXml)
        Private oLabelTitle As Label = Nothing
        Private oGridData As DataGridView = Nothing
        Private oPnlButtonsColumns As Panel = Nothing
        Private oBtnAddCol As ClassiInterfaccia.clsBoxButton = Nothing
        Private oBtnDelCol As ClassiInterfaccia.clsBoxButton = Nothing
        ''' <summary>
        ''' The grid is bound directly to this table, so cell edits change it without any copy step.
        ''' </summary>
        Public Table As DataTable = Nothing
        ''' <summary>
        ''' A value of -1 means no column has been picked through its header. CaptureClickDel then
        ''' removes the last column.
        ''' </summary>
        Private IndexColSelected As Integer = -1
        Public lColumnsChanged As Boolean = False
#End Region

#Region "New"
        Public Sub New(ByVal oTable As DataTable)
            Table = oTable
            '
            ' Label title.
            '
            oLabelTitle = New Label
            oLabelTitle.Text = Table.TableName
            oLabelTitle.AutoSize = False
            oLabelTitle.AutoEllipsis = True
            ' WinForms docks controls from the back of the z-order to the front. Bringing the grid
            ' to the front last lets its Fill take the space left by the title (Top) and the
            ' button panel (Right).
            oLabelTitle.Dock = DockStyle.Top
            oLabelTitle.TextAlign = ContentAlignment.MiddleCenter
            oLabelTitle.ForeColor = Color.WhiteSmoke
            oLabelTitle.BackColor = Color.Transparent
            Me.Controls.Add(oLabelTitle)
            oLabelTitle.BringToFront()
            '
            ' Buttons.
            '
            oPnlButtonsColumns = New Panel
            '
            ' Button Add.
            '
            oBtnAddCol = New ClassiInterfaccia.clsBoxButton
            oBtnAddCol.Text = "Aggiungi"
            oBtnAddCol.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
            oBtnAddCol.Dock = DockStyle.Top
            oPnlButtonsColumns.Controls.Add(oBtnAddCol)
            oBtnAddCol.BringToFront()
            AddHandler oBtnAddCol.Click, AddressOf Me.CaptureClickAdd
            '
            ' Button Del.
            '
            oBtnDelCol = New ClassiInterfaccia.clsBoxButton
            oBtnDelCol.Text = "Elimina"
            oBtnDelCol.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
            ' The Delete button fills whatever height the Add button, docked at the top, leaves
            ' free.
            oBtnDelCol.Dock = DockStyle.Fill
            oPnlButtonsColumns.Controls.Add(oBtnDelCol)
            oBtnDelCol.BringToFront()
            AddHandler oBtnDelCol.Click, AddressOf Me.CaptureClickDel
            '
            ' Buttons pannel.
            '
            oPnlButtonsColumns.Dock = DockStyle.Right
            oPnlButtonsColumns.Width = 80
            Me.Controls.Add(oPnlButtonsColumns)
            oPnlButtonsColumns.BringToFront()
            '
            ' DataGrid
            '
            oGridData = New DataGridView
            oGridData.ColumnHeadersVisible = True
            oGridData.Dock = DockStyle.Fill
            oGridData.SelectionMode = DataGridViewSelectionMode.CellSelect
            oGridData.AllowUserToOrderColumns = False
            Me.Controls.Add(oGridData)
            oGridData.BringToFront()
            Me.AutoScroll = True
            oGridData.DataSource = Table
            oGridData.Refresh()

            AddHandler oGridData.DataBindingComplete, AddressOf Me.CaptureDataBindingComplete
            AddHandler oGridData.CellEndEdit, AddressOf Me.CaptureCellEndEdit
            AddHandler oGridData.ColumnHeaderMouseClick, AddressOf Me.CaptureHeaderCellClick
            AddHandler oGridData.CellMouseClick, AddressOf Me.CaptureCellClick
            ' Resizing the panel gives the Add button half its inner height, so the two buttons
            ' share the panel.
            AddHandler oPnlButtonsColumns.SizeChanged, AddressOf Me.CapturePnlButtonsResize
        End Sub
#End Region

#Region "Buttons"
        Private Sub CaptureHeaderCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
            '
            ' Seleziona colonna
            '
            oGridData.ClearSelection()
            ' Records the clicked column for CaptureClickDel and selects every cell in it.
            IndexColSelected = e.ColumnIndex
            For Each oRow As DataGridViewRow In oGridData.Rows
                oRow.Cells(e.ColumnIndex).Selected = True
            Next
        End Sub
        Private Sub CaptureCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
            '
            ' Deseleziona colonna
            '
            oGridData.ClearSelection()
            ' Clicking any cell cancels the column choice.
            IndexColSelected = -1
        End Sub
        Private Sub CaptureClickAdd(ByVal sender As Object, ByVal e As EventArgs)
            '
            ' Aggiunge colonna
            '
            Dim oColumn As DataColumn = New DataColumn("col_" & (Table.Columns.Count + 1).ToString)
            Table.Columns.Add(oColumn)
            Dim lSetNewColumn As Boolean = True
            For Each oRow As DataRow In Table.Rows
                Dim Items As Object() = oRow.ItemArray
                ' After the Add above, Count-1 is the index of the new column. Every row gets an
                ' empty value, except the first row, which gets the column name.
                Items(Table.Columns.Count - 1) = ""
                If lSetNewColumn Then
                    lSetNewColumn = False
                    Items(Table.Columns.Count - 1) = oColumn.ColumnName
                End If
                oRow.ItemArray = Items
            Next
            If Table.Rows.Count > 0 Then
                Table.Rows(0).ItemArray(Table.Columns.Count - 1) = oColumn.ColumnName
            End If
            '
            ' Gestione DataGridView.
            '
            oGridData.DataSource = Table
            oGridData.Refresh()
            lColumnsChanged = True
            oGridData.ClearSelection()
            ' Scrolls the grid so that the new last column is visible.
            oGridData.FirstDisplayedCell = oGridData.Rows(0).Cells(oGridData.Columns.Count - 1)
            '
            ' Scatena evento.
            '
            RaiseEvent TableChanged(Me)

        End Sub
        Private Sub CaptureClickDel(ByVal sender As Object, ByVal e As EventArgs)
            ' The last remaining column cannot be removed.
            If Table.Columns.Count > 1 Then
                '
                ' Elimina colonna
                '
                If IndexColSelected = -1 Then
                    Table.Columns.Remove(Table.Columns(Table.Columns.Count - 1))
                Else
                    Table.Columns.Remove(Table.Columns(IndexColSelected))
                End If
                Dim i As Integer = 0
                ' The columns are renamed in two passes, first to _i and then to col_i. Renaming
                ' directly could collide with a column that still has the target name, for example
                ' col_1 becoming col_0 while col_0 still exists, and that would throw. These names
                ' become the element names written back into the XML.
                For Each oCol As DataColumn In Table.Columns
                    oCol.ColumnName = "_" & i.ToString
                    i += 1
                Next
                i = 0
                For Each oCol As DataColumn In Table.Columns
                    oCol.ColumnName = "col_" & i.ToString
                    i += 1
                Next
                IndexColSelected = -1
                '
                ' Gestione DataGridView.
                '
                oGridData.DataSource = Table
                oGridData.Refresh()
                lColumnsChanged = True
                '
                ' Scatena evento.
                '
                RaiseEvent TableChanged(Me)
            End If
        End Sub
        Private Sub CapturePnlButtonsResize(ByVal sender As Object, ByVal e As EventArgs)
            ' The division gives a Double, which is rounded when it is stored in the Integer
            ' Height. For example, an inner height of 101 gives 50.5, which rounds to 50.
            oBtnAddCol.Height = (oPnlButtonsColumns.Height - oPnlButtonsColumns.Padding.Vertical) / 2
        End Sub
#End Region
        '
        ' Finalizzazione griglia.
        '
        Private Sub CaptureDataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
            For Each oCol As DataGridViewColumn In oGridData.Columns
                ' Headers show the 1-based column position instead of the column name.
                oCol.HeaderText = (oCol.Index + 1).ToString
                oCol.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                ' Sorting is disabled, so the rows written back keep their original order.
                oCol.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End Sub
        '
        ' Scatena evento modifica dati.
        '
        Private Sub CaptureCellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
            ' Every finished cell edit is sent to the form, which writes the table back into the
            ' document and renders the preview again.
            RaiseEvent TableChanged(Me)
        End Sub

    End Class

End Class
