' Adds the article list control's export, soft-delete and restore commands and its web-content
' panel. The export reads every article joined to its category, builds a CATEGORIE_ARTICOLI XML
' tree grouped by category and lets the user save it. Delete and restore set articoli.idstato to 1
' or back to 0 inside connection transactions, gated by the FLG_EDIT_ARTICOLI general property,
' and then reload the list. The web-content panel shows one tile per content category of an
' article, ordered by category order. A click previews a tile through its XML model and XSL in the
' embedded browser, and a double-click on a category replaces the tiles with that category's
' contents. Every tile added to the panel is hooked through AddHandlerItemContenutoArticolo and
' unhooked in ResetContenutiWeb before the panel is cleared.
Imports Priradex.Threading
Imports Priradex.Xml
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli
Imports System.Text

Imports System.Xml
Imports System.Reflection

Imports ClassiArticolo.usrListaArticoli
Imports Priradex
Imports Priradex.Data.Connection

Partial Public Class usrListaArticoli
    Inherits System.Windows.Forms.UserControl

#Region " Eventi "

#End Region
    ''' <summary>
    ''' Exports every article that has a matching category as XML: root CATEGORIE_ARTICOLI, one
    ''' CATEGORIA element per category holding its ARTICOLO children, each with CODICE and
    ''' DESCRIZIONE attributes. A wait form shows progress, and a failure during the query, the
    ''' build or the save is reported in a message box, with nothing written. The wait form is
    ''' closed and disposed after the Try, so it goes away on both the success and the failure path.
    ''' </summary>
    Private Sub ToolStripMenuItemART_EXPORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_EXPORT.Click
        Dim oFormWait As New ClassiInterfaccia.frmWaitMessage
        oFormWait.Title = "Esportazione Articoli"
        oFormWait.Message = "Creazione Esportazione..."
        oFormWait.Show()

        Try

            Dim oXmlDoc As New XmlDocument

            Dim oNodeC As XmlNode = Nothing
            Dim oNodeA As XmlNode

            Dim oAttrib As XmlAttribute

            Dim declaration As XmlDeclaration
            ' Only the version is set; encoding and standalone are left out of the declaration.
            declaration = oXmlDoc.CreateXmlDeclaration("1.0", Nothing, Nothing)
            oXmlDoc.AppendChild(declaration)

            Dim oRootNode As XmlElement
            oRootNode = oXmlDoc.CreateElement("CATEGORIE_ARTICOLI")
            oXmlDoc.AppendChild(oRootNode)

            oFormWait.Message = "Richiesta dati..."
            oFormWait.Refresh()

            ' The inner join drops articles without a category. Ordering by category description
            ' first keeps all rows of one category together, which the grouping in the loop below
            ' depends on.
            Dim cQuery As String = "select c.idcategoria, c.descr as categoria, a.idarticolo, a.descr as articolo from articoli a, categoria_articoli c where a.idcategoria = c.idcategoria " & _
                                   "order by c.descr, a.descr"

            Dim oRec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)

            ' cCatString holds the description of the category currently open; it starts empty so
            ' the first row opens a new CATEGORIA element.
            Dim cCatString As String = ""
            Dim cArtColString As String = ""

            While Not oRec.EOF

                ' A new category element starts whenever the trimmed description differs from the
                ' previous row's, so grouping goes by description, not by idcategoria. Example:
                ' rows in categories Bulloni, Bulloni, Viti give two CATEGORIA elements, with two
                ' and one ARTICOLO children.
                If cCatString.Trim <> oRec.Fields("categoria").Value.ToString.Trim Then
                    cCatString = oRec.Fields("categoria").Value.ToString
                    oNodeC = oXmlDoc.CreateElement("CATEGORIA")

                    oAttrib = oXmlDoc.CreateAttribute("CODICE")
                    oAttrib.Value = oRec.Fields("idcategoria").Value.ToString
                    oNodeC.Attributes.Append(oAttrib)

                    oAttrib = oXmlDoc.CreateAttribute("DESCRIZIONE")
                    cArtColString = oRec.Fields("categoria").Value.ToString
                    ' Descriptions go through GetXmlValidString, so non-ASCII characters reach the
                    ' file as '?'; codes are written as they come.
                    cArtColString = GetXmlValidString(cArtColString)
                    oAttrib.Value = cArtColString
                    oNodeC.Attributes.Append(oAttrib)

                    oRootNode.AppendChild(oNodeC)
                End If

                oNodeA = oXmlDoc.CreateElement("ARTICOLO")

                oAttrib = oXmlDoc.CreateAttribute("CODICE")
                oAttrib.Value = oRec.Fields("idarticolo").Value.ToString
                oNodeA.Attributes.Append(oAttrib)

                oAttrib = oXmlDoc.CreateAttribute("DESCRIZIONE")
                cArtColString = oRec.Fields("articolo").Value.ToString
                cArtColString = GetXmlValidString(cArtColString)
                oAttrib.Value = cArtColString
                oNodeA.Attributes.Append(oAttrib)


                ' oNodeC is the category element opened by this row or by an earlier one, so each
                ' article lands under the last category seen.
                oNodeC.AppendChild(oNodeA)

                ' Showing each article's description gives visible progress. Refresh repaints at
                ' once because the loop keeps the UI thread busy.
                oFormWait.Message = cArtColString
                oFormWait.Refresh()

                oRec.MoveNext()
            End While

            oRec.Close()

            ' Reset clears settings left by earlier uses of the shared dialog before the export's
            ' own settings are applied.
            SaveFileDialog.Reset()

            SaveFileDialog.DefaultExt = "xml"
            SaveFileDialog.FileName = "Articoli.xml"

            SaveFileDialog.Title = "Salvataggio Esportazione Articoli"

            SaveFileDialog.CreatePrompt = False
            ' Overwrite asks before replacing an existing file. Cancelling the dialog discards the
            ' built document without a message.
            SaveFileDialog.OverwritePrompt = True

            If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                oXmlDoc.Save(SaveFileDialog.FileName)
            End If

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Impossibile completare l'esportazione articoli." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try

        oFormWait.Close()
        oFormWait.Dispose()

    End Sub

    ''' <summary>
    ''' Reduces the text to 7-bit ASCII. ASCIIEncoding replaces every character above 127 with '?',
    ''' and decoding those bytes as UTF-8 gives back the same ASCII characters. Example: "Caffè"
    ''' becomes "Caff?", and an empty string stays empty. If encoding throws, as it does for a
    ''' Nothing input, the original text is returned unchanged.
    ''' </summary>
    Private Function GetXmlValidString(ByVal Text As String) As String

        Dim cAsciiString As String = ""

        Try
            Dim asciiEncoding As New System.Text.ASCIIEncoding()
            Dim buffer As Byte() = asciiEncoding.GetBytes(Text)
            cAsciiString = System.Text.Encoding.UTF8.GetString(buffer)
        Catch ex As Exception
            cAsciiString = Text
        End Try

        Return cAsciiString

    End Function

    ''' <summary>
    ''' Returns a clsArticolo built from the id of the first selected list item and the connection.
    ''' It returns Nothing when nothing is selected or when building the object throws. Delete and
    ''' restore both use it for the single-item path.
    ''' </summary>
    Private Function ArticoloClick() As clsArticolo

        Dim oCurrentArticolo As clsArticolo = Nothing
        Try

            If ListViewArticoli.SelectedItems.Count > 0 Then
                Dim oItem As clsNodeListViewItem = ListViewArticoli.SelectedItems(0)
                oCurrentArticolo = New clsArticolo(oItem.Articolo.IdArticolo, Connection)
            End If

        Catch ex As Exception
            oCurrentArticolo = Nothing
        End Try

        Return oCurrentArticolo

    End Function

    ''' <summary>
    ''' Reads the FLG_EDIT_ARTICOLI general property. A missing row or a null value counts as
    ''' enabled; otherwise only the exact text ABILITATO enables editing, so case and spaces matter.
    ''' An exception raised before the value is read leaves the default True.
    ''' </summary>
    Private Function IsEditArticoliEnabled() As Boolean
        Dim bRes As Boolean = True

        Try
            Dim cQuery As String = "select * from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDIT_ARTICOLI'"
            Dim oRec As Priradex.Data.IRecordSet = oCon.ExecuteQuery(cQuery)

            If oRec.EOF OrElse oRec.Fields("VALORE").IsNull Then
                bRes = True
            Else
                bRes = oRec.Fields("valore").Value.ToString = "ABILITATO"
            End If

            oRec.Close()
        Catch ex As Exception

        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Same rule as IsEditArticoliEnabled, applied to the FLG_EDIT_IMPORT_ARTICOLI property.
    ''' </summary>
    Private Function IsImportArticoliEnabled() As Boolean
        Dim bRes As Boolean = True

        Try
            Dim cQuery As String = "select * from PROPRIETA_GENERALI where PROPRIETA = 'FLG_EDIT_IMPORT_ARTICOLI'"
            Dim oRec As Priradex.Data.IRecordSet = oCon.ExecuteQuery(cQuery)

            If oRec.EOF OrElse oRec.Fields("VALORE").IsNull Then
                bRes = True
            Else
                bRes = oRec.Fields("valore").Value.ToString = "ABILITATO"
            End If

            oRec.Close()
        Catch ex As Exception

        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Soft-deletes the selected articles by setting idstato to 1, and only when FLG_EDIT_ARTICOLI
    ''' allows editing. Several selected items are confirmed once and updated in one transaction. A
    ''' single item is confirmed with its description shown. Errors outside the inner handlers are
    ''' swallowed.
    ''' </summary>
    Private Sub ToolStripMenuItemART_DELETE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_DELETE.Click

        Dim bRes As Boolean = True

        If IsEditArticoliEnabled() Then
            Try
                Dim oCurrentArticolo As clsArticolo = ArticoloClick()

                ' More than one selected item takes the batch path. With exactly one,
                ' ArticoloClick has returned its article, so the ElseIf below handles it.
                If ListViewArticoli.SelectedItems.Count > 1 Then

                    If ClassiInterfaccia.BoxMsgBox.Message(False, ClassiInterfaccia.clsCulturMessages.Translate("Eliminare gli articoli selezionati ?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                        Try
                            Connection.BeginTransaction()

                            ' Items that are already disabled are skipped, so the batch only
                            ' touches active articles. An update that affects no row does not stop
                            ' the loop.
                            For Each oNode As clsNodeListViewItem In ListViewArticoli.SelectedItems
                                If oNode.Articolo.Enable Then
                                    Dim nIdArticolo As Long = oNode.Articolo.IdArticolo
                                    Dim cQuery As String = "update articoli set idstato = 1 where idarticolo = " & nIdArticolo.ToString

                                    If Connection.ExecuteNonQuery(cQuery, False) > 0 Then
                                        bRes = True
                                    Else
                                        bRes = False
                                    End If
                                End If
                            Next

                            ' The commit happens only after every selected item has been
                            ' processed. An exception in any update rolls back all of them
                            ' together.
                            Connection.EndTransaction()

                        Catch ex As Exception
                            bRes = False
                            Connection.RollBack()
                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile eliminare gli articoli selezionati." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                        End Try

                        ' The list is reloaded after the batch whether it committed or rolled
                        ' back.
                        LoadArticoli("", 0, False)
                    End If

                ElseIf Not oCurrentArticolo Is Nothing Then

                    ' Only an active article can be deleted; choosing delete on a disabled one
                    ' does nothing.
                    If oCurrentArticolo.Enable Then

                        Dim nIdArticolo As Long = oCurrentArticolo.IdArticolo

                        If ClassiInterfaccia.BoxMsgBox.Message(False, ClassiInterfaccia.clsCulturMessages.Translate("Articolo da eliminare:") & "         " & vbCrLf & oCurrentArticolo.Descr & vbCrLf & ClassiInterfaccia.clsCulturMessages.Translate("Eliminarlo ?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                            Dim cQuery As String = "update articoli set idstato = 1 where idarticolo = " & nIdArticolo.ToString

                            Try
                                Connection.BeginTransaction()

                                ' Zero affected rows counts as failure, as does an exception. In
                                ' both cases the list is not reloaded and no message is shown.
                                If Connection.ExecuteNonQuery(cQuery, False) > 0 Then
                                    bRes = True
                                Else
                                    bRes = False
                                End If

                                Connection.EndTransaction()

                            Catch ex As Exception
                                bRes = False
                                Connection.RollBack()
                            End Try

                            If bRes Then
                                LoadArticoli("", 0, False)
                            End If

                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reverses the delete by setting idstato back to 0, under the same FLG_EDIT_ARTICOLI gate and
    ''' the same batch-or-single split. Before restoring, it looks for another active article with
    ''' the same description. If one exists, the article is restored only when the user confirms;
    ''' declining shows a refusal message.
    ''' </summary>
    Private Sub ToolStripMenuItemART_RESTORE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_RESTORE.Click

        Dim bRes As Boolean = True

        If IsEditArticoliEnabled() Then
            Try
                Dim oCurrentArticolo As clsArticolo = ArticoloClick()

                If ListViewArticoli.SelectedItems.Count > 1 Then

                    If ClassiInterfaccia.BoxMsgBox.Message(False, ClassiInterfaccia.clsCulturMessages.Translate("Ripristinare gli articoli selezionati ?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                        Try
                            Connection.BeginTransaction()

                            For Each oNode As clsNodeListViewItem In ListViewArticoli.SelectedItems
                                ' Only disabled articles are candidates; active ones in the
                                ' selection are skipped silently.
                                If Not oNode.Articolo.Enable Then

                                    Dim nIdArticolo As Long = oNode.Articolo.IdArticolo
                                    Dim cQuery As String = ""

                                    ' The description is trimmed, upper-cased and has its quotes
                                    ' doubled to form the SQL literal, and the article's own id is
                                    ' excluded. Example: disabled article 12, described "Vite
                                    ' d'acciaio ", queries descr = 'VITE D''ACCIAIO' and idstato =
                                    ' 0 and idarticolo <> 12.
                                    cQuery = "select * from articoli where descr = '" & oNode.Articolo.Descr.Trim.ToUpper.Replace("'", "''") & "' and idstato = 0"
                                    cQuery &= " and idarticolo <> " & nIdArticolo.ToString

                                    Dim oRec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                                    ' bRes is True when no active duplicate was found.
                                    bRes = oRec.EOF
                                    oRec.Close()

                                    If Not bRes Then
                                        ' The question is asked while the transaction is still
                                        ' open, so the batch stays uncommitted until the user has
                                        ' answered for every duplicate.
                                        bRes = ClassiInterfaccia.BoxMsgBox.Message("Ripristinare l'articolo " & vbCrLf & oNode.Articolo.Descr & vbCrLf & " anche se ne esiste già un'altro attivo con stessa descrizione ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                    End If

                                    If bRes Then
                                        cQuery = "update articoli set idstato = 0 where idarticolo = " & nIdArticolo.ToString

                                        ' A failure on one item is reported and the loop moves on;
                                        ' the remaining items are still restored in the same
                                        ' transaction.
                                        If Connection.ExecuteNonQuery(cQuery, False) > 0 Then
                                            bRes = True
                                        Else
                                            bRes = False
                                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile ripristinare l'articolo " & vbCrLf & oNode.Articolo.Descr, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                        End If
                                    Else
                                        ClassiInterfaccia.BoxMsgBox.Message("Impossibile ripristinare l'articolo " & vbCrLf & oNode.Articolo.Descr & vbCrLf & " perchè ne esiste già un'altro attivo con stessa descrizione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                            Next

                            ' The commit happens once for the whole batch. An exception rolls back
                            ' every restore made so far, with no message, and the list is reloaded
                            ' in either case.
                            Connection.EndTransaction()

                        Catch ex As Exception
                            Connection.RollBack()
                        End Try

                        LoadArticoli("", 0, False)

                    End If
                ElseIf Not oCurrentArticolo Is Nothing Then
                    If Not oCurrentArticolo.Enable Then
                        Dim nIdArticolo As Long = oCurrentArticolo.IdArticolo
                        If ClassiInterfaccia.BoxMsgBox.Message(False, ClassiInterfaccia.clsCulturMessages.Translate("Articolo da ripristinare:") & "          " & vbCrLf & oCurrentArticolo.Descr & vbCrLf & ClassiInterfaccia.clsCulturMessages.Translate("Ripristinarlo ?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                            Dim cQuery As String = ""

                            ' Same duplicate-description check as the batch path, run here before
                            ' any transaction is opened.
                            cQuery = "select * from articoli where descr = '" & oCurrentArticolo.Descr.Trim.ToUpper.Replace("'", "''") & "' and idstato = 0"
                            cQuery &= " and idarticolo <> " & nIdArticolo.ToString

                            Dim oRec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                            bRes = oRec.EOF
                            If Not bRes Then
                                bRes = ClassiInterfaccia.BoxMsgBox.Message("Ripristinare l'articolo " & vbCrLf & oCurrentArticolo.Descr & vbCrLf & " anche se ne esiste già un'altro attivo con stessa descrizione ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                            End If

                            If bRes Then
                                cQuery = "update articoli set idstato = 0 where idarticolo = " & nIdArticolo.ToString

                                ' The update runs in its own transaction. Zero affected rows or an
                                ' exception count as failure and produce the refusal message
                                ' below.
                                Try
                                    Connection.BeginTransaction()

                                    If Connection.ExecuteNonQuery(cQuery, False) > 0 Then
                                        bRes = True
                                    Else
                                        bRes = False
                                    End If

                                    Connection.EndTransaction()

                                Catch ex As Exception
                                    bRes = False
                                    Connection.RollBack()
                                End Try

                                If Not bRes Then
                                    ClassiInterfaccia.BoxMsgBox.Message("Impossibile ripristinare l'articolo " & vbCrLf & oCurrentArticolo.Descr & vbCrLf, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                                End If
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Impossibile ripristinare l'articolo " & vbCrLf & oCurrentArticolo.Descr & vbCrLf & " perchè ne esiste già un'altro attivo con stessa descrizione.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                            End If

                            ' The recordset stays open across the dialogs above and is closed only
                            ' here.
                            oRec.Close()

                            ' The list is reloaded only after a successful restore.
                            If bRes Then
                                LoadArticoli("", 0, False)
                            End If

                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        End If


    End Sub

    ''' <summary>
    ''' Only hides the context menu; no data changes.
    ''' </summary>
    Private Sub ToolStripMenuItemART_CLOSE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemART_CLOSE.Click
        ContextMenuStripARTICOLI.Hide()
    End Sub

    ''' <summary>
    ''' These buttons only raise events carrying this control, leaving the action to whatever
    ''' handles them.
    ''' </summary>
    Private Sub btnInventario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInventario.Click
        RaiseEvent InventarioClicked(Me)
    End Sub

    Private Sub btnListino_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnListino.Click
        RaiseEvent ListinoClicked(Me)
    End Sub
    Private Sub btnProprieta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProprieta.Click
        RaiseEvent ProprietaClicked(Me)
    End Sub

    ''' <summary>
    ''' Shows or hides the images panel depending on whether it is currently visible.
    ''' </summary>
    Private Sub btnDragImages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDragImages.Click
        If Not pnlImages.Visible Then
            ShowImagesPanel()
        Else
            HideImagesPanel()
        End If
    End Sub

    ''' <summary>
    ''' Hides the images panel and splits the control's width into three equal panels for
    ''' categories, articles and web contents. Example: a width of 900 with two splitters 3 pixels
    ''' wide gives 900 / 3 - 6 = 294 for each panel.
    ''' </summary>
    Private Sub ShowContenutiWeb()

        HideImagesPanel()
        pnlContentWEB.Visible = True
        Dim nWidth As Single = Me.Width / 3 - (splitterCategorie.Width + splitterContenuti.Width)

        pnlMainCategorie.Width = CInt(nWidth)
        pnlMainArticoli.Width = CInt(nWidth)
        pnlContentWEB.Width = CInt(nWidth)
        splitterContenuti.Visible = True
        ' The splitter and then the articles panel are brought to the front; for docked controls,
        ' z-order sets the order in which they are laid out.
        splitterContenuti.BringToFront()
        pnlMainArticoli.BringToFront()

    End Sub

    ''' <summary>
    ''' Empties the tile panel before hiding it, so the tiles' handlers are detached even while the
    ''' panel is not visible.
    ''' </summary>
    Private Sub HideContenutiWeb()
        ResetContenutiWeb()

        pnlContentWEB.Visible = False
        splitterContenuti.Visible = False
    End Sub

    ''' <summary>
    ''' Can be called from a worker thread. In that case it re-invokes itself on the UI thread and
    ''' returns, because controls may only be changed by the thread that created them.
    ''' </summary>
    Private Sub ResetContenutiWeb()

        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf ResetContenutiWeb))
            Exit Sub
        End If

        ' The title is set with TranslateObject off and then again with it on, the same pattern
        ' used in LoadContenutiWebArticolo.
        lblTitleContenutiWeb.TranslateObject = False
        lblTitleContenutiWeb.Text = "Contenuti Web"
        lblTitleContenutiWeb.TranslateObject = True
        lblTitleContenutiWeb.Text = "Contenuti Web"

        ' Every control in the panel is cast to clsItemContenuto, so the panel must hold only
        ' tiles. Handlers are detached before Clear so that removed tiles no longer call into this
        ' control.
        For Each oItem As usrListaArticoli.clsItemContenuto In FlowLayoutPanelContentWeb.Controls
            RemoveHandlerItemContenutoArticolo(oItem)
        Next

        FlowLayoutPanelContentWeb.Controls.Clear()
        ' A height of 0 collapses the preview browser until a click sets it again.
        WebBrowserContenutiWeb.Height = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the tile panel for one article: one category tile per distinct content category,
    ''' ordered by OrdineCategoria, each holding that category's contents. An id of 0 or less leaves
    ''' the panel empty after the reset.
    ''' </summary>
    Private Sub LoadContenutiWebArticolo(ByVal IdArticolo As Long, ByVal cDescr As String)
        ResetContenutiWeb()
        If IdArticolo > 0 Then

            Dim oListContenuti As List(Of ClassiArticolo.ClassiArticoli.clsContenutoArticolo) = Nothing

            Dim oListCategorieContenuto As List(Of ClassiArticolo.ClassiArticoli.clsCategoriaContenutoArticolo) = ClassiArticolo.ClassiArticoli.clsCategoriaContenutoArticolo.GetListCategorieContenuto(Connection)
            Dim oListTipiContenuto As List(Of ClassiArticolo.ClassiArticoli.clsTipoContenutoArticolo) = ClassiArticolo.ClassiArticoli.clsTipoContenutoArticolo.GetListTipiContenuto(Connection)
            oListContenuti = ClassiArticolo.ClassiArticoli.clsContenutoArticolo.LoadContenutiArticolo(IdArticolo, Connection)
            oListCategorieContenuto = ClassiArticolo.ClassiArticoli.clsCategoriaContenutoArticolo.GetListCategorieContenuto(Connection)
            oListTipiContenuto = ClassiArticolo.ClassiArticoli.clsTipoContenutoArticolo.GetListTipiContenuto(Connection)

            lblTitleContenutiWeb.TranslateObject = False
            lblTitleContenutiWeb.Text = cDescr
            lblTitleContenutiWeb.TranslateObject = True
            lblTitleContenutiWeb.Text = cDescr

            ' Keyed by IdCategoriaContenuto, so a category shared by several contents yields one
            ' tile.
            Dim oListCategorieContenutoArticolo As New Dictionary(Of Long, ClassiArticolo.ClassiArticoli.clsCategoriaContenutoArticolo)
            Dim oListIdCategorieProcessed As New List(Of Long)

            For Each oContent As ClassiArticolo.ClassiArticoli.clsContenutoArticolo In oListContenuti
                If Not oListCategorieContenutoArticolo.ContainsKey(oContent.CategoriaContenuto.IdCategoriaContenuto) Then
                    oListCategorieContenutoArticolo.Add(oContent.CategoriaContenuto.IdCategoriaContenuto, oContent.CategoriaContenuto)
                End If
            Next

            ' Each pass picks the unprocessed category with the lowest OrdineCategoria and marks
            ' it processed; on ties, the first one met in the dictionary wins. Example: contents
            ' in categories A (order 2), B (order 1), A give the dictionary {A, B}, so the first
            ' pass adds B and the second adds A.
            While oListIdCategorieProcessed.Count < oListCategorieContenutoArticolo.Count
                Dim oCategoriaContenutoArticolo As ClassiArticolo.ClassiArticoli.clsCategoriaContenutoArticolo = Nothing
                For Each oKeyCat As KeyValuePair(Of Long, ClassiArticolo.ClassiArticoli.clsCategoriaContenutoArticolo) In oListCategorieContenutoArticolo
                    If Not oListIdCategorieProcessed.Contains(oKeyCat.Value.IdCategoriaContenuto) Then
                        If oCategoriaContenutoArticolo Is Nothing OrElse oKeyCat.Value.OrdineCategoria < oCategoriaContenutoArticolo.OrdineCategoria Then
                            oCategoriaContenutoArticolo = oKeyCat.Value
                        End If
                    End If
                Next

                If Not oCategoriaContenutoArticolo Is Nothing Then
                    oListIdCategorieProcessed.Add(oCategoriaContenutoArticolo.IdCategoriaContenuto)
                    Dim oNewItemContenuto As New clsItemContenuto(oCategoriaContenutoArticolo)
                    oNewItemContenuto.IdArticoloLinked = IdArticolo
                    FlowLayoutPanelContentWeb.Controls.Add(oNewItemContenuto)
                    AddHandlerItemContenutoArticolo(oNewItemContenuto)
                    oNewItemContenuto.AllowDrop = True
                    oNewItemContenuto.BringToFront()

                    ' Besides being added in order, the tile is placed at the child index equal to
                    ' its OrdineCategoria, which sets its position in the flow panel's layout.
                    FlowLayoutPanelContentWeb.Controls.SetChildIndex(oNewItemContenuto, CInt(oCategoriaContenutoArticolo.OrdineCategoria))
                    Dim nOrdCategoria As Long = oCategoriaContenutoArticolo.OrdineCategoria
                Else
                    ' Stops if no unprocessed category is found, so the loop cannot spin.
                    Exit While
                End If
            End While


            ' A second pass fills each tile's ListaContenuti with the contents whose category id
            ' matches, keeping the order in which they were loaded.
            For Each oItemContenuto As usrListaArticoli.clsItemContenuto In FlowLayoutPanelContentWeb.Controls
                For Each oContenuto As ClassiArticolo.ClassiArticoli.clsContenutoArticolo In oListContenuti
                    If oContenuto.CategoriaContenuto.IdCategoriaContenuto = oItemContenuto.Categoria.IdCategoriaContenuto Then
                        oItemContenuto.ListaContenuti.Add(oContenuto)
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Must stay paired with RemoveHandlerItemContenutoArticolo: every tile added to the panel is
    ''' hooked here and unhooked in ResetContenutiWeb.
    ''' </summary>
    Private Sub AddHandlerItemContenutoArticolo(ByVal oItem As usrListaArticoli.clsItemContenuto)
        AddHandler oItem.MouseMove, AddressOf CaptureItemContenutoArticoloMouseMove
        AddHandler oItem.MouseClick, AddressOf CaptureItemContenutoArticoloMouseClick
        AddHandler oItem.MouseDoubleClick, AddressOf CaptureItemContenutoArticoloMouseDoubleClick

    End Sub

    Private Sub RemoveHandlerItemContenutoArticolo(ByVal oItem As usrListaArticoli.clsItemContenuto)
        RemoveHandler oItem.MouseMove, AddressOf CaptureItemContenutoArticoloMouseMove
        RemoveHandler oItem.MouseClick, AddressOf CaptureItemContenutoArticoloMouseClick
        RemoveHandler oItem.MouseDoubleClick, AddressOf CaptureItemContenutoArticoloMouseDoubleClick

    End Sub
    ''' <summary>
    ''' Previews a tile in the embedded browser. Content tiles and category tiles with no contents
    ''' qualify; a category with contents does not, because double-clicking it opens it instead. The
    ''' tile needs a Contenuto whose IdModello is in ModelliXml, otherwise nothing happens. Any
    ''' error is swallowed.
    ''' </summary>
    Private Sub CaptureItemContenutoArticoloMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            'preview
            Dim oItemContenuto As usrListaArticoli.clsItemContenuto = CType(sender, usrListaArticoli.clsItemContenuto)
            If oItemContenuto IsNot Nothing Then
                If oItemContenuto.TipoItem <> usrListaArticoli.clsItemContenuto.defTypeItemContenutiArticoli.Categoria OrElse oItemContenuto.ListaContenuti Is Nothing OrElse oItemContenuto.ListaContenuti.Count <= 0 Then
                    If oItemContenuto.Contenuto IsNot Nothing Then
                        If ModelliXml.ContainsKey(oItemContenuto.Contenuto.IdModello) Then
                            Dim oModelloXml As ClassiArticolo.ClassiArticoli.clsModelloXmlArticolo = ModelliXml(oItemContenuto.Contenuto.IdModello)
                            ' The model's XML is the default. Stored content bytes, when present
                            ' and non-empty, replace it after UTF-8 decoding, and the model's XSL
                            ' is applied in either case.
                            Dim cXml As String = oModelloXml.Xml
                            Dim mBytes As Byte() = ClassiArticolo.ClassiArticoli.clsContenutoArticolo.LeggiContenuto(oItemContenuto.Contenuto.IdContenuto, Connection)

                            If mBytes IsNot Nothing AndAlso mBytes.Length > 0 Then
                                cXml = System.Text.Encoding.UTF8.GetString(mBytes)
                            End If

                            Dim cXsl As String = oModelloXml.Xsl
                            InitPreviewBrowser(cXml, cXsl, WebBrowserContenutiWeb)
                            ' The preview takes a quarter of the inner panel's height, for example
                            ' 150 pixels out of 600.
                            WebBrowserContenutiWeb.Height = CInt(pnlContentWebInternal.Height / 4)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Opens a category tile that has contents. The panel is cleared, which removes the category
    ''' tile itself, and is refilled with one tile per content in ascending Ordine. Each new tile
    ''' that has no image gets a thumbnail taken from a preview render. Errors are swallowed, so a
    ''' failure leaves whatever tiles were added up to that point.
    ''' </summary>
    Private Sub CaptureItemContenutoArticoloMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            'preview
            Dim oItemContenuto As usrListaArticoli.clsItemContenuto = CType(sender, usrListaArticoli.clsItemContenuto)
            If oItemContenuto IsNot Nothing Then
                If oItemContenuto.TipoItem = usrListaArticoli.clsItemContenuto.defTypeItemContenutiArticoli.Categoria AndAlso oItemContenuto.ListaContenuti IsNot Nothing AndAlso oItemContenuto.ListaContenuti.Count > 0 Then
                    ResetContenutiWeb()

                    ' Holds the ids already placed. Each outer pass picks the unprocessed content
                    ' with the lowest Ordine, with -1 marking that none has been chosen yet, and
                    ' stops early once none is left. Example: contents with Ordine 3, 1, 2 are
                    ' added as 1, 2, 3.
                    Dim oIdProcessed As New List(Of Long)

                    For Each oContenuto As ClassiArticolo.ClassiArticoli.clsContenutoArticolo In oItemContenuto.ListaContenuti
                        'devo ricavare per ordinamento
                        Dim nOrderContenuto As Long = -1
                        Dim oContenutoNext As ClassiArticolo.ClassiArticoli.clsContenutoArticolo = Nothing
                        For Each oCont As ClassiArticolo.ClassiArticoli.clsContenutoArticolo In oItemContenuto.ListaContenuti
                            If Not oIdProcessed.Contains(oCont.IdContenuto) Then
                                If nOrderContenuto = -1 OrElse nOrderContenuto > oCont.Ordine Then
                                    nOrderContenuto = oCont.Ordine
                                    oContenutoNext = oCont
                                End If
                            End If
                        Next

                        If oContenutoNext Is Nothing Then
                            Exit For
                        Else
                            oIdProcessed.Add(oContenutoNext.IdContenuto)
                            Dim oNewItem As New usrListaArticoli.clsItemContenuto(oContenutoNext)
                            ' The new tile keeps the article link of the opened category tile.
                            oNewItem.IdArticoloLinked = oItemContenuto.IdArticoloLinked
                            If oNewItem.Image Is Nothing Then
                                'preview
                                Try
                                    If oNewItem.Contenuto IsNot Nothing Then
                                        If ModelliXml.ContainsKey(oNewItem.Contenuto.IdModello) Then
                                            Dim oModelloXml As ClassiArticolo.ClassiArticoli.clsModelloXmlArticolo = ModelliXml(oNewItem.Contenuto.IdModello)
                                            Dim cXml As String = oModelloXml.Xml
                                            Dim mBytes As Byte() = ClassiArticolo.ClassiArticoli.clsContenutoArticolo.LeggiContenuto(oNewItem.Contenuto.IdContenuto, Connection)

                                            If mBytes IsNot Nothing AndAlso mBytes.Length > 0 Then
                                                cXml = System.Text.Encoding.UTF8.GetString(mBytes)
                                            End If

                                            Dim cXsl As String = oModelloXml.Xsl
                                            InitPreviewBrowser(cXml, cXsl, WebBrowserContenutiWeb)
                                            WebBrowserContenutiWeb.Height = CInt(pnlContentWebInternal.Height / 4)
                                            ' The snapshot uses the size of the opened category
                                            ' tile, which is still referenced after its removal
                                            ' from the panel. The browser is left showing the last
                                            ' thumbnail rendered.
                                            Dim oBmp As New System.Drawing.Bitmap(oItemContenuto.Width, oItemContenuto.Height)
                                            WebBrowserContenutiWeb.DrawToBitmap(oBmp, New Rectangle(0, 0, oItemContenuto.Width, oItemContenuto.Height))
                                            oNewItem.Image = oBmp
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try

                            End If

                            ' The new tile is added, hooked and placed at the child index equal to
                            ' its Ordine, in the same way category tiles are placed.
                            FlowLayoutPanelContentWeb.Controls.Add(oNewItem)
                            AddHandlerItemContenutoArticolo(oNewItem)
                            oNewItem.Visible = True
                            oNewItem.BringToFront()
                            FlowLayoutPanelContentWeb.Controls.SetChildIndex(oNewItem, CInt(oContenutoNext.Ordine))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
