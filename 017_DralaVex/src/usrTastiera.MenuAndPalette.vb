' Editing behaviour for the keyboard control: navigating and filling the node tree, setting the
' background image, tooltips for menu buttons, and a colour palette for recolouring buttons.
' InsertArticoliCategoria reads a category's articles from the database, adds a node for each to
' the Tastiera model, then puts a button for it on pnlTastiera. Most handlers act on the shared
' SelectedButton, either alone or together with every multi-selected button on its panel.
' ShowPalette opens the palette and resets nCounterPalette and nLenghtPalette. Colours come from
' dragging over the custom panel or clicking a web swatch, and each pick also updates the
' btnSampleNode preview. FindNextPaletteButton uses those counters and oPassedNodePalette to step
' the selection through the buttons one at a time.
Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

#Region " Property "

    ''' <summary>
    ''' Kinds of resize: none, horizontal only, vertical only, or both directions at once.
    ''' </summary>
    Private Enum TypeOfResize
        NoResize
        ResizeHorizontal
        ResizeVertical
        RisizeHorizontalAndVertical
    End Enum
    ''' <summary>
    ''' Pairs a button node with a rectangle cell, so that a button and its area can be handled as
    ''' one item.
    ''' </summary>
    Private Class clsResizeBtn
        Public Button As ClassiArticolo.clsButtonNode = Nothing
        Public Cell As New Rectangle(0, 0, 0, 0)
        Public Sub New(ByRef Button As ClassiArticolo.clsButtonNode, ByVal Cell As Rectangle)
            Me.Button = Button
            Me.Cell = Cell
        End Sub
    End Class

    ''' <summary>
    ''' Signature for the exit-request event; the handler receives the control that raised it.
    ''' </summary>
    Public Delegate Sub ExitRequestedEventHandler(ByVal oUsrTastiera As usrTastiera)

#End Region

#Region " Variabili "
    ' Variabili
#End Region

#Region " InsertArticoliCategoria "
    ''' <summary>
    ''' Does nothing when the node has no category. Otherwise it makes that node the current parent
    ''' and creates one article node and one button for each active article row in the category.
    ''' </summary>
    Private Sub InsertArticoliCategoria(ByVal oNodo As ClassiArticolo.clsNodeTastiera)
        Dim strSELECT As String
        Dim Ris As Priradex.Data.IRecordSet
        Dim oNewNode As ClassiArticolo.clsNodeTastiera
        Dim oNewPoint As System.Drawing.Point
        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo
        Dim nId As Long = 0

        If Not IsNothing(oNodo.Categoria) Then
            NodeParent = oNodo

            Try
                ' Only rows with idstato = 0 are loaded. The category id is joined into the SQL
                ' text as a number string.
                strSELECT = "select * from articoli where idstato = 0 and idcategoria = " & oNodo.Categoria.IdCategoria.ToString()
                Ris = Tastiera.Connection.ExecuteQuery(strSELECT)
                oNewNode = Nothing
                oNewPoint = Nothing
                oArticolo = Nothing
                nId = 0
                While Not Ris.EOF
                    ' The per-row Try ensures that a failing article is skipped, while MoveNext
                    ' below still runs, so the loop moves on to the next row instead of stopping.
                    Try
                        oArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo(Ris.Fields("idarticolo").Value, Me.Tastiera.Connection)
                        oNewPoint = GetFreePoint(pnlTastiera)
                        nId = Me.Tastiera.GetNewCounter()
                        ' The new node gets a fresh counter id from the Tastiera, has the article
                        ' type, and takes oNodo as its parent node.
                        oNewNode = New ClassiArticolo.clsNodeTastiera(Tastiera.IdTastiera, nId, oArticolo.Descr, ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Articolo, oNodo, oArticolo.Image)
                        oNewNode.Articolo = oArticolo
                        oNewNode.Valuta = ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(Me.Tastiera.Connection)

                        ' prezzo
                        Dim oCurrentListino As ClassiArticolo.ClassiArticoli.clsListino = oArticolo.GetCurrentListino(0, oNewNode.Valuta.IdValuta, System.DateTime.MinValue)
                        ' The price is set only when a current price list exists; otherwise the
                        ' node keeps whatever price it has by default.
                        If Not IsNothing(oCurrentListino) Then
                            oNewNode.SetPrezzoCorrente(oCurrentListino.Lordo)

                        End If

                        ' The node goes into the Tastiera model before its button is created at
                        ' the free point found above.
                        Tastiera.AddNode(oNewNode, oNodo)

                        AddNewNodeButton(False, oNewNode, oNewPoint.X, oNewPoint.Y)

                    Catch ex As Exception
                        ' errore
                    End Try

                    Ris.MoveNext()
                End While

                ' An error in the query or the loop skips Close and is only written to the trace
                ' output.
                Ris.Close()
            Catch ex As Exception
                ' errore
                System.Diagnostics.Trace.WriteLine(ex.ToString())
            End Try

        End If

    End Sub
