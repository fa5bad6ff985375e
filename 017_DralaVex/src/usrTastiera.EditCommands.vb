' Lets the user edit a keyboard layout made of clsButtonNode buttons on two grid panels,
' pnlTastiera and pnlFixTastiera. It snaps buttons to the grid and rescales them when a grid track
' bar moves. A right-click on a track bar toggles a snapshot overlay that previews a grid size
' instead. It also creates, edits and deletes nodes in the Tastiera model and saves the model with
' a progress window, optionally followed by a web update. Most edits raise the shared
' Tastiera.NeedToSave flag, which the exit button checks. SelectedButton and NodeParent carry the
' current selection and level between handlers.
Imports ClassiAnagrafica.ClassiAnagrafiche
Imports ClassiAnagrafica.ClassiOspiti
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia


Partial Public Class usrTastiera
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Moves the button's top-left corner down to the grid line at or before it on each axis, then
    ''' clamps it to the container's padding. Example with grid 10 and location (27, 43): Floor
    ''' gives cells 2 and 4, so the location becomes (20, 40); with Padding.Left 25 the left is then
    ''' raised to 25. nGridSize must be nonzero, or the Double-to-Integer conversion of the division
    ''' fails.
    ''' </summary>
    Private Sub AlignToGridButtonLOCATION(ByRef oButton As clsButtonNode, ByVal nGridSize As Integer, ByVal oPanelContainer As clsPanelTastiera)
        Dim nCurrGrid As Integer = 0
        Dim p As Point = oButton.Location()
        nCurrGrid = Math.Floor(oButton.Location.X / nGridSize)
        Dim nNewLeft As Integer = nCurrGrid * nGridSize
        Dim nOldLeft As Integer = oButton.Left
        oButton.Left = nCurrGrid * nGridSize
        nCurrGrid = Math.Floor(oButton.Location.Y / nGridSize)
        oButton.Top = nCurrGrid * nGridSize
        If oButton.Left < oPanelContainer.Padding.Left Then oButton.Left = oPanelContainer.Padding.Left
        If oButton.Top < oPanelContainer.Padding.Top Then oButton.Top = oPanelContainer.Padding.Top
        ' The flag is only ever OR-ed upward here, so an earlier unsaved change is never cleared
        ' by a button that did not move.
        Tastiera.NeedToSave = Tastiera.NeedToSave Or ((p.X <> oButton.Location.X) Or (p.Y <> oButton.Location.Y))
        ' Puts the aligned button on top of its siblings so an overlap left after snapping shows
        ' it.
        oButton.BringToFront()
    End Sub

    ''' <summary>
    ''' Snaps the button's bottom-right corner to the nearest grid line on each axis, keeping Left
    ''' and Top, and derives the new size from that corner. A corner already on a grid line is left
    ''' alone. Example with grid 10 and right edge 67: 6.7 rounds to 7, and |67-70|=3 beats
    ''' |67-80|=13, so the right edge becomes 70.
    ''' </summary>
    Private Sub AlignToGridButtonSIZE(ByRef oButton As clsButtonNode, ByVal nGridSize As Integer)
        Dim oPointBR As Point = New Point(oButton.Right, oButton.Bottom)
        Dim nCurrGrid As Integer = 0
        Dim p As Point = oButton.Location()
        Dim s As Size = oButton.Size()
        If ((oPointBR.X / nGridSize) <> Math.Round(oPointBR.X / nGridSize, 0)) Then
            ' Math.Round uses banker's rounding, so 6.5 gives 6. For right edge 65 the two
            ' distances are both 5, the strict < fails, and the Else picks 70: exact ties go to
            ' the upper line.
            nCurrGrid = Math.Round(oPointBR.X / nGridSize, 0)
            ' Forcing the cell to at least 1 keeps the corner off the origin line. For example,
            ' right edge 4 with grid 10 rounds to 0, is raised to 1 and snaps to 10.
            If nCurrGrid = 0 Then nCurrGrid = 1
            If (Math.Abs(oPointBR.X - (nCurrGrid * nGridSize)) < Math.Abs(oPointBR.X - ((nCurrGrid + 1) * nGridSize))) Then
                oPointBR.X = (nCurrGrid * nGridSize)
            Else
                oPointBR.X = ((nCurrGrid + 1) * nGridSize)
            End If
        End If
        If ((oPointBR.Y / nGridSize) <> Math.Round(oPointBR.Y / nGridSize, 0)) Then
            nCurrGrid = Math.Round(oPointBR.Y / nGridSize, 0)
            If nCurrGrid = 0 Then nCurrGrid = 1
            If (Math.Abs(oPointBR.Y - (nCurrGrid * nGridSize)) < Math.Abs(oPointBR.Y - ((nCurrGrid + 1) * nGridSize))) Then
                oPointBR.Y = (nCurrGrid * nGridSize)
            Else
                oPointBR.Y = ((nCurrGrid + 1) * nGridSize)
            End If
        End If
        ' Width and height are the snapped corner minus the unchanged Left and Top. Example: Left
        ' 20 with the right edge snapped to 70 gives width 50.
        oButton.Size = New Size((oPointBR.X - oButton.Left), (oPointBR.Y - oButton.Top))
        Tastiera.NeedToSave = Tastiera.NeedToSave Or ((p.X <> oButton.Location.X) Or (p.Y <> oButton.Location.Y) Or (s.Width <> oButton.Size.Width) Or (s.Height <> oButton.Size.Height))
    End Sub

    ''' <summary>
    ''' Two modes, chosen by lResizeGridFix, which TrackBarFix_MouseDown toggles. In preview mode
    ''' only the overlay grid and the root's GridWidth follow the bar. Otherwise every button on
    ''' pnlFixTastiera is re-laid out cell by cell for the new grid size.
    ''' </summary>
    Private Sub TrackBarFix_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarFix.ValueChanged
        Dim nOldValue As Integer = pnlFixTastiera.GridSize
        If lResizeGridFix Then
            pnlTastieraResizeGridFix.GridSize = TrackBarFix.Value
            If Not Tastiera Is Nothing AndAlso Not Tastiera.Root Is Nothing Then
                Tastiera.Root.GridWidth = pnlTastieraResizeGridFix.GridSize
            End If
        Else
            pnlFixTastiera.ResetCurrentCell()
            pnlTastiera.ResetCurrentCell()
            Dim oCtrl As clsButtonNode = Nothing
            Dim c As clsResizeBtn = Nothing
            Dim oListBtnOld As Collection = New Collection
            ' Each child of pnlFixTastiera must be a clsButtonNode, because For Each casts every
            ' control to that type. The cells are captured while the old GridSize is still in
            ' force, so they must be read before the GridSize assignments below.
            For Each oCtrl In pnlFixTastiera.Controls
                c = New clsResizeBtn(oCtrl, pnlFixTastiera.CalcObjectCells(oCtrl))
                oListBtnOld.Add(c)
            Next

            ' Both panels take their sizes from their own bars, so the untouched panel keeps its
            ' current value.
            pnlTastiera.GridSize = TrackBarTas.Value
            pnlFixTastiera.GridSize = TrackBarFix.Value

            For Each c In oListBtnOld
                ' Cells are 1-based. Example with cell X 3, width 2 and new grid 15: left is
                ' (3-1)*15 = 30 and width is 2*15 = 30.
                c.Button.Location = New Point((c.Cell.X - 1) * pnlFixTastiera.GridSize,
                                              (c.Cell.Y - 1) * pnlFixTastiera.GridSize)
                c.Button.Size = New Point((c.Cell.Width * pnlFixTastiera.GridSize),
                                          (c.Cell.Height * pnlFixTastiera.GridSize))
                ' Unlike the pnlTastiera version, this marks the layout changed for every button,
                ' whether or not its geometry differs.
                Tastiera.NeedToSave = True

            Next
            If Not Tastiera Is Nothing AndAlso Not Tastiera.Root Is Nothing Then
                Tastiera.Root.GridWidth = pnlFixTastiera.GridSize
            End If
        End If
    End Sub
    ''' <summary>
    ''' A right-click toggles grid-preview mode for pnlFixTastiera. On entry the panel is painted
    ''' into a bitmap shown as the background of an overlay of the same size at the origin. The
    ''' overlay starts at the panel's grid size, and later bar moves only change the overlay. On
    ''' exit the overlay is hidden and its grid size is applied to pnlFixTastiera. The tick style
    ''' shows which mode is active.
    ''' </summary>
    Private Sub TrackBarFix_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBarFix.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not lResizeGridFix Then
                lResizeGridFix = True

                TrackBarFix.TickStyle = Windows.Forms.TickStyle.TopLeft

                pnlTastieraResizeGridFix.Location = New Point(0, 0)
                pnlTastieraResizeGridFix.BackColor = Color.Transparent

                pnlTastieraResizeGridFix.Size = pnlFixTastiera.Size()
                Dim b As Bitmap = New Bitmap(pnlTastieraResizeGridFix.Width(), pnlTastieraResizeGridFix.Height())
                pnlFixTastiera.DrawToBitmap(b, New Rectangle(0, 0, b.Width(), b.Height()))


                ' Disposes the previous snapshot before replacing it, so repeated toggles do not
                ' keep old bitmaps alive.
                If Not pnlTastieraResizeGridFix.BackgroundImage Is Nothing Then pnlTastieraResizeGridFix.BackgroundImage.Dispose()
                pnlTastieraResizeGridFix.BackgroundImage = b
                pnlTastieraResizeGridFix.GridSize = pnlFixTastiera.GridSize
                pnlTastieraResizeGridFix.Visible = True
                pnlTastieraResizeGridFix.BringToFront()
            Else
                lResizeGridFix = False

                TrackBarFix.TickStyle = Windows.Forms.TickStyle.None

                pnlTastieraResizeGridFix.Visible = False
                pnlFixTastiera.GridSize = pnlTastieraResizeGridFix.GridSize
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same two-mode scheme as TrackBarFix_ValueChanged, but for pnlTastiera. The grid width is
    ''' stored on NodeParent rather than on the root, and NeedToSave is raised only when a button's
    ''' location or size actually changes.
    ''' </summary>
    Private Sub TrackBarTas_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarTas.ValueChanged
        Dim nOldValue As Integer = pnlTastiera.GridSize
        If lResizeGrid Then
            pnlTastieraResizeGrid.GridSize = TrackBarTas.Value
            If Not NodeParent Is Nothing Then
                NodeParent.GridWidth = pnlTastieraResizeGrid.GridSize
            End If
        Else
            pnlFixTastiera.ResetCurrentCell()
            pnlTastiera.ResetCurrentCell()
            Dim oCtrl As clsButtonNode = Nothing
            Dim c As clsResizeBtn = Nothing
            Dim oListBtnOld As Collection = New Collection
            ' As with pnlFixTastiera, every child control must be a clsButtonNode, and the cells
            ' must be taken before GridSize changes.
            For Each oCtrl In pnlTastiera.Controls
                c = New clsResizeBtn(oCtrl, pnlTastiera.CalcObjectCells(oCtrl))
                oListBtnOld.Add(c)
            Next

            pnlTastiera.GridSize = TrackBarTas.Value
            pnlFixTastiera.GridSize = TrackBarFix.Value

            Dim oPt As New Point
            Dim oSi As New Size

            For Each c In oListBtnOld
                ' The old geometry is kept so the comparison below can tell whether this button
                ' really moved or resized.
                oPt = c.Button.Location
                oSi = c.Button.Size

                c.Button.Location = New Point((c.Cell.X - 1) * pnlTastiera.GridSize,
                                              (c.Cell.Y - 1) * pnlTastiera.GridSize)
                c.Button.Size = New Point((c.Cell.Width * pnlTastiera.GridSize),
                                          (c.Cell.Height * pnlTastiera.GridSize))


                Tastiera.NeedToSave = Tastiera.NeedToSave Or ((c.Button.Location.X <> oPt.X) Or
                                                (c.Button.Location.Y <> oPt.Y) Or
                                                (c.Button.Size.Width <> oSi.Width) Or
                                                (c.Button.Size.Height <> oSi.Height))

            Next
            If Not NodeParent Is Nothing Then
                NodeParent.GridWidth = pnlTastiera.GridSize
            End If
        End If
    End Sub
    ''' <summary>
    ''' Right-click toggle of grid-preview mode for pnlTastiera, mirroring TrackBarFix_MouseDown
    ''' with pnlTastieraResizeGrid as the overlay.
    ''' </summary>
    Private Sub TrackBarTas_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBarTas.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If Not lResizeGrid Then
                lResizeGrid = True

                TrackBarTas.TickStyle = Windows.Forms.TickStyle.TopLeft

                pnlTastieraResizeGrid.Location = New Point(0, 0)
                pnlTastieraResizeGrid.BackColor = Color.Transparent

                pnlTastieraResizeGrid.Size = pnlTastiera.Size()
                Dim b As Bitmap = New Bitmap(pnlTastieraResizeGrid.Width(), pnlTastieraResizeGrid.Height())
                pnlTastiera.DrawToBitmap(b, New Rectangle(0, 0, b.Width(), b.Height()))

                If Not pnlTastieraResizeGrid.BackgroundImage Is Nothing Then pnlTastieraResizeGrid.BackgroundImage.Dispose()
                pnlTastieraResizeGrid.BackgroundImage = b
                pnlTastieraResizeGrid.GridSize = pnlTastiera.GridSize
                pnlTastieraResizeGrid.Visible = True
                pnlTastieraResizeGrid.BringToFront()
            Else
                lResizeGrid = False

                TrackBarTas.TickStyle = Windows.Forms.TickStyle.None

                pnlTastieraResizeGrid.Visible = False
                pnlTastiera.GridSize = pnlTastieraResizeGrid.GridSize
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a node directly under Tastiera.Root, named from the model's next counter value, and
    ''' places its button at (0, 0). The first argument True is what this file passes for root-level
    ''' nodes; CreateNewButton passes False for nodes under NodeParent.
    ''' </summary>
    Private Sub btnFixMenuADD_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim c As Long = Tastiera.GetNewCounter()
        Dim oNewNode As clsNodeTastiera = New ClassiArticolo.clsNodeTastiera(Tastiera.IdTastiera,
                                                                             c,
                                                                             "Tasto Fisso " & c.ToString(),
                                                                             clsNodeTastiera.DefTypeOfNodeTastiera.Undefined,
                                                                             Tastiera.Root)
        Tastiera.AddNode(oNewNode, Tastiera.Root)
        AddNewNodeButton(True, oNewNode, 0, 0)
        Tastiera.NeedToSave = True
    End Sub

    ''' <summary>
    ''' With a multi-selection, the properties dialog opens for every multi-selected sibling under
    ''' the same parent, with SelectedButton as the primary object, and each of their nodes is
    ''' flagged for saving. With a single selection, only that node is flagged. NeedToSave is raised
    ''' whatever the user does in the dialog, and any exception is swallowed.
    ''' </summary>
    Private Sub btnProperty_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProperty.Click
        Try
            If Not SelectedButton Is Nothing Then
                If SelectedButton.MultiSelected Then
                    Dim oListTemp As Collection = GetListButtonsMultiSelected(SelectedButton.Parent)
                    OpenButtonProperties(SelectedButton, oListTemp)

                    For Each oNode As clsButtonNode In oListTemp
                        If Not oNode.Node Is Nothing Then
                            oNode.Node.NodoIsChangedToSave = True
                        End If
                    Next
                    Tastiera.NeedToSave = True
                Else

                    If Not SelectedButton Is Nothing Then
                        If Not SelectedButton.Node Is Nothing Then
                            SelectedButton.Node.NodoIsChangedToSave = True
                        End If

                        OpenButtonProperties(SelectedButton)

                        Tastiera.NeedToSave = True
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shows the properties dialog modally for one button, so the caller resumes only after it
    ''' closes.
    ''' </summary>
    Private Sub OpenButtonProperties(ByVal oButton As clsButtonNode)
        Dim f As New frmButtonNodeProperties
        f.SetPropertyGrid(oButton)
        f.ShowDialog()
    End Sub
    ''' <summary>
    ''' Multi-button form of the dialog: edits made there are applied with oButtonPrimary as the
    ''' reference and oButtons as the full set.
    ''' </summary>
    Private Sub OpenButtonProperties(ByVal oButtonPrimary As clsButtonNode, ByVal oButtons As Collection)
        Dim f As New frmButtonNodeProperties
        f.SetPropertyGrid(oButtonPrimary, oButtons)
        f.ShowDialog()
    End Sub


    ''' <summary>
    ''' Asks for the kind of button, then builds either a plain node with a description and optional
    ''' image, or a node bound to a catalog function. The node is added under NodeParent, placed at
    ''' the point GetFreePoint returns for pnlTastiera, selected, and its properties dialog is
    ''' opened. Choosing "EXIT" or closing the menu leaves Operation False, so nothing is created.
    ''' </summary>
    Private Sub CreateNewButton()
        Dim Operation As Boolean = False
        Dim Descr As String = ""
        Dim oImgNew As Image = Nothing
        Dim oNewFunzione As ClassiArticolo.clsFunzioneTastiera = Nothing

        Dim oMenuCreationButton As New Collection
        oMenuCreationButton.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Bottone Normale", "NORMAL"))
        oMenuCreationButton.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Bottone Funzione", "FUNCTION"))
        oMenuCreationButton.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))
        Dim f As New ClassiInterfaccia.frmBoxMenu
        Dim sResult As String = f.MsgBoxMenu(False,
                                             "Tipo di bottone",
                                             "Selezionare il tipo di bottone:",
                                             oMenuCreationButton,
                                             True,
                                             Nothing,
                                             Nothing)
        f.Dispose()

        If sResult = "NORMAL" Then
            Dim ofrm As New frmNewNodeManual
            Operation = (ofrm.ShowDialog = Windows.Forms.DialogResult.OK)
            If Operation Then
                Descr = ofrm.NodeDescr
                ' A blank or all-space description cancels the creation.
                Operation = (Descr.Trim <> "")
            End If
            ofrm.Close()
            ofrm.Dispose()

            ' Declining the image or cancelling the file dialog still creates the button without
            ' an image. Only a file that fails to load cancels the whole creation.
            If Operation AndAlso ClassiInterfaccia.BoxMsgBox.Message("Associare un'immagine ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If OpenFileDialog.FileName.Trim <> "" Then
                        If System.IO.File.Exists(OpenFileDialog.FileName) Then
                            Try
                                ' Image.FromFile keeps the file open for as long as the image
                                ' exists.
                                oImgNew = System.Drawing.Image.FromFile(OpenFileDialog.FileName)
                            Catch ex As Exception
                                oImgNew = Nothing
                                ClassiInterfaccia.BoxMsgBox.Message("Immagine non valida.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                Operation = False
                            End Try
                        End If
                    End If
                End If
            End If
        ElseIf sResult = "FUNCTION" Then
            Dim oFrm As New frmSelectFunzione
            Dim CodFunz As String = ""
            If oFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodFunz = oFrm.CodiceFunzione
            End If
            oFrm.Close()
            oFrm.Dispose()
            If CodFunz.Trim <> "" Then
                oNewFunzione = ClassiArticolo.clsCatalogoFunzioniEvBox.GetFunzioneTastiera(CodFunz)

                ' If an external module is registered for this function code, an instance is
                ' created with the model's connection. A failure there is ignored and does not
                ' stop the node from being created.
                If ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules IsNot Nothing Then
                    If ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.ContainsKey(oNewFunzione.Codice) Then
                        Try
                            ClassiArticolo.ClassiArticoli.clsFunzioneTastieraExternalAssembly.CreateInstance(Tastiera.Connection, oNewFunzione.Codice)
                        Catch ex As Exception
                        End Try

                    End If
                End If
                ' Any chosen function code counts as success.
                Operation = True
            End If
        End If


        If Operation Then
            Dim c As Long = Tastiera.GetNewCounter()
            Dim oNewNode As ClassiArticolo.clsNodeTastiera = Nothing
            ' A node built from a function takes its data from oNewFunzione; otherwise the
            ' description and image collected above are used.
            If oNewFunzione Is Nothing Then
                oNewNode = New ClassiArticolo.clsNodeTastiera(Tastiera.IdTastiera, c, Descr,
                                                             clsNodeTastiera.DefTypeOfNodeTastiera.Undefined,
                                                             NodeParent, oImgNew)
            Else
                oNewNode = New ClassiArticolo.clsNodeTastiera(Tastiera.IdTastiera, c, oNewFunzione, NodeParent)
            End If
            Tastiera.AddNode(oNewNode, NodeParent)
            Dim p As Point = GetFreePoint(pnlTastiera)
            AddNewNodeButton(False, oNewNode, p.X, p.Y)
            SelectedButton = oNewNode.Button
            OpenButtonProperties(SelectedButton)


        End If
    End Sub

    ''' <summary>
    ''' Deletes the selection after a Yes/No prompt that defaults to No. In multi-selection mode
    ''' every sibling still marked MultiSelected under the selected button's parent is removed from
    ''' the model and from the panel. After a removal the selection and the cell-tracking state of
    ''' both panels are reset, so nothing still points at a deleted button.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim CanRemove As Boolean = False

        If Not SelectedButton Is Nothing Then
            If SelectedButton.MultiSelected Then
                If ClassiInterfaccia.BoxMsgBox.Message("Eliminare i tasti selezionati ?",
                                  MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2,
                                  ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    CanRemove = True
                    Dim oRect As Collection = GetListButtonsMultiSelected(SelectedButton.Parent)

                    For Each oBtn As clsButtonNode In oRect
                        If oBtn.MultiSelected Then
                            Tastiera.RemoveNode(oBtn.Node)
                            RemoveButton(oBtn.Node.Button)
                        End If
                    Next
                End If
            Else
                If ClassiInterfaccia.BoxMsgBox.Message("Eliminare il tasto selezionato ?",
                                  MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2,
                                  ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    CanRemove = True
                    Tastiera.RemoveNode(SelectedButton.Node)
                    RemoveButton(SelectedButton.Node.Button)
                End If
            End If

            If CanRemove Then
                SelectedButton = Nothing
                Tastiera.NeedToSave = True
                pnlTastiera.ResetCurrentCellDirections()
                pnlTastiera.ResetCurrentCell()
                pnlFixTastiera.ResetCurrentCellDirections()
                pnlFixTastiera.ResetCurrentCell()

                ResetListButtonsMultiSelected()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the properties dialog for the current selection and marks the layout changed whatever
    ''' the dialog result.
    ''' </summary>
    Private Sub btnFixMenuEDT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFixMenuEDT.Click
        OpenButtonProperties(SelectedButton)
        Tastiera.NeedToSave = True
    End Sub

    ''' <summary>
    ''' Removes the selected node without asking, then returns the editor to the root level by
    ''' resetting NodeParent and clearing the panel's background text.
    ''' </summary>
    Private Sub btnFixMenuDEL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFixMenuDEL.Click
        If Not SelectedButton Is Nothing Then
            Tastiera.RemoveNode(SelectedButton.Node)
            RemoveButton(SelectedButton.Node.Button)
            SelectedButton = Nothing
            NodeParent = Tastiera.Root
            pnlTastiera.TextBackGround = ""
            Tastiera.NeedToSave = True
        End If
    End Sub

    ''' <summary>
    ''' Handler for Tastiera.EventSaveNode that reports progress in oFrmWaitMessages. MaxValue
    ''' changes only for a positive Count that differs from the current maximum. Value changes only
    ''' for a positive Index. A null Image clears the picture. Errors from the progress form are
    ''' ignored.
    ''' </summary>
    Private Sub CaptureSaveSingleNode(Index As Long, Count As Long, Message As String, Image As Image)
        Try
            oFrmWaitMessages.InfoText = Message
            If Count > 0 AndAlso oFrmWaitMessages.MaxValue <> Count Then
                oFrmWaitMessages.MaxValue = Count
            End If
            If Index > 0 Then
                oFrmWaitMessages.Value = Index
            End If
            If Not Image Is Nothing Then
                oFrmWaitMessages.InfoImage = Image
            Else
                oFrmWaitMessages.InfoImage = Nothing
            End If
        Catch ex As Exception
        End Try
        ' Pumps the message queue so the progress window repaints while the save runs on the UI
        ' thread.
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Saves through the dialog's chosen mode: 0 saves in place, 1 passes the new description, and
    ''' 2 passes the id of the keyboard to overwrite. A returned id above zero counts as success.
    ''' The control is disabled for the duration and re-enabled in Finally. The progress handler is
    ''' attached just before the save and detached right after it, or in the Catch if the save
    ''' throws.
    ''' </summary>
    Private Sub btnSaveTastiera_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveTastiera.Click
        Dim bSaveOk As Boolean = False

        Dim f As New frmSaveTastieraAs(Tastiera.Connection, Tastiera)
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Enabled = False
            My.Application.DoEvents()
            Try
                oFrmWaitMessages = New frmProgressBar
                oFrmWaitMessages.TopMost = True
                oFrmWaitMessages.Show()
                My.Application.DoEvents()

                AddHandler Tastiera.EventSaveNode, AddressOf CaptureSaveSingleNode
                If f.ModeSave = 0 Then
                    Dim IdNew As Long = Tastiera.SaveTastiera()
                    RemoveHandler Tastiera.EventSaveNode, AddressOf CaptureSaveSingleNode
                    oFrmWaitMessages.Close()
                    oFrmWaitMessages.Dispose()
                    If IdNew > 0 Then
                        bSaveOk = True
                        ClassiInterfaccia.BoxMsgBox.Message("Salvataggio di " & Tastiera.Descr & " terminato con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Else
                        ClassiInterfaccia.BoxMsgBox.Message("Errore durante il salvataggio di " & Tastiera.Descr & ".", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                ElseIf f.ModeSave = 1 Then
                    Dim IdNew As Long = Tastiera.SaveTastiera(f.Descrizione)
                    RemoveHandler Tastiera.EventSaveNode, AddressOf CaptureSaveSingleNode
                    oFrmWaitMessages.Close()
                    oFrmWaitMessages.Dispose()
                    If IdNew > 0 Then
                        bSaveOk = True
                        ClassiInterfaccia.BoxMsgBox.Message("Salvataggio di " & Tastiera.Descr & " terminato con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Else
                        ClassiInterfaccia.BoxMsgBox.Message("Errore durante il salvataggio di " & Tastiera.Descr & ".", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                ElseIf f.ModeSave = 2 Then
                    Dim IdNew As Long = Tastiera.SaveTastiera(f.IdOverwriteTastiera)
                    RemoveHandler Tastiera.EventSaveNode, AddressOf CaptureSaveSingleNode
                    oFrmWaitMessages.Close()
                    oFrmWaitMessages.Dispose()
                    If IdNew > 0 Then
                        bSaveOk = True
                        ClassiInterfaccia.BoxMsgBox.Message("Salvataggio di " & Tastiera.Descr & " terminato con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Else
                        ClassiInterfaccia.BoxMsgBox.Message("Errore durante il salvataggio di " & Tastiera.Descr & ".", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                End If

            Catch ex As Exception
                RemoveHandler Tastiera.EventSaveNode, AddressOf CaptureSaveSingleNode
                If Not oFrmWaitMessages Is Nothing Then oFrmWaitMessages.Dispose()
                ClassiInterfaccia.BoxMsgBox.Message("Errore durante il salvataggio di " & Tastiera.Descr & ": " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            Finally
                Me.Enabled = True
            End Try
        End If

        f.Close()
        f.Dispose()

        ' The web update is offered only after a successful save and only when a provider instance
        ' can be created for the connection.
        If bSaveOk Then
            If CheckAskWebUpdate() Then
                If ClassiInterfaccia.BoxMsgBox.Message("Aggiornare il Web ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    If Not ExecuteWebUpdate() Then
                        ClassiInterfaccia.BoxMsgBox.Message("Aggiornamento web non eseguito.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the provider returns an instance; a null result or any exception
    ''' gives False.
    ''' </summary>
    Private Function CheckAskWebUpdate() As Boolean
        Dim bOk As Boolean = False
        Try
            bOk = Not ClassiArticolo.ClassiArticoli.clsWebUpdateDllProvider.CreateInstance(Tastiera.Connection) Is Nothing
        Catch ex As Exception
            bOk = False
        End Try
        Return bOk
    End Function


    ''' <summary>
    ''' Returns False when no provider instance exists or when creating it or calling UpdateWeb
    ''' throws; otherwise True after UpdateWeb returns.
    ''' </summary>
    Private Function ExecuteWebUpdate() As Boolean
        Dim bOk As Boolean = False
        Try
            Dim oIwu As ClassiArticolo.ClassiArticoli.IWebUpdate = ClassiArticolo.ClassiArticoli.clsWebUpdateDllProvider.CreateInstance(Tastiera.Connection)
            bOk = Not oIwu Is Nothing
            If bOk Then
                oIwu.UpdateWeb(Tastiera.Connection)
            End If
        Catch ex As Exception
            bOk = False
        End Try
        Return bOk
    End Function

    ''' <summary>
    ''' On OK, both panels get the same screen size, the model stores the preferred size and screen
    ''' mode, and the button caption is set to the size description from the dialog.
    ''' </summary>
    Private Sub btnDefVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefVideo.Click
        Dim f As New frmDefVideoTastiera(Tastiera.PreferredSizeScreen, oTastiera.ScreenMode)
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            pnlFixTastiera.SizeScreen = New Size(f.DefVideoWidth, f.DefVideoHeight)
            pnlTastiera.SizeScreen = New Size(f.DefVideoWidth, f.DefVideoHeight)
            Tastiera.PreferredSizeScreen = f.DefVideoSizeAll
            Tastiera.ScreenMode = f.ScreenMode
            btnDefVideo.Text = f.GetDescrSize()
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Exits at once when nothing is unsaved; otherwise the ExitRequested event is raised only
    ''' after the user confirms discarding the changes.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        If (Tastiera.NeedToSave = False OrElse
            ClassiInterfaccia.BoxMsgBox.Message("Abbandonare la modifiche ?",
                  MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                  ContentAlignment.MiddleCenter) = MsgBoxResult.Yes) Then
            RaiseEvent ExitRequested(Me)
        End If
    End Sub

    ''' <summary>
    ''' True only when the sender is a clsPanelTastiera named "pnlTastiera", compared without regard
    ''' to case. A sender of another type fails the cast, a null sender fails on Name, and both are
    ''' caught and give False.
    ''' </summary>
    Private Function DragIsPanelArticoli(ByVal sender As Object) As Boolean
        Dim bOk As Boolean = False
        Try
            bOk = (DirectCast(sender, clsPanelTastiera).Name.ToUpper = "pnlTastiera".ToUpper)
        Catch ex As Exception
            bOk = False
        End Try
        Return bOk
    End Function

End Class
