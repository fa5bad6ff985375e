' Edits a tree of locations stored in the database, showing the children of one parent at a time
' as buttons inside pnlFlowChild. The constructor loads or creates the root through GetRoot and
' assigns it to UbicazioneParent. That setter is how the shown level changes: it unhooks and
' clears the old buttons, restores the background and layout, then rebuilds the buttons through
' LoadUbicazioniFiglie. Button events drive selection, navigation into children and grid-snapped
' dragging in free layout. Add, delete and rename only change the in-memory tree, and btnSAVE,
' enabled at the root, writes the whole tree back with SaveTree.
Imports Priradex.Data
Public Class frmUbicazione
    Inherits ClassiInterfaccia.frmBase
    Private oConnection As IConnection = Nothing

    ''' <summary>
    ''' The location whose children are currently shown as buttons; Nothing only when GetRoot
    ''' failed.
    ''' </summary>
    Private oParentUbicazione As ClassiGestionePosti.clsUbicazione = Nothing
    ''' <summary>
    ''' Button whose location the open, rename and single-item delete commands act on; Nothing
    ''' disables those commands.
    ''' </summary>
    Private oSelectedButton As ClassiGestionePosti.clsButtonUbicazione = Nothing
    ''' <summary>
    ''' Stays 0 when GetRoot has to create a new root, because only the branch that finds an
    ''' existing row assigns it.
    ''' </summary>
    Private nIdRoot As Long = 0
    ''' <summary>
    ''' Progress form shared by load, unload and save; the event callbacks write to it, so it must
    ''' be non-Nothing for as long as their handlers are attached.
    ''' </summary>
    Private oFrmWaitLoadSave As frmLoadSaveUbicazioni
    ''' <summary>
    ''' Drag anchor: the grab point inside the button, in button coordinates. Point is a value type,
    ''' so Nothing means (0,0) and acts as "no drag in progress".
    ''' </summary>
    Private oLastMousePosition As New Point()
    ''' <summary>
    ''' Grid cell the dragged button last snapped to; only its location is read back.
    ''' </summary>
    Private oCurrentCell As New Rectangle(0, 0, 0, 0)

    Public Sub New(ByVal Connection As IConnection)
        InitializeComponent()
        ' Connection must be set before the root is read, because GetRoot queries through it.
        Me.Connection = Connection
        ClassiGestionePosti.clsBufferingTipoUbicazione.BufferingTipoUbicazione = False
        ClassiGestionePosti.clsBufferingTipoUbicazione.BufferingTipoUbicazione = True
        ' Hooked before the root is assigned so image changes made while the first level loads
        ' already reach CaptureInternalImageChanged.
        AddHandler pnlFlowChild.InternalImageChanged, AddressOf CaptureInternalImageChanged
        Me.UbicazioneParent = GetRoot()
    End Sub
#Region "Riguarda l'ubicazione genitore in pnlFlowChild"

    ''' <summary>
    ''' Keeps the shown parent's internal image in step with the panel and enlarges the parent to
    ''' fit it. Both dimensions are replaced when either is too small: a parent of 800x600 given a
    ''' 1024x500 image becomes 1024x500.
    ''' </summary>
    Private Sub CaptureInternalImageChanged(ByVal oImage As Image)
        If oParentUbicazione Is Nothing Then Exit Sub
        oParentUbicazione.ImageInterna = oImage
        If Not oImage Is Nothing Then
            If oParentUbicazione.Width < oImage.Width OrElse oParentUbicazione.Height < oImage.Height Then
                oParentUbicazione.Width = oImage.Width
                oParentUbicazione.Height = oImage.Height
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the root row, recognised by type 0, parent 0 and order 0. If none exists, a new root
    ''' named "Principale" is created and saved. Otherwise the root is loaded by id, renamed to
    ''' "Principale", saved, and its whole subtree is loaded. Any exception yields Nothing, which
    ''' the UbicazioneParent setter handles by disabling navigation and save.
    ''' </summary>
    Private Function GetRoot() As ClassiGestionePosti.clsUbicazione
        Dim oRoot As ClassiGestionePosti.clsUbicazione = Nothing
        Dim sSql As String
        Try
            sSql = "select * from ubicazione where idtipo_ubicazione = 0 and idparent = 0 and ordine = 0"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql)

            If oRs.EOF Then
                oRoot = New ClassiGestionePosti.clsUbicazione( _
                        0, _
                        "Principale", _
                        0, _
                        Connection)
                oRoot.Save()
            Else
                nIdRoot = CType(oRs.Fields("idubicazione").Value, Long)
                oRoot = New ClassiGestionePosti.clsUbicazione(nIdRoot, Connection)
                oRoot.Nome = "Principale"
                oRoot.Save()

                oFrmWaitLoadSave = New frmLoadSaveUbicazioni()
                oFrmWaitLoadSave.SetTitle("Caricamento...")
                oFrmWaitLoadSave.SetMaxBar()
                oFrmWaitLoadSave.SetValueBar()
                ' The handler is attached only around LoadChild so that progress messages come
                ' from this recursive load alone.
                AddHandler oRoot.LoadingChildAdded, AddressOf CaptureChildLoaded
                oRoot.LoadChild(True)
                RemoveHandler oRoot.LoadingChildAdded, AddressOf CaptureChildLoaded
                oFrmWaitLoadSave.Close()
                oFrmWaitLoadSave = Nothing
            End If
            oRs.Close()
        Catch ex As Exception
            oRoot = Nothing
        End Try
        Return oRoot
    End Function

    ''' <summary>
    ''' Progress callback for tree loads and saves. The trailing dots show depth: " ".PadRight(3)
    ''' gives three spaces, which become "...". For depths 0 and 1 the single space stays one
    ''' character, so one dot is shown.
    ''' </summary>
    Private Sub CaptureChildLoaded(ByVal oUbicazione As ClassiGestionePosti.clsUbicazione, ByVal oChild As ClassiGestionePosti.clsUbicazione, ByVal nHops As Long)
        oFrmWaitLoadSave.SetImage(oChild.TipoUbicazione.ImmagineEsterna)
        oFrmWaitLoadSave.SetMsg(oUbicazione.Nome & " " & oChild.Nome & " " & " ".PadRight(nHops).Replace(" ", "."))
    End Sub
    Private ReadOnly Property IdRoot() As Long
        Get
            Return nIdRoot
        End Get
    End Property

#Region "Riguarda l'ubicazione selezionata in pnlFlowChild"

    ''' <summary>
    ''' Assigning here is how the form moves to another level. The constructor, btnBack, btnOPEN and
    ''' double-click all go through it, so the buttons, background, layout and lock state are always
    ''' rebuilt together.
    ''' </summary>
    Private Property UbicazioneParent() As ClassiGestionePosti.clsUbicazione
        Get
            Return oParentUbicazione
        End Get
        Set(ByVal value As ClassiGestionePosti.clsUbicazione)
            ' scarico la ubicazione attualmente selezionata
            Try
                ' Clears the selection flag on the outgoing buttons, because the flag lives on the
                ' location objects and would otherwise still be set when the same level is shown
                ' again. A cast failure on a foreign control just ends the loop.
                For Each oControl In pnlFlowChild.Controls
                    Dim oBtn = CType(oControl, ClassiGestionePosti.clsButtonUbicazione)
                    oBtn.Ubicazione.IsSelected = False
                    oBtn.Invalidate()
                Next
            Catch ex As Exception
            End Try
            ' Operazioni eseguite prima di caricare la nuova ubicazione sulla form
            Dim oOldUbicazione = oParentUbicazione
            oParentUbicazione = value
            If Not oParentUbicazione Is Nothing Then
                ' Configuro il tasto back-up
                If oParentUbicazione.Parent Is Nothing Then
                    btnBack.Enabled = False
                    btnBack.Text = "Principale"
                Else
                    btnBack.Enabled = True
                    btnBack.Text = oParentUbicazione.Nome & vbCrLf & oParentUbicazione.Parent.Nome
                End If
                ' Abilito il comando salva su db solo per l'ubicazione principale
                btnSAVE.Enabled = oParentUbicazione.Parent Is Nothing
                ' Scarico le ubicazioni figlie precedenti e carico quelle nuove 
                Scaricamento()
                ' Background precedence: the location's own internal image, then its type's
                ' default internal image, then none.
                If Not oParentUbicazione.ImageInterna Is Nothing Then
                    pnlFlowChild.BackgroundImage = oParentUbicazione.ImageInterna
                ElseIf Not oParentUbicazione.TipoUbicazione.ImmagineInterna Is Nothing Then
                    pnlFlowChild.BackgroundImage = oParentUbicazione.TipoUbicazione.ImmagineInterna
                Else
                    pnlFlowChild.BackgroundImage = Nothing
                End If
                pnlFlowChild.Location = New Point(0, 0)
                pnlFlowChild.FlowDirection = UbicazioneParent.Layout
                pnlFlowChild.IsFlow = UbicazioneParent.IsLayoutFlow
                pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
            Else
                btnBack.Enabled = False
                btnBack.Text = "Precedente"
                btnSAVE.Enabled = False
                pnlFlowChild.BackgroundImage = Nothing
            End If
            LoadUbicazioniFiglie()
            ' Parte che serve ad evitare la ridisposizione delle ubicazioni , dopo aver spostato un pulsante
            If Not pnlFlowChild.IsFlow Then
                pnlFlowChild.Blocked = True
            End If
            If pnlFlowChild.Blocked Then
                btnLockUnlock.Image = My.Resources.forum_lock_48
            Else
                btnLockUnlock.Image = My.Resources.forum_unlock_48
            End If
        End Set
    End Property

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this enables delete and rename for any button. Open is enabled only for locations
    ''' with GestionePosti, the same condition double-click uses to navigate into a child. A
    ''' non-Nothing value needs UbicazioneParent to be set, because its layout is read here.
    ''' </summary>
    Public Property SelectedButton() As ClassiGestionePosti.clsButtonUbicazione
        Get
            Return oSelectedButton
        End Get
        Set(ByVal value As ClassiGestionePosti.clsButtonUbicazione)
            oSelectedButton = value
            If oSelectedButton Is Nothing Then
                btnDEL.Enabled = False
                btnOPEN.Enabled = False
                btnRinomina.Enabled = False
            Else
                btnDEL.Enabled = True
                If oSelectedButton.Ubicazione.GestionePosti Then
                    btnOPEN.Enabled = True
                Else
                    btnOPEN.Enabled = False
                End If
                btnRinomina.Enabled = True
                ' Mi porto in primo piano (questo vuol dire che mi manca qualcosa nel pannello flow (forse spaziatura negativa)....
                If Not UbicazioneParent.IsLayoutFlow Then
                    SelectedButton.BringToFront()
                End If
            End If
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Every button's handlers are removed before the panel is cleared, so the discarded buttons no
    ''' longer call back into the form.
    ''' </summary>
    Private Sub Scaricamento()
        Dim oBtnUbicazione As ClassiGestionePosti.clsButtonUbicazione = Nothing
        For Each oControl In pnlFlowChild.Controls
            oBtnUbicazione = CType(oControl, ClassiGestionePosti.clsButtonUbicazione)
            RemoveHandlerChildButton(oBtnUbicazione)
        Next
        pnlFlowChild.Controls.Clear()
    End Sub
    ''' <summary>
    ''' Rebuilds the button set for UbicazioneParent. Layout is suspended for the whole rebuild and
    ''' resumed at the end. The first pass unhooks any buttons still present with a countdown on the
    ''' progress bar. The second pass creates a hooked button for each enabled child. Afterwards the
    ''' grid size is inferred from the smallest left edge, or failing that the smallest right edge,
    ''' of the new buttons.
    ''' </summary>
    Private Sub LoadUbicazioniFiglie()
        Dim oBtnUbicazione As ClassiGestionePosti.clsButtonUbicazione = Nothing
        Dim nCount As Long = 0
        Dim fDx1 As Single = -1
        Dim fDx2 As Single = -1
        pnlFlowChild.SuspendLayout()

        ' Cleared first so the selection-dependent commands are disabled while the set of buttons
        ' changes.
        SelectedButton = Nothing

        oFrmWaitLoadSave = New frmLoadSaveUbicazioni()
        oFrmWaitLoadSave.Show()
        oFrmWaitLoadSave.SetTitle("Scaricamento...")
        nCount = pnlFlowChild.Controls.Count
        oFrmWaitLoadSave.SetMaxBar(nCount)
        For Each oControl In pnlFlowChild.Controls
            oBtnUbicazione = CType(oControl, ClassiGestionePosti.clsButtonUbicazione)
            ' Counts down from the number of buttons, so the bar falls from full to empty while
            ' they are unhooked.
            oFrmWaitLoadSave.SetValueBar(nCount)
            oFrmWaitLoadSave.SetMsg(oBtnUbicazione.Text)
            oFrmWaitLoadSave.SetImage(oBtnUbicazione.Image)
            RemoveHandlerChildButton(oBtnUbicazione)
            nCount -= 1
        Next
        pnlFlowChild.Controls.Clear()
        If Not UbicazioneParent Is Nothing Then
            If UbicazioneParent.IsLayoutFlow Then
                ' Only flow layouts apply a direction here; free layout keeps the buttons at their
                ' stored positions.
                pnlFlowChild.FlowDirection = UbicazioneParent.Layout
            End If

            ' Carico e attivo le ubicazioni figlie appena caricate
            oFrmWaitLoadSave.SetTitle("Caricamento...")
            oFrmWaitLoadSave.SetMaxBar(UbicazioneParent.Childs.Count)
            oFrmWaitLoadSave.Show()
            nCount = 0
            For Each oUbicazione In UbicazioneParent.Childs
                ' Counts disabled children as well, so the bar reaches Childs.Count even when some
                ' are skipped.
                nCount += 1
                ' Children deleted through btnDEL stay in the tree marked disabled and are not
                ' shown.
                If oUbicazione.Enabled Then
                    oBtnUbicazione = New ClassiGestionePosti.clsButtonUbicazione(oUbicazione)
                    pnlFlowChild.Controls.Add(oBtnUbicazione)
                    oBtnUbicazione.Visible = True
                    AddHandlerChildButton(oBtnUbicazione)
                    oFrmWaitLoadSave.SetMsg(oUbicazione.Nome)
                    oFrmWaitLoadSave.SetValueBar(nCount)
                    oFrmWaitLoadSave.SetImage(oUbicazione.TipoUbicazione.ImmagineEsterna)
                    If fDx1 = -1 OrElse oBtnUbicazione.Location.X < fDx1 Then
                        fDx1 = oBtnUbicazione.Location.X
                    End If
                    If fDx2 = -1 OrElse oBtnUbicazione.Right < fDx2 Then
                        fDx2 = oBtnUbicazione.Right
                    End If
                End If
            Next
        End If
        If Not UbicazioneParent Is Nothing AndAlso Not UbicazioneParent.IsLayoutFlow Then
            pnlFlowChild.AutoSize = False
        End If
        pnlFlowChild.AdjustScrollerFromExtern()
        ' Positions snap to one pixel past a grid line, so a leftmost button at X 41 gives a grid
        ' size of 40. A button at X 0 falls through to the right-edge rule. Values at or above the
        ' trackbar maximum leave the grid unchanged.
        If fDx1 > 0 Then
            If fDx1 < TrackBarGridSize.Maximum Then
                TrackBarGridSize.Value = fDx1 - 1
                pnlFlowChild.GridSize = fDx1 - 1
            End If
        ElseIf fDx2 > 0 Then
            If fDx2 < TrackBarGridSize.Maximum Then
                TrackBarGridSize.Value = fDx2 - 1
                pnlFlowChild.GridSize = fDx2 - 1
            End If
        End If
        oFrmWaitLoadSave.Close()
        oFrmWaitLoadSave = Nothing
        pnlFlowChild.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Applies the parent's stored layout to the panels. Free layout turns on scrolling of the
    ''' outer panel, while flow layouts arrange the buttons themselves.
    ''' </summary>
    Private Sub ImpostaLayoutPanelFlowChild()
        pnlFlowChild.Location = New Point(0, 0)
        pnlFlowChild.FlowDirection = UbicazioneParent.Layout
        pnlFlowChild.IsFlow = UbicazioneParent.IsLayoutFlow
        pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
    End Sub
    ''' <summary>
    ''' Each align handler stores the direction and flow flag on the shown parent, so the choice is
    ''' saved with it and restored by the UbicazioneParent setter the next time the level is opened.
    ''' </summary>
    Private Sub btnAlignLEFT_RIGHT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignLEFT_RIGHT.Click
        UbicazioneParent.Layout = FlowDirection.LeftToRight
        UbicazioneParent.IsLayoutFlow = True
        pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
        ImpostaLayoutPanelFlowChild()
    End Sub
    Private Sub btnAlignRIGHT_LEFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignRIGHT_LEFT.Click
        UbicazioneParent.Layout = FlowDirection.RightToLeft
        UbicazioneParent.IsLayoutFlow = True
        pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
        ImpostaLayoutPanelFlowChild()
    End Sub
    Private Sub btnAlignTOP_BOTTOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignTOP_BOTTOM.Click
        UbicazioneParent.Layout = FlowDirection.TopDown
        UbicazioneParent.IsLayoutFlow = True
        pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
        ImpostaLayoutPanelFlowChild()
    End Sub
    Private Sub btnAlignBOTTOM_TOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignBOTTOM_TOP.Click
        UbicazioneParent.Layout = FlowDirection.BottomUp
        UbicazioneParent.IsLayoutFlow = True
        pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
        ImpostaLayoutPanelFlowChild()
    End Sub
    ''' <summary>
    ''' Free layout keeps LeftToRight as the stored direction but turns flow off, so buttons keep
    ''' their dragged coordinates.
    ''' </summary>
    Private Sub btnAlignFREE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignFREE.Click
        UbicazioneParent.Layout = FlowDirection.LeftToRight
        UbicazioneParent.IsLayoutFlow = False
        pnlScrollChild.AutoScroll = Not UbicazioneParent.IsLayoutFlow
        ImpostaLayoutPanelFlowChild()
    End Sub