#End Region

#Region " MouseClick "
    Private Sub pnlTastiera_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlTastiera.MouseClick
        Dim oBox As Collection
        Dim bChangeImageStatus As Boolean = False

        ' Any click on the empty panel clears the current selection, whatever the mouse button.
        SelectedButton = Nothing

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' immagine di sfondo?
            If Not IsNothing(Tastiera.BackGroundImage) Then

                ' chiedo cosa fare
                oBox = New Collection
                oBox.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT"))
                oBox.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Nessuna Immagine", "BACKGROUND_IMAGE_NOTHING"))
                oBox.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Seleziona un'immagine", "OPEN_FILE_IMAGE"))

                ' "ABORT", or any result not handled below, leaves the background unchanged.
                Select Case ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Immagine di Sfondo", "Indicare cosa fare", oBox)
                    Case "OPEN_FILE_IMAGE"
                        bChangeImageStatus = True

                    Case "BACKGROUND_IMAGE_NOTHING"
                        ' The model and the panel are cleared together so they stay in step.
                        Tastiera.BackGroundImage = Nothing
                        pnlTastiera.BackgroundImage = Nothing

                End Select

            Else
                ' chiedo quale immagine inserire
                bChangeImageStatus = True

            End If

            If bChangeImageStatus Then
                OpenFileDialog.Multiselect = False
                OpenFileDialog.Title = "Selezionare l'immagine di sfondo"

                If OpenFileDialog.ShowDialog() = DialogResult.OK Then
                    Try
                        Dim objImage As Bitmap

                        ' A file that cannot be loaded as a bitmap throws here; the empty handler
                        ' keeps the current background.
                        objImage = New Bitmap(OpenFileDialog.FileName)
                        If Not IsNothing(objImage) Then
                            ' The same Bitmap instance is shared by the model and the panel.
                            Tastiera.BackGroundImage = objImage
                            pnlTastiera.BackgroundImage = objImage
                        End If

                    Catch ex As Exception
                        ' errore
                    End Try

                End If

            End If

        End If

    End Sub

#End Region

#Region " PositionMouseChanged "
    Private Sub PositionMouseChanged(ByVal Position As System.Drawing.Point)
    End Sub

#End Region

#Region " Mouse Leave "
    Private Sub pnlTastiera_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTastiera.MouseLeave
        ' Resetting the tooltip Tag to "" makes CaptureButtonMenuMouseMove treat the next hover on
        ' any button as new, so the tooltip is shown again.
        ToolTipButtons.Tag = ""
        ToolTipButtons.SetToolTip(sender, "")

    End Sub

    Private Sub ResizePanelMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMenuEditTastiera.Resize
        ' The top panel's minimum height is the first child's minimum height plus both paddings
        ' plus a horizontal scrollbar. For example, 40 + 4 + 6 + 17 = 67, so a scrollbar fits
        ' without covering the child. The panel must contain at least one control, or Controls(0)
        ' throws.
        panelTOP.MinimumSize = New Size(0, pnlMenuEditTastiera.Controls(0).MinimumSize.Height + pnlMenuEditTastiera.Padding.Vertical + panelTOP.Padding.Vertical + SystemInformation.HorizontalScrollBarHeight)
    End Sub

    Private Sub usrTastiera_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        ToolTipButtons.Tag = ""
        ToolTipButtons.SetToolTip(sender, "")

    End Sub
#End Region

