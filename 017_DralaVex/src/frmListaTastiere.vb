' Hosts two layouts in one form: a list of tastiere, and an editor for one tastiera beside an
' article list. ShowTypeView is the only place that sets nTypeView and rearranges the panels, and
' Resize replays it for the current layout. Events from UsrListaTastiere, UsrTastiera and
' usrListaArticoli drive the switches between the two layouts. Each slow load is wrapped in
' OpenWaitMessage and CloseWaitMessage, and oFrmWait is the state shared with the loader progress
' handler.
Imports ClassiInterfaccia
Imports ClassiArticolo

Public Class frmListaTastiere
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Set once in the constructor, then passed to both list controls and to every clsTastiera this
    ''' form builds.
    ''' </summary>
    Private Connection As Priradex.Data.IConnection
    ''' <summary>
    ''' Rebuilt each time a tastiera is opened; ShowTypeView hands it to UsrTastiera whenever it
    ''' lays out the edit view.
    ''' </summary>
    Private oTastiera As clsTastiera
    ''' <summary>
    ''' Becomes True only at the end of the constructor, so the Activated handler initialises the
    ''' article list's view once, on the first activation.
    ''' </summary>
    Private lFirstActivation As Boolean = False
    Private nTypeView As TypeOfView = TypeOfView.ListaTastiere
    ''' <summary>
    ''' Created by OpenWaitMessage and disposed and cleared by CloseWaitMessage; the progress
    ''' handler writes to it only while it exists.
    ''' </summary>
    Private oFrmWait As frmWait

    Private Enum TypeOfView
        ListaTastiere = 1
        EditTastiera = 2
    End Enum

    Public Sub New(ByVal Connection As Object)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        '-------------Inizializzizioni statiche
        clsStopThreadTastiera.StopThreads = False
        ' These flags are set through the class names, so they are shared state; they are reset
        ' here before this form loads any tastiera.
        clsFlagLoadImageTastiera.LoadImageTastiera = True
        clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = False
        '---------------------------------

        Call OpenWaitMessage()

        ' The field must be assigned before ShowTypeView runs, because the list view uses it to
        ' initialise the article list.
        Me.Connection = Connection
        Me.UsrListaTastiere.Connection = Me.Connection

        Call InitCaptureMenuEvents()
        Call ShowTypeView(TypeOfView.ListaTastiere)

        Call CloseWaitMessage()

        ' Set last, so the Activated handler cannot run its one-time work before construction has
        ' finished.
        lFirstActivation = True

    End Sub

    ''' <summary>
    ''' A panel is hidden by capping MaximumSize at 1x1 and setting its width to 0, and shown again
    ''' by setting MaximumSize to 0x0, which removes the cap.
    ''' </summary>
    Private Sub ShowTypeView(ByVal nType As TypeOfView)
        Dim nWidth As Integer = 0

        nTypeView = nType
        Select Case nTypeView
            Case TypeOfView.ListaTastiere
                Call UsrTastiera.ResetTastiera()

                Me.PanelEditTastiera.MaximumSize = New Size(1, 1)
                Me.PanelEditTastiera.Width = 0

                Me.PanelArticoli.MaximumSize = New Size(1, 1)
                Me.PanelArticoli.Width = 0

                Me.SplitterEditTastiera.MaximumSize = New Size(1, 1)
                Me.SplitterEditTastiera.Width = 0

                Me.SplitterArticoli.Enabled = False
                ' The splitter is pushed to the right edge. For example, with a client width of
                ' 1000 and a splitter 20 wide, Left is 980 and the list panel gets width 980.
                Me.SplitterArticoli.Left = (Me.ClientRectangle.Width - Me.SplitterArticoli.Width)

                Me.PanelListaTastiere.MaximumSize = New Size(0, 0)
                Me.PanelListaTastiere.Width = (Me.ClientRectangle.Width - Me.SplitterArticoli.Width)
                ' Pins the list panel at the full width; the Resize handler clears this minimum
                ' right after the call.
                Me.PanelListaTastiere.MinimumSize = New Size(Me.PanelListaTastiere.Width, 0)

                '------------------Load articoli
                '----------------------------------------------------------

                UsrListaTastiere.LoadTastiere(Nothing)

                ' The catalogue is loaded only once, with the connection (the Resize that InitializeComponent
                ' raises comes before it); later returns to the list view reuse it.
                If Not Me.usrListaArticoli.Loaded AndAlso Me.Connection IsNot Nothing Then
                    Me.usrListaArticoli.InitListaArticoli(Me.Connection)
                End If

                Me.SplitterArticoli.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.OnlyButtonText
                Me.SplitterArticoli.TextSplitter = "Dettaglio tastiera"

            Case TypeOfView.EditTastiera
                ' Layout is suspended so the panel changes are applied together by ResumeLayout at
                ' the end of this case.
                Me.SuspendLayout()

                Me.PanelListaTastiere.MinimumSize = New Size(0, 0)
                Me.PanelListaTastiere.MaximumSize = New Size(1, 1)
                Me.PanelListaTastiere.Width = 0

                Me.SplitterEditTastiera.MaximumSize = New Size(0, 0)
                Me.SplitterEditTastiera.Width = 20

                ' Space left for the side panels. For example, 1240 - 20 - 20 - 0 padding = 1200,
                ' so PanelArticoli gets 1200 / 4 = 300.
                nWidth = Me.PanelMAIN.ClientRectangle.Width - _
                            Me.SplitterArticoli.Width - _
                            Me.SplitterEditTastiera.Width - _
                            Me.PanelMAIN.Padding.Horizontal

                Me.PanelEditTastiera.MaximumSize = New Size(0, 0)
                Me.PanelArticoli.MaximumSize = New Size(0, 0)
                ' The "/" division gives a Double, which is rounded to even when it is assigned;
                ' for example, 300.5 becomes 300.
                Me.PanelArticoli.Width = nWidth / 4

                Me.SplitterArticoli.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.TextAndTriangelButton
                Me.SplitterArticoli.TextSplitter = "Lista Tastiere"

                Call usrListaArticoli.AdjustListaArfticoli()

                '----------------Init Editing tastiera
                Me.UsrTastiera.Tastiera = Me.oTastiera


                Me.ResumeLayout()
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Called once from the constructor; each handler switches the view or updates the splitters.
    ''' </summary>
    Private Sub InitCaptureMenuEvents()
        AddHandler UsrListaTastiere.NewTastieraCreated, AddressOf CaptureListaTastiereNewTastieraCreated
        AddHandler UsrListaTastiere.IdTastieraChanged, AddressOf CaptureListaTastiereChanged
        AddHandler UsrListaTastiere.EditTextTastieraAbort, AddressOf CaptureEditTextTastieraAbort
        AddHandler UsrListaTastiere.WantOpenTastiera, AddressOf CaptureListaTastiereWantOpen
        AddHandler Me.UsrTastiera.ExitRequested, AddressOf CaptureUsrTastieraExitRequested
        AddHandler UsrListaTastiere.WantCloseAll, AddressOf CaptureListaTastiereWantCloseAll
        AddHandler Me.usrListaArticoli.ArticoloClicked, AddressOf CaptureListaArticoliArticoloClicked
    End Sub

    Private Sub ResetCaptureMenuEvents()
        RemoveHandler UsrListaTastiere.NewTastieraCreated, AddressOf CaptureListaTastiereNewTastieraCreated
        RemoveHandler UsrListaTastiere.IdTastieraChanged, AddressOf CaptureListaTastiereChanged
        RemoveHandler UsrListaTastiere.EditTextTastieraAbort, AddressOf CaptureEditTextTastieraAbort
        RemoveHandler UsrListaTastiere.WantOpenTastiera, AddressOf CaptureListaTastiereWantOpen
        RemoveHandler Me.UsrTastiera.ExitRequested, AddressOf CaptureUsrTastieraExitRequested
        RemoveHandler Me.usrListaArticoli.ArticoloClicked, AddressOf CaptureListaArticoliArticoloClicked
    End Sub

    ''' <summary>
    ''' The splitters are enabled only in the list view and only for a positive id; any other id
    ''' leaves them unchanged.
    ''' </summary>
    Private Sub CaptureListaTastiereChanged(ByVal IdTastiera As Long)
        If nTypeView = TypeOfView.ListaTastiere Then
            If IdTastiera > 0 Then
                Me.SplitterArticoli.Enabled = True
                Me.SplitterEditTastiera.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' A newly created tastiera is selected in the list and opened straight into the editor,
    ''' without progress tracking.
    ''' </summary>
    Private Sub CaptureListaTastiereNewTastieraCreated(ByVal IdTastiera As Long)
        Me.UsrListaTastiere.IdTastiera = IdTastiera

        Call OpenWaitMessage()
        Me.oTastiera = New clsTastiera(UsrListaTastiere.IdTastiera, Me.Connection)
        Call ShowTypeView(TypeOfView.EditTastiera)
        Call CloseWaitMessage()
    End Sub

    ''' <summary>
    ''' Disables both splitters whatever the id is, so the editor cannot be opened from the
    ''' splitter.
    ''' </summary>
    Private Sub CaptureEditTextTastieraAbort(ByVal IdTastiera As Long)
        Me.SplitterArticoli.Enabled = False
        Me.SplitterEditTastiera.Enabled = False
    End Sub

    Private Sub CaptureListaTastiereWantOpen(ByVal IdTastiera As Long)
        ' The check uses the list's current selection, not the IdTastiera argument.
        If UsrListaTastiere.IdTastiera > 0 Then
            Try
                Call OpenWaitMessage()

                ' The loader reports each added node, so the wait window can show progress while
                ' the tastiera loads.
                Dim LoaderTrack As New clsTastieraLoaderTrack
                AddHandler LoaderTrack.NodeAdded, AddressOf CaptureLoaderNodeAdded
                Try
                    ' The shared flag must be set before clsTastiera is constructed, because the
                    ' load takes place inside the constructor.
                    clsFlagLoadImageTastiera.LoadListiniArticoliEditingTastiera = Me.UsrListaTastiere.LoadListini
                    Me.oTastiera = New clsTastiera(UsrListaTastiere.IdTastiera, _
                                                    Me.Connection, LoaderTrack, True)
                Finally
                    ' The Finally block unhooks and disposes the tracker even when the constructor
                    ' throws.
                    RemoveHandler LoaderTrack.NodeAdded, AddressOf CaptureLoaderNodeAdded
                    LoaderTrack.Dispose()
                End Try

                Call ShowTypeView(TypeOfView.EditTastiera)
                Call CloseWaitMessage()
            Catch ex As Exception
                Call CloseWaitMessage()
                BoxMsgBox.Message("Errore durante l'apertura della tastiera.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            End Try
        End If
        ' The wait cursor is cleared here too, as a safeguard on every path.
        Me.UseWaitCursor = False
    End Sub

    Private Sub CaptureListaTastiereWantCloseAll()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called during loading; it updates the wait window only when the window, the node and its
    ''' button are all present.
    ''' </summary>
    Private Sub CaptureLoaderNodeAdded(ByVal oNode As clsNodeTastiera)
        If Not (oFrmWait Is Nothing) Then
            If Not (oNode Is Nothing) Then
                If Not (oNode.Button Is Nothing) Then
                    oFrmWait.SetLoaderTextAndImage(oNode.Button.Text, oNode.Button.Image)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Going back to the list view also resets UsrTastiera and reloads the list.
    ''' </summary>
    Private Sub CaptureUsrTastieraExitRequested(ByVal oUsrTastiera As usrTastiera)
        Call ShowTypeView(TypeOfView.ListaTastiere)
    End Sub

    ''' <summary>
    ''' Shows the clicked article's description at the top of the editor; any exception is
    ''' discarded.
    ''' </summary>
    Private Sub CaptureListaArticoliArticoloClicked(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo)
        Try
            Me.UsrTastiera.SetDescrArticoloOnTOP(Articolo.Descr)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmListaTastiere_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If lFirstActivation Then
            lFirstActivation = False
            Me.usrListaArticoli.InitListaArticoliTypeOfView()
        End If

    End Sub

    ''' <summary>
    ''' Replays the current layout at the new size, then clears the list panel's minimum so the form
    ''' can shrink later.
    ''' </summary>
    Private Sub frmListaTastiere_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Call ShowTypeView(nTypeView)

        Me.PanelListaTastiere.MinimumSize = New Size(0, 0)

    End Sub

    ''' <summary>
    ''' Works as a toggle: in the list view it opens the selected tastiera if its id is positive,
    ''' and in the edit view it returns to the list.
    ''' </summary>
    Private Sub SplitterArticoli_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitterArticoli.MouseClick

        If nTypeView = TypeOfView.ListaTastiere Then
            If UsrListaTastiere.IdTastiera > 0 Then
                Call OpenWaitMessage()
                Me.oTastiera = New clsTastiera(UsrListaTastiere.IdTastiera, Me.Connection)
                Call ShowTypeView(TypeOfView.EditTastiera)
                Call CloseWaitMessage()
            End If
        Else
            Call ShowTypeView(TypeOfView.ListaTastiere)
        End If
    End Sub

    Private Sub SplitterArticoli_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterArticoli.SplitterMoved

    End Sub

    ''' <summary>
    ''' Reuses an open wait window; DoEvents lets it paint before the blocking load starts.
    ''' </summary>
    Private Sub OpenWaitMessage()
        Me.UseWaitCursor = True
        If oFrmWait Is Nothing Then
            oFrmWait = New frmWait
            oFrmWait.Icon = Me.Icon
        End If
        oFrmWait.Show()
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Does nothing to the window when none is open, but always clears the wait cursor.
    ''' </summary>
    Private Sub CloseWaitMessage()
        If Not oFrmWait Is Nothing Then
            oFrmWait.Close()
            oFrmWait.Dispose()
            oFrmWait = Nothing
        End If
        Me.UseWaitCursor = False
        My.Application.DoEvents()
    End Sub

End Class