#Region "Riguarda l'ubicazione figlie in pnlFlowChild"
    ''' <summary>
    ''' A multi-selection in the panel enables delete even with no SelectedButton; btnDEL then works
    ''' on the panel's SelectedControls.
    ''' </summary>
    Private Sub CaptureSelectedControlInsidePanel(ByVal oPanel As ClassiGestionePosti.clsPanelContainerUbicazioni) Handles pnlFlowChild.SelectedControlsChanged
        btnDEL.Enabled = True
    End Sub
    ''' <summary>
    ''' Must stay paired with RemoveHandlerChildButton. AddressOf on the same method gives equal
    ''' delegates, which is what lets RemoveHandler find and detach them.
    ''' </summary>
    Private Sub AddHandlerChildButton(ByVal oButton As ClassiGestionePosti.clsButtonUbicazione)
        AddHandler oButton.Click, AddressOf CaptureChildButtonClick
        AddHandler oButton.DoubleClick, AddressOf CaptureChildButtonDoubleClick
        AddHandler oButton.MouseMove, AddressOf CaptureChildButtonMouseMove
        AddHandler oButton.MouseUp, AddressOf CaptureChildButtonMouseUp
    End Sub
    Private Sub RemoveHandlerChildButton(ByVal oButton As ClassiGestionePosti.clsButtonUbicazione)
        RemoveHandler oButton.Click, AddressOf CaptureChildButtonClick
        RemoveHandler oButton.DoubleClick, AddressOf CaptureChildButtonDoubleClick
        RemoveHandler oButton.MouseMove, AddressOf CaptureChildButtonMouseMove
        RemoveHandler oButton.MouseUp, AddressOf CaptureChildButtonMouseUp
    End Sub
    ''' <summary>
    ''' SelectedButton is assigned first so the commands are enabled, then every button is
    ''' deselected and only the clicked one is flagged. Invalidate makes each button repaint with
    ''' its new state.
    ''' </summary>
    Private Sub CaptureChildButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oButton As ClassiGestionePosti.clsButtonUbicazione = Nothing
        Try
            oButton = CType(sender, ClassiGestionePosti.clsButtonUbicazione)
        Catch ex As Exception
            oButton = Nothing
        End Try
        If Not oButton Is Nothing Then
            Me.SelectedButton = oButton
            ' Deseleziono tutti i pulsanti , tranne quello premuto
            Try
                For Each oControl In pnlFlowChild.Controls
                    Dim oBtn = CType(oControl, ClassiGestionePosti.clsButtonUbicazione)
                    oBtn.Ubicazione.IsSelected = False
                    oBtn.Invalidate()
                Next
            Catch ex As Exception
            End Try
            oButton.Ubicazione.IsSelected = True
            oButton.Invalidate()
        End If
    End Sub
    ''' <summary>
    ''' Double-click enters a child only when it has GestionePosti; other children are ignored. A
    ''' sender that is not a location button is ignored as well.
    ''' </summary>
    Private Sub CaptureChildButtonDoubleClick(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        Dim oButton As ClassiGestionePosti.clsButtonUbicazione = Nothing
        Dim oUbicazione As ClassiGestionePosti.clsUbicazione = Nothing
        Try
            oButton = CType(sender, ClassiGestionePosti.clsButtonUbicazione)
        Catch ex As Exception
            oButton = Nothing
        End Try
        Try
            If Not oButton Is Nothing Then oUbicazione = oButton.Ubicazione
        Catch ex As Exception
        End Try
        If Not oUbicazione Is Nothing Then
            If oUbicazione.GestionePosti Then
                Me.SelectedButton = oButton
                Me.UbicazioneParent = oUbicazione
            End If
        End If
    End Sub
    ''' <summary>
    ''' Drags a button only in free layout with the left button held. The first move records the
    ''' grab point. Later moves place the button, snap it to the grid when GridSize &gt; 0, and copy
    ''' the new position into the location so it is saved. A locked panel records the anchor but
    ''' never moves the button.
    ''' </summary>
    Private Sub CaptureChildButtonMouseMove(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        If Not UbicazioneParent.IsLayoutFlow Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If oLastMousePosition = Nothing Then
                    oLastMousePosition = e.Location
                    oLastMousePosition = New Point(e.X, e.Y)
                Else
                    If Not pnlFlowChild.Blocked Then
                        Dim oUbicazione As ClassiGestionePosti.clsButtonUbicazione = CType(sender, ClassiGestionePosti.clsButtonUbicazione)
                        Dim oPoint As New Point
                        oPoint = PointToScreen(e.Location)
                        oPoint = PointToClient(oPoint)
                        ' PointToScreen and PointToClient both use the form, so oPoint starts as
                        ' e.Location. The result is mouse - anchor + button location. Example:
                        ' button at (100,50), anchor (70,30), mouse (75,32) gives (105,52).
                        oPoint.Offset(oLastMousePosition.X * -1, oLastMousePosition.Y * -1)
                        oPoint.Offset(oUbicazione.Location.X * 1, oUbicazione.Location.Y * 1)
                        If pnlFlowChild.GridSize > 0 Then
                            Dim nNum As Integer = 0
                            Dim oSize As Single = pnlFlowChild.GridSize
                            With oCurrentCell
                                nNum = Math.Floor(oPoint.X / oSize)
                                ' Cells start one pixel past each grid line. With GridSize 40,
                                ' (105,52) snaps to (81,41). LoadUbicazioniFiglie relies on this
                                ' +1 to read the grid back from saved positions.
                                oCurrentCell.X = nNum * oSize + 1
                                nNum = Math.Floor(oPoint.Y / oSize)
                                oCurrentCell.Y = nNum * oSize + 1
                                oCurrentCell.Size = New Size(oSize, oSize)
                                oPoint = oCurrentCell.Location
                            End With
                        End If
                        oUbicazione.Location = oPoint
                        ' The location's coordinates follow the button so the dragged position
                        ' persists through SaveTree and reloads.
                        oUbicazione.Ubicazione.Left = oUbicazione.Left
                        oUbicazione.Ubicazione.Top = oUbicazione.Top
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the anchor so the next press starts a new drag.
    ''' </summary>
    Private Sub CaptureChildButtonMouseUp(ByVal sender As System.Object, ByVal e As MouseEventArgs)
        oLastMousePosition = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Does nothing at the root, matching the disabled btnBack there.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If Not UbicazioneParent Is Nothing Then
            If Not UbicazioneParent.Parent Is Nothing Then
                UbicazioneParent = UbicazioneParent.Parent
            End If
        End If
    End Sub

