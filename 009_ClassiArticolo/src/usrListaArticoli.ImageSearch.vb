' Adds an image search panel to the article list control. It scans a chosen folder tree for image
' files whose names contain the typed words, and can load a web image search alongside. The Search
' button starts BackgroundWorkerSearchPATH, whose DoWork collects directories through
' ScanFilesForImages and pushes matching file paths into oQueueImages. TimerLoadImages drains that
' queue on the UI thread, one file per tick, adding a picture box for each image. While lSearching
' is set, the same button acts as Stop, and RunWorkerCompleted clears the flag once the queue is
' empty or cancellation is requested. The file also holds a per-category article counter, the
' content item panel class, an XML/XSL preview renderer, drag handlers and menu handlers that
' raise events to the host.
Imports System.ComponentModel
Imports System.Xml
Imports System.Xml.Xsl

Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.mdlPropagazione

Imports ClassiArguments
Imports ClassiArguments.mdlSystemShellConst

Imports ClassiInterfaccia
Imports ClassiInterfaccia.ClassiControlli

Imports ClassiArguments.mdlColor

Imports ImageResizer

Imports Newtonsoft.Json

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

#Region " VARS PUBLIC "

#End Region

    ''' <summary>
    ''' Counts the articles of one category once, at construction, from a query grouped on idstato.
    ''' Rows with state 0 add to both totals, state 1 adds only to NumeroArticoli, and any other
    ''' state is ignored. For rows (0,5), (1,3), (2,4) the result is NumeroArticoli 8 and
    ''' NumeroArticoliEnable 5. If the query or a read throws, the exception is swallowed and the
    ''' counts keep whatever was summed so far, zero if nothing was read.
    ''' </summary>
    Private Class clsCategoriaNumArticoliLinked
        Public IdCategoria As Long = 0
        Public NumeroArticoli As Long = 0
        Public NumeroArticoliEnable As Long = 0
        Sub New(ByVal IdCategoria As Long, ByVal Connection As Priradex.Data.IConnection)
            Try
                Me.IdCategoria = IdCategoria
                Me.NumeroArticoli = 0
                Me.NumeroArticoliEnable = 0

                Dim cSQL As String = "select idstato, count(*) as numero from articoli where idcategoria = " & Me.IdCategoria.ToString & " group by idstato"
                Dim RecordSet As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)

                Do While Not RecordSet.EOF
                    If RecordSet.Fields("idstato").Value = 0 Then
                        ' A null count is skipped rather than added, so a row with no number
                        ' leaves both totals unchanged.
                        If Not RecordSet.Fields("numero").IsNull Then
                            Me.NumeroArticoli += RecordSet.Fields("numero").Value
                            Me.NumeroArticoliEnable += RecordSet.Fields("numero").Value
                        End If
                    ElseIf RecordSet.Fields("idstato").Value = 1 Then
                        If Not RecordSet.Fields("numero").IsNull Then
                            Me.NumeroArticoli += RecordSet.Fields("numero").Value
                        End If
                    End If
                    RecordSet.MoveNext()
                Loop
                RecordSet.Close()

            Catch ex As Exception

            End Try
        End Sub
    End Class

#Region " CLASSE DEL CONTENUTO "

    Partial Private Class clsItemContenuto
        Inherits Panel

        ''' <summary>
        ''' A panel that stands for either a content category or an article content item. TipoItem
        ''' records which one, set by the constructor used; the parameterless constructor keeps the
        ''' default Contenuto type and the panel's default size, while the other two fix it at 200
        ''' by 200.
        ''' </summary>
        Public TipoItem As defTypeItemContenutiArticoli = defTypeItemContenutiArticoli.Contenuto
        Public Categoria As New clsCategoriaContenutoArticolo
        Public Contenuto As New clsContenutoArticolo
        Public Image As Bitmap = Nothing
        Public IdArticoloLinked As Long

        ''' <summary>
        ''' Shared members hold one list and one article id for all instances, so a value set
        ''' through any item is visible from every other one.
        ''' </summary>
        Public Shared ListContenutiToCopy As New List(Of clsContenutoArticolo)
        Public Shared IdArticoloCopy As Long = 0

        Event MouseClickOrder As DelegateMouseClickOrder

        Private lSelezionato As Boolean

        Private nTypeArrowOrder As defTypeArrowOrder = defTypeArrowOrder.None

        Public ListaContenuti As New List(Of clsContenutoArticolo)

        Sub New()
            Me.BackColor = Color.Transparent
            Me.ForeColor = Color.WhiteSmoke
        End Sub

        Sub New(ByVal Categoria As clsCategoriaContenutoArticolo)
            Me.BackColor = Color.Transparent
            Me.ForeColor = Color.WhiteSmoke

            Me.TipoItem = defTypeItemContenutiArticoli.Categoria
            Me.Categoria = Categoria
            Me.Size = New Size(200, 200)

        End Sub

        Sub New(ByVal Contenuto As clsContenutoArticolo)
            Me.BackColor = Color.Transparent
            Me.ForeColor = Color.WhiteSmoke

            ' An IdModello of 0 marks plain content; any other value makes the item
            ' ContenutoModificabile. IIf returns Object, so the chosen value is converted back to
            ' the enum on assignment.
            Me.TipoItem = IIf(Contenuto.IdModello = 0, _
                              defTypeItemContenutiArticoli.Contenuto, _
                              defTypeItemContenutiArticoli.ContenutoModificabile _
                             )

            Me.Contenuto = Contenuto
            Me.Size = New Size(200, 200)

        End Sub

        Public Property TypeArrowOrder() As defTypeArrowOrder
            Get
                Return nTypeArrowOrder
            End Get
            Set(ByVal Value As defTypeArrowOrder)
                ' The value is stored and Invalidate requests a repaint only when it actually
                ' changes, so setting the same arrow repeatedly causes no redraws.
                If nTypeArrowOrder <> Value Then
                    nTypeArrowOrder = Value
                    Invalidate()
                End If
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Renders a preview: it compiles cXsl, transforms cXml into buffer_preview.html in the
    ''' application folder and points oBrowser at that file. Both buffer files are overwritten on
    ''' every call, so only one preview exists at a time. Any failure, such as malformed XML or XSL
    ''' or a locked file, is swallowed and leaves the browser on its previous page.
    ''' </summary>
    Private Sub InitPreviewBrowser(cXml As String, cXsl As String, oBrowser As WebBrowser)
        Try

            Dim cFileBufferXml As String = My.Application.Info.DirectoryPath & "\buffer_preview.xml"
            Dim cFileBufferHtml As String = My.Application.Info.DirectoryPath & "\buffer_preview.html"

            Dim SWXml As IO.StreamWriter = IO.File.CreateText(cFileBufferXml)
            SWXml.Write(cXml)
            SWXml.Flush()
            SWXml.Close()

            Dim XslTarget As XslCompiledTransform = New XslCompiledTransform
            ' Both strings are turned into UTF-8 memory streams, so XmlReader parses them straight
            ' from memory.
            Dim oReader As XmlReader = XmlReader.Create(New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(cXsl)))
            XslTarget.Load(oReader)

            Dim oReaderXml As XmlReader = XmlReader.Create(New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(cXml)))
            Dim XPD As XPath.XPathDocument = New XPath.XPathDocument(oReaderXml)
            Dim XTW As XmlTextWriter = New XmlTextWriter(cFileBufferHtml, System.Text.Encoding.UTF8)

            ' The inner Finally closes the writer even when the transform throws, releasing the
            ' HTML file before the outer handler swallows the error.
            Try
                XslTarget.Transform(XPD, Nothing, XTW)
                oReaderXml.Close()
                XTW.Flush()
            Finally
                XTW.Close()
            End Try

            ' When ModelloZeroConCss has non-blank Xsl text, it is appended raw after the
            ' transformed HTML on a new line; a null object, null text or whitespace adds nothing.
            If ModelloZeroConCss IsNot Nothing AndAlso ModelloZeroConCss.Xsl IsNot Nothing Then
                If ModelloZeroConCss.Xsl.Trim <> "" Then
                    IO.File.AppendAllText(cFileBufferHtml, vbCrLf & ModelloZeroConCss.Xsl)
                End If
            End If

            ' Navigation is asynchronous; DoEvents pumps pending messages so the browser starts
            ' loading before this method returns.
            oBrowser.Navigate(cFileBufferHtml)
            oBrowser.PerformLayout()
            oBrowser.Refresh()
            Application.DoEvents()

        Catch ex As Exception

        End Try


    End Sub

#Region " DRAG OF ITEMs - RIORDINA ITEM "

    ''' <summary>
    ''' While the left button is held, starts dragging the item itself with the Copy effect. The
    ''' drag is skipped when the modifier state is exactly Ctrl; Ctrl combined with another modifier
    ''' still drags. A sender that is not a clsItemContenuto fails the conversion and is ignored.
    ''' </summary>
    Private Sub CaptureItemContenutoArticoloMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                Dim oClsItem As clsItemContenuto = sender

                If Control.ModifierKeys <> Keys.Control Then
                    oClsItem.DoDragDrop(sender, DragDropEffects.Copy)
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Resets the cursor on each pass and allows Copy only when the dragged data holds a
    ''' clsNodeListViewItem; for any other data the effect is left as it arrived.
    ''' </summary>
    Private Sub CaptureDragOverItemContenuto(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Cursor.Current = Cursors.Default

        If e.Data.GetDataPresent(GetType(mdlBaseClasses.clsNodeListViewItem)) Then

            e.Effect = DragDropEffects.Copy
        End If

    End Sub

#End Region

    Private Sub ShowImagesPanel()
        HideContenutiWeb()
        pnlImages.Visible = True
        ' Gives the three visible columns a third of the control width minus both splitter widths.
        ' For a width of 930 and two 5-pixel splitters, each panel gets 310 - 10 = 300 pixels.
        ' Assigning the Single to the Integer Width rounds it.
        Dim nWidth As Single = ((Me.Width / 3) - (splitterCategorie.Width + splitterImmagini.Width))
        pnlMainCategorie.Width = nWidth
        pnlMainArticoli.Width = nWidth
        pnlImages.Width = nWidth
        splitterImmagini.Visible = True
        splitterImmagini.BringToFront()
        pnlMainArticoli.BringToFront()
        txtSearchTEXT.Focus()
    End Sub

    Private Sub HideImagesPanel()
        pnlImages.Visible = False
        splitterImmagini.Visible = False
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets the next typed text replace the previous entry; the path
    ''' box below does the same.
    ''' </summary>
    Private Sub txtSearchTEXT_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchTEXT.GotFocus
        txtSearchTEXT.SelectAll()
    End Sub

    Private Sub txtSeachPATH_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeachPATH.GotFocus
        txtSeachPATH.SelectAll()
    End Sub

    Private Sub btnSearchBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchBrowseFolder.Click

        FolderBrowserDialog.Description = "Percorso per ricerca Immagini"
        FolderBrowserDialog.ShowNewFolderButton = False

        ' The path changes only when the dialog returns OK; cancelling keeps the current text.
        If FolderBrowserDialog.ShowDialog = DialogResult.OK Then txtSeachPATH.Text = FolderBrowserDialog.SelectedPath

    End Sub

#Region " Search Images "

    ''' <summary>
    ''' One button toggles between starting and stopping. lSearching is set here and cleared only in
    ''' RunWorkerCompleted, so while a scan runs a click becomes Stop.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click

        If Not lSearching Then

            lSearching = True
            btnSearch.Text = "Stop"

            RicercaPATH()

            ' The web search runs only with chkSearchInternet checked; otherwise its panel is
            ' hidden and its splitter disabled.
            If Not chkSearchInternet.Checked Then
                pnlSearchResultWEB.Visible = False
                SplitterFolderInternet.Enabled = False
            Else

                pnlSearchResultWEB.Visible = True
                SplitterFolderInternet.Enabled = True

                pnlSearchResultWEB.BringToFront()
                SplitterFolderInternet.BringToFront()

                RicercaWEB(txtSearchTEXT.Text.Trim)

            End If

        Else

            ' Stopping asks the worker to cancel, empties the queue and halts the timer, so no
            ' more boxes appear. The worker's final wait loop then ends and RunWorkerCompleted
            ' restores the Cerca caption. A web search already loading is not stopped here.
            BackgroundWorkerSearchPATH.CancelAsync()

            oQueueImages.Clear()
            TimerLoadImages.Stop()

        End If

    End Sub

#Region " BUTTONS HANDLE "

    Private Sub RicercaPATH()
        ' Stopping the timer and emptying the queue first discards any paths left from the
        ' previous search before the old boxes are removed.
        TimerLoadImages.Stop()

        oQueueImages.Clear()
        ' The boxes are disposed but not their pictures, which a drop may have handed to an
        ' article or category; the pictures hold no file open.
        Do While FlowLayoutPanelResults.Controls.Count > 0
            FlowLayoutPanelResults.Controls(0).Dispose()
        Loop
        FlowLayoutPanelResults.Controls.Clear()

        ' CancelAsync only requests a stop, so a worker still running stays busy and this call
        ' then starts nothing. Otherwise the timer is started before the worker, so queued paths
        ' are consumed as soon as they arrive.
        If BackgroundWorkerSearchPATH.IsBusy Then BackgroundWorkerSearchPATH.CancelAsync()

        If Not BackgroundWorkerSearchPATH.IsBusy Then
            TimerLoadImages.Start()
            BackgroundWorkerSearchPATH.RunWorkerAsync()
        End If

    End Sub

#End Region

#Region " BACKGROUND WORKER SEARCH PATH "

    ''' <summary>
    ''' Runs on a worker thread. It builds name patterns from the search text, collects the
    ''' directories under the search path and enqueues every existing matching file. It then waits
    ''' until the timer has drained the queue.
    ''' </summary>
    Private Sub BackgroundWorkerSearchPATH_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerSearchPATH.DoWork
        Dim bwAsync As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        Dim cTextToFind As String = txtSearchTEXT.Text.Trim
        Dim cFiles() As String
        Dim SearchPattern As Collection = Nothing

        ' Base patterns, one per image extension. With Windows matching, a three-letter extension
        ' pattern also matches longer extensions that start with it, so *.tif returns .tiff files
        ' as well, and those appear under both patterns.
        Dim SearchPatternFirstInput As New Collection
        SearchPatternFirstInput.Add("*.jpg")
        SearchPatternFirstInput.Add("*.png")
        SearchPatternFirstInput.Add("*.gif")
        SearchPatternFirstInput.Add("*.bmp")
        SearchPatternFirstInput.Add("*.jpeg")
        SearchPatternFirstInput.Add("*.pcx")
        SearchPatternFirstInput.Add("*.tif")
        SearchPatternFirstInput.Add("*.tiff")

        'CONTROLLO SE HO UNA RICERCA DI TESTO
        If txtSearchTEXT.Text.Trim <> "" Then
            'CERCO UNA STRINGA DI CRTTERI CHE DEVONO ESSERE CONTENUTI NEL PATH
            Dim ValuesSearchPattern As New Collection
            Dim cTextSearch As String = txtSearchTEXT.Text.Trim
            Dim cSingleTextSearch As String = ""

            ' Each extension pattern is combined with each word. "*.jpg" with the text "red car"
            ' gives "*red*.jpg" and "*car*.jpg", so 8 extensions and 2 words make 16 patterns.
            ' Words are matched separately, not all together. Two consecutive spaces produce an
            ' empty word, whose pattern "**.jpg" matches every file of that extension.
            For Each cSearchPattern As String In SearchPatternFirstInput
                If cTextSearch.Contains(" ") Then
                    Dim aWord() As String = cTextSearch.Split(" ")
                    For Each cSingleTextSearch In aWord
                        ValuesSearchPattern.Add(cSearchPattern.Replace("*", "*" & cSingleTextSearch & "*"))
                    Next
                Else
                    cSingleTextSearch = cTextSearch
                    ValuesSearchPattern.Add(cSearchPattern.Replace("*", "*" & cSingleTextSearch & "*"))
                End If
            Next

            'SVUOTO LO SEARCH PATTERN
            SearchPatternFirstInput.Clear()
            For Each cItemSearchPattern As String In ValuesSearchPattern
                SearchPatternFirstInput.Add(cItemSearchPattern)
            Next

        End If


        ' With a blank path, SearchPattern stays Nothing and no file is enqueued; only the web
        ' search, if checked, then produces results.
        If txtSeachPATH.Text.Trim <> "" Then
            SearchPattern = ScanFilesForImages(txtSeachPATH.Text.Trim)
        End If


        If Not BackgroundWorkerSearchPATH.CancellationPending And SearchPattern IsNot Nothing Then
            Dim lStartLoad As Boolean = False
            For Each cPath As String In SearchPattern

                ' Each directory is listed once per pattern, so a file matching several patterns,
                ' such as a name containing both words, is enqueued once for each.
                For Each cPatternStringSearchPirst As String In SearchPatternFirstInput
                    Dim cPArentDir As String = cPath & "\"
                    cFiles = IO.Directory.GetFiles(cPArentDir, cPatternStringSearchPirst)

                    If Not BackgroundWorkerSearchPATH.CancellationPending Then
                        For Each cFound As String In cFiles
                            If BackgroundWorkerSearchPATH.CancellationPending Then
                                Exit For
                            End If
                            ' Files that disappeared between listing and this check are skipped.
                            If System.IO.File.Exists(cFound) Then
                                ' lStartLoad limits the timer start to the first file found in
                                ' this run.
                                If Not lStartLoad Then
                                    lStartLoad = True
                                    TimerLoadImages.Start()
                                End If
                                oQueueImages.Enqueue(cFound)
                            End If
                        Next
                    End If
                Next

            Next
        End If

        ' Keeps DoWork alive until the timer has displayed every queued path or cancellation is
        ' requested. This way RunWorkerCompleted, which resets the button, fires only after
        ' loading ends. The loop polls without pausing.
        Do While Not BackgroundWorkerSearchPATH.CancellationPending
            If Not oQueueImages.Count > 0 Then Exit Do
        Loop

        Return

    End Sub

    Private WithEvents oPictureBoxSearch As clsPictureBoxToDrag

    ''' <summary>
    ''' Adds at most one image per tick, so large result sets appear gradually without blocking the
    ''' UI thread.
    ''' </summary>
    Private Sub TimerLoadImages_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerLoadImages.Tick
        If oQueueImages.Count > 0 Then

            oPictureBoxSearch = New clsPictureBoxToDrag()
            Dim cImageURL As String = oQueueImages.Dequeue
            Dim cFileName As String = New System.IO.FileInfo(cImageURL).Name

            Try
                ' The file is decoded, copied into a new Bitmap, and the decoded image is disposed
                ' at once, so the box owns a copy and the file is not left locked. A file that
                ' cannot be decoded disposes the new box and is dropped; the next tick takes the
                ' next path.
                Using oFileImage As Image = System.Drawing.Bitmap.FromFile(cImageURL)
                    oPictureBoxSearch.Image = New Bitmap(oFileImage)
                End Using
            Catch ex As Exception
                oPictureBoxSearch.Dispose()
                Return
            End Try
            ' Only the bare file name, not the full path, is stored on the box.
            oPictureBoxSearch.FileName = cFileName
            FlowLayoutPanelResults.Controls.Add(oPictureBoxSearch)

            oPictureBoxSearch.Visible = True

            FlowLayoutPanelResults.Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Walks the tree breadth first. Each pass takes the first pending directory, moves it into
    ''' SelectionCollection and queues its subdirectories at the end. The result holds the root path
    ''' plus every directory below it, leaving out any directory that cannot be read. If the search
    ''' is cancelled, the result is an empty collection, so the caller enqueues no files.
    ''' </summary>
    Private Function ScanFilesForImages(ByVal RootPath As String) As Collection
        Dim PathsReader As Collection = New Collection

        Dim SelectionCollection As Collection = New Collection
        Dim DirectoriesCollection As Collection = New Collection

        Dim PathSearched As String = RootPath
        Dim lIsPathReading As Boolean = True
        Dim cParentDir As String()
        Dim CurrentDirectory As clsItemDirectory = Nothing
        Dim newDirectory As clsItemDirectory = Nothing

        newDirectory = New clsItemDirectory(RootPath, RootPath)
        DirectoriesCollection.Add(newDirectory, newDirectory.Path)

        lIsPathReading = DirectoriesCollection.Count > 0

        While lIsPathReading

            CurrentDirectory = Nothing

            'prendo in ingresso il primo elemento dell'array e lo scorro
            For Each pIoDirectory As clsItemDirectory In DirectoriesCollection
                ' On cancellation, the remaining entries are passed over without any being
                ' selected, so CurrentDirectory stays Nothing and the While loop ends.
                If Not BackgroundWorkerSearchPATH.CancellationPending Then

                    ' SelectionCollection is keyed by path, and Contains skips an entry already
                    ' taken. The removal from DirectoriesCollection during enumeration is followed
                    ' at once by Exit For, so the enumerator is not advanced afterwards.
                    If Not SelectionCollection.Contains(pIoDirectory.Path) Then
                        CurrentDirectory = pIoDirectory

                        SelectionCollection.Add(CurrentDirectory, CurrentDirectory.Path)

                        DirectoriesCollection.Remove(CurrentDirectory.Path)

                        Exit For
                    End If

                Else

                    CurrentDirectory = Nothing
                    lIsPathReading = False

                End If
            Next

            If CurrentDirectory Is Nothing Then
                lIsPathReading = False

            Else

                PathSearched = CurrentDirectory.Path
                Try
                    cParentDir = IO.Directory.GetDirectories(PathSearched)
                Catch ex As UnauthorizedAccessException
                    cParentDir = New String() {}
                    SelectionCollection.Remove(CurrentDirectory.Path)
                End Try

                ''leggiamo le directory figlio
                If Not BackgroundWorkerSearchPATH.CancellationPending Then
                    'aggiungiamo alla collection tutte le directory contenute nella directory selezionata
                    For Each cDirPath As String In cParentDir
                        newDirectory = New clsItemDirectory(PathSearched, cDirPath)
                        ' Child paths become keys of DirectoriesCollection, so each one must be
                        ' unique there when added.
                        DirectoriesCollection.Add(newDirectory, newDirectory.Path)
                    Next
                Else
                    lIsPathReading = False
                End If

            End If

        End While

        Dim index As Long = 0
        Dim counter As Long = SelectionCollection.Count

        ' A cancellation that arrives after the walk still yields an empty collection.
        If Not BackgroundWorkerSearchPATH.CancellationPending Then
            'ADDING ITEM TO READ FOR PATH 
            For Each CurrentDirectory In SelectionCollection
                index += 1
                PathsReader.Add(CurrentDirectory.Path)
            Next
        End If

        Return PathsReader

    End Function

    ''' <summary>
    ''' Runs on the UI thread whether the work finished, was cancelled or threw. e.Error and
    ''' e.Cancelled are not inspected, so the caption and flag are reset in every case.
    ''' </summary>
    Private Sub BackgroundWorkerSearchPATH_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerSearchPATH.RunWorkerCompleted
        Dim bwAsync As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        lSearching = False
        btnSearch.Text = "Cerca"
    End Sub

#Region " LOAD WEB IMAGE "

    ''' <summary>
    ''' Builds the query by escaping each space-separated word with Uri.EscapeDataString and joining
    ''' the words with "+": "red car" becomes "red+car" and "a&amp;b" becomes "a%26b". A single word
    ''' is trimmed before escaping. Multi-word text is split untrimmed: a leading space vanishes
    ''' because no "+" is added until text exists, while trailing or repeated spaces add extra "+"
    ''' signs.
    ''' </summary>
    Private Sub RicercaWEB(cText As String)

        ' Any navigation in progress is stopped before the new URL is assigned, and assigning Url
        ' starts the new navigation.
        WebBrowserIMAGE.Stop()

        Dim cTextSearch As String = ""
        If cText.Trim.Contains(" ") Then
            Dim cSingleTextSearch As String()
            cSingleTextSearch = cText.Split(" ")
            For Each sText As String In cSingleTextSearch
                cTextSearch &= IIf(cTextSearch.Trim = "", "", "+") & Uri.EscapeDataString(sText)
            Next
        Else
            cTextSearch = Uri.EscapeDataString(cText.Trim)
        End If

        WebBrowserIMAGE.WebBrowserShortcutsEnabled = False
        WebBrowserIMAGE.SearchDocumentCompleted = False
        WebBrowserIMAGE.Url = New Uri("http://images.google.it/images?hl=it&q=" & cTextSearch)

    End Sub

#End Region

#End Region

#End Region

#Region " MENU BUTTONS EVENTS "

    Private Sub ToolStripMenuItemART_PROPAGA_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemART_PROPAGA.Click
        Call PropagazioneGenerale(oCon, False)
    End Sub

    ''' <summary>
    ''' This handler and the ones that follow do no work themselves; each raises an event carrying
    ''' this control, so the host decides what to open.
    ''' </summary>
    Private Sub ToolStripMenuItemART_CODICI_SCONTO_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemART_CODICI_SCONTO.Click

        RaiseEvent EditCodiciScontoClicked(Me)

    End Sub

    Private Sub ToolStripMenuItemART_FUNZIONI_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItemART_FUNZIONI.Click

        RaiseEvent EditFunzioniArticoliClicked(Me)

    End Sub

    Private Sub btnPrintV_RICERCA_ARTICOLI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintV_RICERCA_ARTICOLI.Click

        RaiseEvent EditPrintTabRicercaClicked(Me)

    End Sub

    Private Sub btnV_RICERCA_ARTICOLI_VENDITA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnV_RICERCA_ARTICOLI_VENDITA.Click

        RaiseEvent EditPrintTabVenditaGiacenzeClicked(Me)

    End Sub

    Private Sub btnPrintV_ARTICOLI_LISTINI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintV_ARTICOLI_LISTINI.Click

        RaiseEvent EditPrintTabListiniClicked(Me)

    End Sub

    Private Sub btnPrintV_ARTICOLI_SCONTI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintV_ARTICOLI_SCONTI.Click

        RaiseEvent EditPrintTabScontiClicked(Me)

    End Sub

    Private Sub ToolStripMenuItemART_CORTESIA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_CORTESIA.Click

        RaiseEvent EditCortesiaArticoliClicked(Me)


    End Sub

    Private Sub PromozioniToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PromozioniToolStripMenuItem.Click

        RaiseEvent PromozioniArticoliClicked(Me)

    End Sub

    Private Sub btnAggiornaWeb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAggiornaWeb.Click

        RaiseEvent AggiornamentoWebClicked(Me)

    End Sub

    Private Sub ToolStripMenuItemART_SETTORI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_SETTORI.Click

        RaiseEvent SettoriClicked(Me)

    End Sub

#End Region

#Region " VISUALIZZAZIONE IMMAGINE GRANDE DA GESTIONE "

    ''' <summary>
    ''' The same button toggles the web content panel on and off.
    ''' </summary>
    Private Sub btnContenutiWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContenutiWeb.Click

        If pnlContentWEB.Visible Then
            HideContenutiWeb()
        Else
            ShowContenutiWeb()
        End If

    End Sub

    ''' <summary>
    ''' Reloads web contents only when exactly one article is selected and the panel is visible;
    ''' otherwise nothing happens. A selected item that is not a clsNodeListViewItem fails the cast,
    ''' and the error is swallowed.
    ''' </summary>
    Private Sub btnCOntenutiWebBACK_Click(sender As Object, e As EventArgs) Handles btnCOntenutiWebBACK.Click
        'CONTROLLER ERRORI CONTENUTI
        Try

            If ListViewArticoli.SelectedItems IsNot Nothing AndAlso _
                ListViewArticoli.SelectedItems.Count = 1 AndAlso _
                pnlContentWEB.Visible Then

                Try
                    Dim oNodoItemSelected As mdlBaseClasses.clsNodeListViewItem = CType(ListViewArticoli.SelectedItems(0), mdlBaseClasses.clsNodeListViewItem)
                    LoadContenutiWebArticolo(oNodoItemSelected.Articolo.IdArticolo, oNodoItemSelected.Articolo.Descr)


                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try


    End Sub


#End Region

    ''' <summary>
    ''' When the window handle goes away, the image-loading worker is asked to stop. CancelAsync
    ''' only sets CancellationPending, which that worker must observe before it actually ends.
    ''' </summary>
    Private Sub usrListaArticoli_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed

        BackgroundWorkerLoadImages.CancelAsync()

    End Sub

    Private Sub btnListiniPerPeriodo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnListiniPerPeriodo.Click

        RaiseEvent ListiniPeriodoClicked(Me)

    End Sub

End Class