#Region " CaptureButtonMenu - enter in the Menu "
    Private Sub CaptureButtonMenuMouseMove(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        Dim ctr As Control

        Try
            ctr = CType(sender, Control)
            ' The tooltip is reset only when the hovered control's Tag differs from the text
            ' already shown, so repeated MouseMove events over the same button do not keep setting
            ' it. Both Tags must be non-Nothing; otherwise the catch absorbs the error and no
            ' tooltip is set.
            If ctr.Tag.ToString().Trim <> ToolTipButtons.Tag.ToString().Trim Then
                ToolTipButtons.Tag = ctr.Tag.ToString().Trim
                ToolTipButtons.SetToolTip(sender, ctr.Tag.ToString().Trim)
                ' The title is set after SetToolTip and takes the hovered control's Text.
                ToolTipButtons.ToolTipTitle = ctr.Text

            End If
        Catch ex As Exception
            ' Errore
        End Try

    End Sub

    Private Sub CaptureButtonMenuMouseLeave(ByVal sender As System.Object, ByVal e As EventArgs)
        Dim ctr As Control

        Try
            ctr = CType(sender, Control)
            ToolTipButtons.Tag = ""
            ToolTipButtons.SetToolTip(sender, "")

        Catch ex As Exception
            ' Errore
        End Try
    End Sub

#End Region

#Region " SetDescrArticoloOnTOP "
    ''' <summary>
    ''' Shows the given description in the label at the top of the control.
    ''' </summary>
    Public Sub SetDescrArticoloOnTOP(ByVal Descr As String)
        lblNomeArticolo.Text = Descr

    End Sub

#End Region

#Region " Resize "
    Private Sub pnlContainScrollTastiera_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlContainScrollTastiera.SizeChanged
        ' Resizes the keyboard panel whenever its scrolling container changes size.
        pnlTastiera.AdjustSizeToClientOrToParent()

    End Sub

    Private Sub pnlContainScrollTastieraFIX_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlContainScrollTastieraFIX.SizeChanged
        ' Same as above, for the fixed keyboard panel and its container.
        pnlFixTastiera.AdjustSizeToClientOrToParent()

    End Sub
#End Region

#Region " Menu Node "
    Private Sub btnMenuEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenuEnter.Click
        If Not IsNothing(SelectedButton) Then
            ' Only category and submenu nodes can be entered; for any other node type, or with
            ' nothing selected, the click has no effect.
            If SelectedButton.Node.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.Categoria _
            Or SelectedButton.Node.TypeOfNode = ClassiArticolo.clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu Then
                ' Posso solo entrare in una categoria
                NodeParent = SelectedButton.Node

                ' rimuovo tutte le selezioni
                ResetListButtonsMultiSelected()

            End If
        End If

    End Sub
    Private Sub btnMenuBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenuBack.Click
        ' At the root the Back button does nothing, so NodoPadre of the root is never used.
        If IdParent <> Tastiera.Root.IdNodo Then
            NodeParent = NodeParent.NodoPadre
        End If

    End Sub
    Private Sub btnNewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewButton.Click
        ' nuovo bottone
        CreateNewButton()

    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' seleziona tutto
        SelectAllButtons()

    End Sub

    ''' <summary>
    ''' Clears any selection, then marks every button on both the movable and the fixed panel as
    ''' multi-selected. The first button found becomes SelectedButton: the first on pnlTastiera, or
    ''' the first on pnlFixTastiera when pnlTastiera is empty.
    ''' </summary>
    Private Sub SelectAllButtons()
        Dim bSetSelectedButton As Boolean = True
        Dim ctrSelect As ClassiArticolo.clsButtonNode

        ' rimuovo tutte le selezioni
        ResetListButtonsMultiSelected()

        ' For Each casts each child control to clsButtonNode, so both panels must hold only button
        ' nodes.
        For Each ctrSelect In pnlTastiera.Controls
            If bSetSelectedButton Then
                bSetSelectedButton = False
                SelectedButton = ctrSelect
            End If
            ctrSelect.MultiSelected = True
        Next

        For Each ctrSelect In pnlFixTastiera.Controls
            If bSetSelectedButton Then
                bSetSelectedButton = False
                SelectedButton = ctrSelect
            End If
            ctrSelect.MultiSelected = True
        Next

        ' Editing is enabled even when neither panel had a button and SelectedButton was left
        ' unchanged.
        EnableEditButton = True

    End Sub

#End Region

#Region " Init Palette "
    ''' <summary>
    ''' Builds one clickable swatch for each distinct non-system known colour, ordered by RGB. The
    ''' palette stays hidden until ShowPalette runs.
    ''' </summary>
    Private Sub InitPalette()
        pnlPalette.Visible = False
        Dim oPnlWEB As Panel
        Dim oColorNEW As Color = Nothing
        Dim ix As DictionaryEntry
        Dim Col As New SortedList
        Dim nKeySort As String

        ' -- WEB 
        ' recupero tutti i colori disponibili
        For Each kWEBcolore As Integer In [Enum].GetValues(GetType(KnownColor))

            ' recupero il colore
            oColorNEW = Color.FromKnownColor(kWEBcolore)

            ' Controlli Solo colori WEB
            If Not oColorNEW.IsSystemColor Then
                ' Each channel is zero-padded to three digits, so string order in the SortedList
                ' matches numeric RGB order. For example, R=255, G=0, B=0 gives "255.000.000",
                ' which sorts after "128.000.000". Alpha is not part of the key.
                nKeySort = oColorNEW.R.ToString("000") & "." & oColorNEW.G.ToString("000") & "." & oColorNEW.B.ToString("000")
                ' Colours with the same RGB values collapse into one swatch; the first one found
                ' in the enum is kept.
                If Not Col.ContainsKey(nKeySort) Then
                    Col.Add(nKeySort, oColorNEW)
                End If

            End If

        Next

        ' creo tutti i pannelletti dei colori
        For Each ix In Col

            Dim oColor As Color = ix.Value

            oPnlWEB = New Panel
            oPnlWEB.Size = New Size(20, 10)
            ' Every swatch is 20 by 10 and docked left. The SendToBack call below sets where each
            ' new swatch is docked relative to the earlier ones.
            oPnlWEB.Dock = DockStyle.Left
            oPnlWEB.BackColor = oColor
            oPnlWEB.Tag = oColor.Name
            ' Clicking a swatch sends its BackColor to the selected buttons through
            ' CapturePanelColorMouseClick.
            AddHandler oPnlWEB.MouseClick, AddressOf CapturePanelColorMouseClick
            pnlPaletteWEB.Controls.Add(oPnlWEB)
            oPnlWEB.Visible = True
            oPnlWEB.SendToBack()
            ToolTipButtons.SetToolTip(oPnlWEB, oPnlWEB.Tag)
        Next

    End Sub

#End Region

#Region " Capture Panel Color "
    ''' <summary>
    ''' Picks a colour while the left button is dragged over the custom palette panel. The panel is
    ''' drawn to a bitmap, and the pixel under the pointer is read from it.
    ''' </summary>
    Private Sub CapturePnl(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlPalettePERS.MouseMove
        Dim oPnl As Panel
        Dim bmp As Bitmap = Nothing

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Try
                oPnl = sender
                bmp = New Bitmap(oPnl.ClientRectangle.Width, oPnl.ClientRectangle.Height)
                ' Mouse coordinates are relative to the panel's client area, which is the same
                ' space as the bitmap, so no conversion is needed.
                oPnl.DrawToBitmap(bmp, oPnl.ClientRectangle)
                ' Importante ritorna con le coordinate del pannello e non delo schermo
                If e.X > 0 And e.Y > 0 Then
                    Dim oColor As Color
                    oColor = bmp.GetPixel(e.X, e.Y)

                    If Not IsNothing(SelectedButton) Then

                        ' caso MultiSelected
                        If SelectedButton.MultiSelected Then
                            Dim oSelectBtn As ClassiArticolo.clsButtonNode
                            ' With multi-selection active, the colour goes to every multi-selected
                            ' button on the same panel as SelectedButton. That parent must be a
                            ' clsPanelTastiera.
                            Dim oPanel As clsPanelTastiera = SelectedButton.Parent
                            For Each oSelectBtn In GetListButtonsMultiSelected(oPanel)
                                ' The BACK checkbox decides whether BackColor or ForeColor
                                ' changes. The preview button is updated only while it is visible.
                                If chkPaletteBACK.Checked Then
                                    oSelectBtn.BackColor = oColor
                                    If btnSampleNode.Visible Then
                                        btnSampleNode.BackColor = oColor
                                    End If
                                Else
                                    oSelectBtn.ForeColor = oColor
                                    If btnSampleNode.Visible Then
                                        btnSampleNode.ForeColor = oColor
                                    End If
                                End If
                            Next

                        Else
                            If chkPaletteBACK.Checked Then
                                SelectedButton.BackColor = oColor
                                If btnSampleNode.Visible Then
                                    btnSampleNode.BackColor = oColor
                                End If
                            Else
                                SelectedButton.ForeColor = oColor
                                If btnSampleNode.Visible Then
                                    btnSampleNode.ForeColor = oColor
                                End If
                            End If
                        End If

                    End If

                End If

            Catch ex As Exception
                'ERRORE
            Finally
                ' The bitmap is rebuilt on every mouse move, so it is always disposed here, even
                ' after an error.
                If Not IsNothing(bmp) Then
                    bmp.Dispose()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same colour assignment as CapturePnl, but the colour is the clicked swatch's BackColor. Any
    ''' mouse button triggers it.
    ''' </summary>
    Private Sub CapturePanelColorMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oPnl As Panel

        Try
            oPnl = sender
            If Not IsNothing(SelectedButton) Then
                ' caso MultiSelected
                If SelectedButton.MultiSelected Then
                    Dim oSelectBtn As ClassiArticolo.clsButtonNode
                    Dim oPanel As clsPanelTastiera = SelectedButton.Parent
                    For Each oSelectBtn In GetListButtonsMultiSelected(oPanel)
                        If chkPaletteBACK.Checked Then
                            oSelectBtn.BackColor = oPnl.BackColor
                            If btnSampleNode.Visible Then
                                btnSampleNode.BackColor = oPnl.BackColor
                            End If
                        Else
                            oSelectBtn.ForeColor = oPnl.BackColor
                            If btnSampleNode.Visible Then
                                btnSampleNode.ForeColor = oPnl.BackColor
                            End If
                        End If
                    Next

                Else
                    If chkPaletteBACK.Checked Then
                        SelectedButton.BackColor = oPnl.BackColor
                        If btnSampleNode.Visible Then
                            btnSampleNode.BackColor = oPnl.BackColor
                        End If
                    Else
                        SelectedButton.ForeColor = oPnl.BackColor
                        If btnSampleNode.Visible Then
                            btnSampleNode.ForeColor = oPnl.BackColor
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            'ERRORE
        End Try

    End Sub

#End Region

#Region " Show Palette "
    Private Sub ShowPalette(Optional ByVal nCountingDD As Long = 0)
        pnlPalette.Top = 0
        pnlPalette.Left = 0
        ' The palette covers the PanelSetGrid client area except the label's height, plus 3
        ' pixels.
        pnlPalette.Size = New Size(PanelSetGrid.ClientRectangle.Size.Width, PanelSetGrid.ClientRectangle.Size.Height - lblNomeArticolo.Height + 3)
        pnlPalette.Visible = True
        chkPaletteFORE.Height = (pnlPaletteForeBack.Height / 2)
        chkPaletteFORE.Checked = False
        ' Each time the palette opens it starts in background-colour mode.
        chkPaletteBACK.Checked = True
        btnPalettePERSONALIZZATO.Height = (pnlPaletteType.Height / 2)
        pnlPalettePERS.Height = pnlPaletteGetColor.ClientRectangle.Height
        pnlPaletteWEB.Height = pnlPaletteGetColor.ClientRectangle.Height
        ' The counter button is centred horizontally over the close button. For example, close
        ' Left 10 and Width 40 with counter Width 20 gives Left 10 + 10 = 20. Its top sits 4
        ' pixels above the close button's vertical midpoint.
        btnCountDD.Top = (btnClosePalette.Top + (btnClosePalette.Height / 2)) - 4
        btnCountDD.Left = btnClosePalette.Left + ((btnClosePalette.Width - btnCountDD.Width) / 2)

        ' A positive count turns on step mode: the counter shows "0 di N", and each click on it
        ' moves to the next button. With zero or less the counter is hidden and the length is 0.
        If nCountingDD > 0 Then
            nLenghtPalette = nCountingDD
            btnCountDD.Text = "0 di " & nCountingDD.ToString()
            btnCountDD.Visible = True
            btnCountDD.BringToFront()

        Else
            btnCountDD.Visible = False
            nLenghtPalette = 0

        End If

        ' reimposto il counter
        nCounterPalette = 0

        ' The preview is filled only when something is selected, because SetPaletteSampleNode
        ' reads SelectedButton without checking it.
        If Not IsNothing(SelectedButton) Then
            ' set sample Node
            SetPaletteSampleNode()

        End If

    End Sub
    ''' <summary>
    ''' Copies the selected button's colours, image and node into the preview button and refreshes
    ''' the step counter text. SelectedButton must not be Nothing.
    ''' </summary>
    Private Sub SetPaletteSampleNode()

        btnCountDD.Text = nCounterPalette.ToString & " di " & nLenghtPalette.ToString

        btnSampleNode.BackColor = SelectedButton.BackColor
        btnSampleNode.ForeColor = SelectedButton.ForeColor
        btnSampleNode.Image = SelectedButton.Image
        btnSampleNode.Node = SelectedButton.Node.CloneMe()
        btnSampleNode.Invalidate()
    End Sub
    ''' <summary>
    ''' Closes the palette and always hides the step counter.
    ''' </summary>
    Private Sub HidePalette()
        If pnlPalette.Visible Then
            pnlPalette.Visible = False
        End If
        btnCountDD.Visible = False
    End Sub

#End Region

#Region " Palette "
    ''' <summary>
    ''' The FORE and BACK checkboxes behave as a pair of radio buttons, so exactly one is checked
    ''' after either click.
    ''' </summary>
    Private Sub chkPaletteFORE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPaletteFORE.Click

        chkPaletteFORE.Checked = True
        chkPaletteBACK.Checked = False

    End Sub

    Private Sub chkPaletteBACK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPaletteBACK.Click

        chkPaletteFORE.Checked = False
        chkPaletteBACK.Checked = True

    End Sub

    Private Sub btnBrush_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrush.Click
        ShowPalette()

    End Sub

    Private Sub btnClosePalette_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClosePalette.Click
        HidePalette()

    End Sub
    ''' <summary>
    ''' Shows the custom colour panel in place of the web swatches.
    ''' </summary>
    Private Sub btnPalettePERSONALIZZATO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPalettePERSONALIZZATO.Click

        pnlPalettePERS.Visible = True
        pnlPaletteWEB.Visible = False

    End Sub

    ''' <summary>
    ''' Shows the web swatches in place of the custom colour panel.
    ''' </summary>
    Private Sub btnPaletteWEB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaletteWEB.Click

        pnlPalettePERS.Visible = False
        pnlPaletteWEB.Visible = True

    End Sub
    ''' <summary>
    ''' Moves the palette to the next button on pnlTastiera that has not been visited in this pass,
    ''' and makes it SelectedButton. For example, with a length of 3, clicks one to three each
    ''' select a new button. The fourth click gives a counter of 4 &gt; 3, which closes the palette.
    ''' </summary>
    Private Sub FindNextPaletteButton()
        Dim bFound As Boolean = False
        Dim ctr As ClassiArticolo.clsButtonNode

        nCounterPalette += 1
        If nCounterPalette <= nLenghtPalette Then
            ' The visited set is cleared only on the first step, so one pass never visits the same
            ' node twice.
            If nCounterPalette = 1 Then
                ' ancora non l'ho fatto
                oPassedNodePalette.Clear()
            End If

            For Each ctr In pnlTastiera.Controls
                ' Node ids are stored as string keys, and Contains checks those keys. Only
                ' pnlTastiera is walked, not the fixed panel.
                If Not oPassedNodePalette.Contains(ctr.Node.IdNodo.ToString()) Then
                    oPassedNodePalette.Add(ctr.Node.IdNodo.ToString(), ctr.Node.IdNodo.ToString())

                    SelectedButton = ctr

                    ' set sample Node
                    SetPaletteSampleNode()

                    bFound = True
                    Exit For

                End If
            Next

            ' When every button has been visited before the count runs out, the palette closes
            ' early.
            If Not bFound Then
                ' ho finito di camminare
                HidePalette()

            End If

        Else
            HidePalette()

        End If
    End Sub

#End Region

#Region " CountDD "
    ''' <summary>
    ''' Each click moves the palette to the next button of the current pass.
    ''' </summary>
    Private Sub btnCountDD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCountDD.Click
        ' cerco il prossimo bottone da ciclare
        FindNextPaletteButton()

    End Sub

#End Region

End Class