#Region "Riguarda il salvataggio dell ' ubicazione selezionata e di tutto il ramo sottostante in db"
    ''' <summary>
    ''' The bar maximum is twice the tree item count, since each item can raise Saved and
    ''' Deactivated, each adding one. All three handlers are attached only for the duration of
    ''' SaveTree. The success message appears only when SaveTree returns True.
    ''' </summary>
    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        Dim nCount As Long = UbicazioneParent.TreeItemsCount
        oFrmWaitLoadSave = New frmLoadSaveUbicazioni()
        oFrmWaitLoadSave.SetTitle("Salvataggio...")
        oFrmWaitLoadSave.SetMaxBar(nCount * 2)
        oFrmWaitLoadSave.SetValueBar(0)
        AddHandler UbicazioneParent.LoadingChildAdded, AddressOf CaptureChildLoaded
        AddHandler UbicazioneParent.Saved, AddressOf CaptureUbicazioneSave
        AddHandler UbicazioneParent.Deactivated, AddressOf CaptureUbicazioneDeactivated
        Dim bOk As Boolean = UbicazioneParent.SaveTree()
        RemoveHandler UbicazioneParent.LoadingChildAdded, AddressOf CaptureChildLoaded
        RemoveHandler UbicazioneParent.Saved, AddressOf CaptureUbicazioneSave
        RemoveHandler UbicazioneParent.Deactivated, AddressOf CaptureUbicazioneDeactivated
        oFrmWaitLoadSave.Close()
        oFrmWaitLoadSave = Nothing
        If bOk Then
            ClassiInterfaccia.BoxMsgBox.Message("Salvataggio terminato con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
    End Sub
    ''' <summary>
    ''' Advances the bar by one per saved location and shows which one.
    ''' </summary>
    Private Sub CaptureUbicazioneSave(ByVal oUbicazione As ClassiGestionePosti.clsUbicazione)
        oFrmWaitLoadSave.SetValueBar(oFrmWaitLoadSave.GetValueBar + 1)
        oFrmWaitLoadSave.SetTitle("Salvataggio/Attivazione...")
        oFrmWaitLoadSave.SetImage(oUbicazione.TipoUbicazione.ImmagineEsterna)
        oFrmWaitLoadSave.SetMsg(oUbicazione.Nome)
    End Sub
    ''' <summary>
    ''' Advances the bar by one per deactivated location and shows which one.
    ''' </summary>
    Private Sub CaptureUbicazioneDeactivated(ByVal oUbicazione As ClassiGestionePosti.clsUbicazione)
        oFrmWaitLoadSave.SetValueBar(oFrmWaitLoadSave.GetValueBar + 1)
        oFrmWaitLoadSave.SetTitle("Disattivazione...")
        oFrmWaitLoadSave.SetImage(oUbicazione.TipoUbicazione.ImmagineEsterna)
        oFrmWaitLoadSave.SetMsg(oUbicazione.Nome)
    End Sub
#End Region

#Region "Riguarda la cancellazione di una ubicazione figlia"
    ''' <summary>
    ''' A single selected button takes priority over a panel multi-selection. Locations without a
    ''' parent, that is the root, are never removed. Deleting marks the child disabled and only
    ''' removes its button, so the change is held in memory until saved.
    ''' </summary>
    Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
        If Not SelectedButton Is Nothing Or pnlFlowChild.SelectedControls.Count > 0 Then
            If Not SelectedButton Is Nothing Then
                If Not SelectedButton.Ubicazione Is Nothing AndAlso Not SelectedButton.Ubicazione.Parent Is Nothing Then
                    SelectedButton.Ubicazione.Enabled = False
                    pnlFlowChild.Controls.Remove(SelectedButton)
                    SelectedButton = Nothing
                End If
            ElseIf pnlFlowChild.SelectedControls.Count > 0 Then
                For Each oControlSelected As ClassiGestionePosti.clsButtonUbicazione In pnlFlowChild.SelectedControls
                    If Not oControlSelected.Ubicazione.Parent Is Nothing Then
                        oControlSelected.Ubicazione.Enabled = False
                        pnlFlowChild.Controls.Remove(oControlSelected)
                    End If
                Next
            End If

        End If
    End Sub
#End Region

#Region "Riguarda l'aggiunta di una ubicazione figlia"
    ''' <summary>
    ''' Asks for a type, then for how many children to create and their names; cancelling either
    ''' dialog adds nothing. The names are read from oFrmShow.Nomi with keys "1" to "n". Each new
    ''' child gets the next child order from the parent, joins the parent's children, and gets a
    ''' hooked button at once.
    ''' </summary>
    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
        Dim oTipo As ClassiGestionePosti.clsTipoUbicazione = SelezionaTipoUbicazione()
        If Not oTipo Is Nothing Then
            Dim oFrmShow As frmNumUbicazioni = New frmNumUbicazioni(oTipo, UbicazioneParent)
            If oFrmShow.ShowDialog() = DialogResult.OK Then
                Dim nNumUbicazioni As Long = oFrmShow.Numero
                Dim oUbicazione As ClassiGestionePosti.clsUbicazione = Nothing
                Dim oButtonUbicazione As ClassiGestionePosti.clsButtonUbicazione = Nothing
                If nNumUbicazioni > 0 Then
                    For nI As Long = 1 To nNumUbicazioni
                        oUbicazione = New ClassiGestionePosti.clsUbicazione(oTipo.IdTipoUbicazione, oFrmShow.Nomi(nI.ToString), UbicazioneParent.GetNewChildOrder, UbicazioneParent, Connection)
                        UbicazioneParent.AddUbicazioneChild(oUbicazione)
                        oButtonUbicazione = New ClassiGestionePosti.clsButtonUbicazione(oUbicazione)
                        pnlFlowChild.Controls.Add(oButtonUbicazione)
                        oButtonUbicazione.Visible = True
                        ' Mi porto in primo piano (questo vuol dire che mi manca qualcosa nel pannello flow (forse spaziatura negativa)....
                        If Not UbicazioneParent.IsLayoutFlow Then
                            oButtonUbicazione.BringToFront()
                        End If
                        AddHandlerChildButton(oButtonUbicazione)
                    Next
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Same rule as double-click: only GestionePosti locations can be opened as the new parent.
    ''' </summary>
    Private Sub btnOPEN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOPEN.Click
        If Not SelectedButton Is Nothing Then
            If Not SelectedButton.Ubicazione Is Nothing AndAlso SelectedButton.Ubicazione.GestionePosti Then
                UbicazioneParent = SelectedButton.Ubicazione
            End If
        End If
    End Sub
    Private Sub btnRinomina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRinomina.Click
        If Not SelectedButton Is Nothing Then
            If Not SelectedButton.Ubicazione Is Nothing Then
                RenameUbicazioneOpen()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only free layout can toggle the lock; in flow layouts the click just refreshes the icon from
    ''' the current state.
    ''' </summary>
    Private Sub btnLockUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLockUnlock.Click
        If Not pnlFlowChild.IsFlow Then
            pnlFlowChild.Blocked = Not pnlFlowChild.Blocked
        End If
        If pnlFlowChild.Blocked Then
            btnLockUnlock.Image = My.Resources.forum_lock_48
        Else
            btnLockUnlock.Image = My.Resources.forum_unlock_48
        End If
    End Sub
    ''' <summary>
    ''' Edits the name in place with a TextBox laid over the button. It is 6 pixels narrower and
    ''' centred, so a 100-pixel button gets a 94-pixel box at X 3. The Name is the key
    ''' RenameUbicazioneClose uses to find and remove it.
    ''' </summary>
    Private Sub RenameUbicazioneOpen()
        Dim oTxtRenameUbicazione As New TextBox()
        oTxtRenameUbicazione.Name = "txtRenameUbicazione"
        oTxtRenameUbicazione.Width = SelectedButton.Width - 6
        SelectedButton.Controls.Add(oTxtRenameUbicazione)
        oTxtRenameUbicazione.Location = New Point((SelectedButton.Width - oTxtRenameUbicazione.Width) / 2, (SelectedButton.Height - oTxtRenameUbicazione.Height) / 2)
        oTxtRenameUbicazione.Text = SelectedButton.Ubicazione.Nome
        AddHandlerRenameUbicazione(oTxtRenameUbicazione)
        oTxtRenameUbicazione.Visible = True
        oTxtRenameUbicazione.SelectAll()
        oTxtRenameUbicazione.Select()
    End Sub
    ''' <summary>
    ''' Unhooks and removes the edit box, then clears SelectedButton, which disables the selection
    ''' commands.
    ''' </summary>
    Private Sub RenameUbicazioneClose()
        RemoveHandlerRenameUbicazione(SelectedButton.Controls("txtRenameUbicazione"))
        SelectedButton.Controls.RemoveByKey("txtRenameUbicazione")
        SelectedButton = Nothing
    End Sub
    Private Sub AddHandlerRenameUbicazione(ByVal oTxt As TextBox)
        AddHandler oTxt.KeyDown, AddressOf CaptureRenameUbicazioneKeyDown
        AddHandler oTxt.LostFocus, AddressOf CaptureRenameUbicazioneLostFocus
    End Sub
    Private Sub RemoveHandlerRenameUbicazione(ByVal oTxt As TextBox)
        RemoveHandler oTxt.KeyDown, AddressOf CaptureRenameUbicazioneKeyDown
        RemoveHandler oTxt.LostFocus, AddressOf CaptureRenameUbicazioneLostFocus
    End Sub
    ''' <summary>
    ''' Enter commits the text as the new name; Escape closes without changing it.
    ''' </summary>
    Private Sub CaptureRenameUbicazioneKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            SelectedButton.Ubicazione.Nome = CType(sender, TextBox).Text
            RenameUbicazioneClose()
        ElseIf e.KeyCode = Keys.Escape Then
            RenameUbicazioneClose()
        End If
    End Sub
    ''' <summary>
    ''' Leaving the box closes it without committing the text.
    ''' </summary>
    Private Sub CaptureRenameUbicazioneLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RenameUbicazioneClose()
    End Sub
    ''' <summary>
    ''' Returns Nothing when the type dialog is cancelled, which btnADD treats as "add nothing".
    ''' </summary>
    Private Function SelezionaTipoUbicazione() As ClassiGestionePosti.clsTipoUbicazione
        Dim oTipoUbicazione As ClassiGestionePosti.clsTipoUbicazione = Nothing
        Dim oFrm As frmSelectTipoUbicazione = New frmSelectTipoUbicazione(Connection)
        If oFrm.ShowDialog() = DialogResult.OK Then
            oTipoUbicazione = oFrm.TipoUbicazione
        End If
        Return oTipoUbicazione
    End Function
    ''' <summary>
    ''' Only a user-initiated close asks for confirmation, and only when the shown parent reports
    ''' unsaved changes. Answering No keeps the form open.
    ''' </summary>
    Private Sub frmUbicazione_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            If Not UbicazioneParent Is Nothing AndAlso UbicazioneParent.Changed Then
                If ClassiInterfaccia.BoxMsgBox.Message("Abbandonare le modifiche ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If
    End Sub
#End Region

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult on a form shown with ShowDialog ends the dialog with Abort.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Updates the grid live. A value of 0 turns off snapping, since CaptureChildButtonMouseMove
    ''' snaps only when GridSize &gt; 0.
    ''' </summary>
    Private Sub TrackBarGridSize_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarGridSize.Scroll
        pnlFlowChild.GridSize = TrackBarGridSize.Value
    End Sub
End Class
