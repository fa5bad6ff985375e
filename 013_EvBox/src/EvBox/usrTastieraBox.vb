' Shows a touch keyboard of article, category, submenu and function buttons taken from a
' clsTastiera node tree, and turns left clicks on them into selection events for the host.
' SetIdTastiera builds the keyboard with only its root level and fills the panels through
' LoadTastieraBox. It then loads every child level and afterwards all node images, either on
' worker threads or on the calling thread behind a progress form, as a database property decides.
' Once images are set, LoadMenuProposti caches proposed menus that GetMenuProprosti matches
' against document rows. Arrow buttons scroll the button panel and stack each previous offset, so
' the opposite arrow can return to it.
Imports System.Windows.Forms
Imports System.Threading
Imports System.Data.OleDb
Imports ClassiInterfaccia
Imports System.IO
Imports ClassiArticolo
Imports System.Drawing

Namespace EvBox
Public Class usrTastieraBox

    ''' <summary>
    ''' Node of a two-level tree used for proposed menus. The root built by LoadMenuProposti holds
    ''' one product entry per product and combination pair, and each product entry holds one entry
    ''' per required component in Items. Flag, RigaDocumento, Count and Differenza are written while
    ''' GetMenuProprosti matches a document, always on a deep copy, so the cached tree keeps its
    ''' initial values.
    ''' </summary>
    Public Class clsItemMenuProposto

        Public IdProdotto As Int64 = 0
        ''' <summary>
        ''' Filled only for product entries, when LoadMenuProposti first meets a product and
        ''' combination key. It supplies Modo and Prezzo.
        ''' </summary>
        Public Prodotto As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing

        Public IdCombinazione As Int64 = 0
        ''' <summary>
        ''' Gross price of the menu product from its current price list, read once in
        ''' LoadMenuProposti with list 0 and the default currency.
        ''' </summary>
        Public Prezzo As Decimal = Decimal.Zero
        ''' <summary>
        ''' Menu price minus the summed Listino.Lordo of the document rows matched to its
        ''' components. It is computed in GetMenuProprosti, and it is negative when the separate
        ''' rows cost more than the menu.
        ''' </summary>
        Public Differenza As Decimal = Decimal.Zero

        Public Key As String = ""
        Public Descrizione As String = ""
        ''' <summary>
        ''' Set on a component entry once a document row has been matched to it, so that a later row
        ''' cannot match the same component twice.
        ''' </summary>
        Public Flag As Boolean = False
        Public Tipo As String = ""
        ''' <summary>
        ''' VB Collection, 1-based. Product entries are added under their Key, so Contains(Key)
        ''' finds an existing product and combination in LoadMenuProposti. Component entries are
        ''' added without a key, so the same component may appear more than once.
        ''' </summary>
        Public Items As New Collection
        Public RigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
        ''' <summary>
        ''' Number of components matched to document rows by GetMenuProprosti. It is compared with
        ''' Items.Count and Modo to decide whether the menu is proposed.
        ''' </summary>
        Public Count As Int64 = 0
        ''' <summary>
        ''' Copied from the product's ModProponiMenu in LoadMenuProposti. GetMenuProprosti reads 0
        ''' as all components required, 1 as any single match, and a negative value as that many
        ''' components allowed to be missing.
        ''' </summary>
        Public Modo As Int64 = -99

        ''' <summary>
        ''' Empty entry, used as the root that collects product entries. Key stays empty, so it is
        ''' never added to a keyed collection.
        ''' </summary>
        Public Sub New()
            Me.IdProdotto = 0
            Me.Descrizione = ""
            Me.Key = ""
            Me.Items = New Collection
        End Sub

        Public Sub New(ByVal IdProdotto As Int64, ByVal Descrizione As String, ByVal Tipo As String)

            Me.IdProdotto = IdProdotto
            Me.Descrizione = Descrizione
            ' Nine-digit zero-padded key: product 42 gives "P000000042". Entries built this way
            ' (the components) have IdCombinazione 0.
            Me.Key = "P" & Me.IdProdotto.ToString("000000000")
            Me.Tipo = Tipo
            Me.Items = New Collection

        End Sub

        Public Sub New(ByVal IdProdotto As Int64, ByVal IdCombinazione As Int64, ByVal Descrizione As String, ByVal Tipo As String)

            Me.IdProdotto = IdProdotto
            Me.IdCombinazione = IdCombinazione
            Me.Descrizione = Descrizione
            ' Key for one product and combination pair: product 42, combination 7 gives
            ' "P000000042_C000000007". Different combinations of one product therefore become
            ' separate menu entries in LoadMenuProposti.
            Me.Key = "P" & Me.IdProdotto.ToString("000000000") & "_C" & Me.IdCombinazione.ToString("000000000")
            Me.Tipo = Tipo
            Me.Items = New Collection

        End Sub

        ''' <summary>
        ''' Copy constructor that clones the whole Items tree recursively, so GetMenuProprosti can
        ''' set Flag, Count and RigaDocumento on the copy without touching the cached oListaMenu.
        ''' Prodotto and RigaDocumento are copied as references, not cloned, and Count is not
        ''' copied, so the copy starts with Count 0.
        ''' </summary>
        Public Sub New(ByVal Item As clsItemMenuProposto)

            Me.IdProdotto = Item.IdProdotto
            Me.Prodotto = Item.Prodotto
            Me.IdCombinazione = Item.IdCombinazione
            Me.Key = Item.Key
            Me.Descrizione = Item.Descrizione
            Me.Tipo = Item.Tipo
            Me.Flag = Item.Flag
            Me.RigaDocumento = Item.RigaDocumento
            Me.Prezzo = Item.Prezzo
            Me.Differenza = Item.Differenza
            Me.Modo = Item.Modo

            For Each oItemScan As clsItemMenuProposto In Item.Items
                Dim oItem As New clsItemMenuProposto(oItemScan)
                Me.Items.Add(oItem)
            Next

        End Sub

    End Class

    ''' <summary>
    ''' Mode read from the PROPONI_MENU general property by GetProprietaProponiMenu. Any value other
    ''' than Nessuna enables proposals through FlagProponiMenu. The code treats Silente and Attiva
    ''' alike; the host decides how to use them.
    ''' </summary>
    Public Enum DefModalitaProposizioneMenu As Integer
        Nessuna = 0
        Silente = 1
        Attiva = 2
    End Enum

    ''' <summary>
    ''' Besides the designer setup, the constructor refreshes the scroll arrows whenever a drag on
    ''' the button panel ends. It also subscribes to the shared Stopped event of
    ''' clsStopThreadTastiera.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent()
        AddHandler pnlButtonsTastiera.ScrollerMouseUp, AddressOf CapturePnlButtonsTastieraMouseUp

        AddHandler ClassiArticolo.clsStopThreadTastiera.Stopped, AddressOf CaptureLoadingStopped

    End Sub

    Private Sub CaptureLoadingStopped()

        If Not Me.pnlButtonsTastiera Is Nothing Then
            If Me.pnlButtonsTastiera.Visible Then
            End If
        End If

    End Sub

#Region "Eventi Usercontrol"

    ''' <summary>
    ''' Host events. A left click raises ButtonPressed first, then SetSelectedButton raises
    ''' SelectedButtonChanged and one type-specific event. The two loading events come from the
    ''' loader methods, which may run on a worker thread, so handlers must not assume the UI thread.
    ''' </summary>
    Public Event ButtonPressed()
    Public Event ButtonBackPressed()
    Public Event SelectedButtonChanged(ByVal oButtonNode As ClassiArticolo.clsButtonNode)
    Public Event ArticoloPressed(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal oButton As ClassiArticolo.clsButtonNode)
    Public Event FunzioneTastieraPressed(ByVal oFunzioneTastiera As ClassiArticolo.clsFunzioneTastiera, ByVal oButton As ClassiArticolo.clsButtonNode)
    Public Event CategoriaPressed(ByVal oCategoria As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo)
    Public Event SubMenuPressed(ByVal oButtonNode As clsButtonNode)
    Public Event NodeParentChanged()
    ''' <summary>
    ''' Raised from the Finally block of StartLoadChildTastieraBackGround, so it also fires when
    ''' child loading failed or was stopped.
    ''' </summary>
    Public Event TastieraNodesLoaded()
    ''' <summary>
    ''' Raised when image assignment ends or is skipped for lack of an open connection. It fires
    ''' before LoadMenuProposti runs, so proposals may still be loading at that moment.
    ''' </summary>
    Public Event TastieraNodeImagesLoaded()

#End Region

    ''' <summary>
    ''' The keyboard model; Root is the top of the node tree that all loading, layout and image code
    ''' walks.
    ''' </summary>
    Private WithEvents oTastiera As ClassiArticolo.clsTastiera
    ''' <summary>
    ''' Node whose children fill the button panel. LoadTastieraBox sets it to Tastiera.Root when it
    ''' is Nothing.
    ''' </summary>
    Private oNodeParent As clsNodeTastiera
    Private oSelectedButton As clsButtonNode
    Public oConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Kept equal to NodeParent.IdNodo, and 0 when NodeParent is Nothing.
    ''' </summary>
    Private nIdParentNode As Int64 = 0
    ''' <summary>
    ''' Toggled by clicks on the splitter. CategorieOpen and CategorieClose keep it in step with the
    ''' panel width.
    ''' </summary>
    Private lCategorieOpened As Boolean = True
    ''' <summary>
    ''' Width of pnlCATEGORIE_MAIN saved by CategorieClose and forced back as MinimumSize by
    ''' CategorieOpen.
    ''' </summary>
    Private SizeCategorieOpen As Int32 = 0
    Private lOpeningClosingCategorie As Boolean = False
    ''' <summary>
    ''' True until the first LoadTastieraBox with a keyboard ends. Only that first pass sizes the
    ''' category panel and moves category buttons into pnlCATEGORIE; later passes only update
    ''' LastSelected.
    ''' </summary>
    Private lFirstLoad As Boolean = True
    Private lArrovMove As Boolean = True
    ''' <summary>
    ''' Mirrors TouchScroll on both scroll panels; see the TouchMove property.
    ''' </summary>
    Private lTouchMove As Boolean = False

    ''' <summary>
    ''' Undo stacks of previous offsets of pnlButtonsTastiera, horizontal and vertical. MoveRight
    ''' and MoveBottom push; MoveLeft and MoveTop pop. Entries look like "000000000003_-380": push
    ''' number, then the old offset.
    ''' </summary>
    Private oStackMoveRgh As New Collection
    Private oStackMoveBot As New Collection

    Private lEffettoMovimento As Boolean = True
    ''' <summary>
    ''' Pixels moved per TimerMove tick on each axis while animated scrolling is on.
    ''' </summary>
    Private nSpeedMovimento As Single = 50

    ''' <summary>
    ''' Search text. When it is not blank, LoadTastieraBox lists matching nodes from the whole tree
    ''' instead of the children of NodeParent.
    ''' </summary>
    Private cTextFilter As String = ""

    ''' <summary>
    ''' Applied to every button and to both panels at the end of each LoadTastieraBox, unless it is
    ''' still the default empty SizeF.
    ''' </summary>
    Public ScaleFactor As SizeF
    ''' <summary>
    ''' Set at the end of LoadMenuProposti, even when proposals are off or the query failed.
    ''' LoadingProposizioneMenu reads it.
    ''' </summary>
    Public lLoadedProposizioneMenu As Boolean = False
    Public ModalitaProposizioneMenu As DefModalitaProposizioneMenu = DefModalitaProposizioneMenu.Nessuna

    ''' <summary>
    ''' Setting the filter rebuilds the panel at once, so each keystroke passed in triggers a full
    ''' LoadTastieraBox.
    ''' </summary>
    Public Property TextFilter() As String
        Get
            Return Me.cTextFilter
        End Get
        Set(ByVal value As String)
            Me.cTextFilter = value
            Me.LoadTastieraBox()
        End Set
    End Property

    ''' <summary>
    ''' Applies the same touch-scroll setting to the button panel and the category panel.
    ''' </summary>
    Public Property TouchMove() As Boolean
        Get
            Return Me.lTouchMove
        End Get
        Set(ByVal value As Boolean)
            Me.lTouchMove = value
            Me.pnlButtonsTastiera.TouchScroll = Me.lTouchMove
            Me.pnlCATEGORIE.TouchScroll = Me.lTouchMove
        End Set
    End Property

    Public ReadOnly Property CurrentPanelPage() As clsPanelScroll
        Get
            Return Me.pnlButtonsTastiera
        End Get
    End Property

    ''' <summary>
    ''' Senisbilità Tocco
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TouchTollerance() As Single
        Get
            Return Me.pnlButtonsTastiera.TouchTollerance
        End Get
        Set(ByVal value As Single)
            Me.pnlButtonsTastiera.TouchTollerance = value
            Me.pnlCATEGORIE.TouchTollerance = value
        End Set
    End Property

    ''' <summary>
    ''' Turning arrows off also turns off the movement effect. The category scroll panel then stays
    ''' visible only when a keyboard is set and its ViewFix is on. Turning arrows on shows that
    ''' panel again but leaves EffettoMovimento as it is.
    ''' </summary>
    Public Property ArrowMove() As Boolean
        Get
            Return Me.lArrovMove
        End Get
        Set(ByVal value As Boolean)
            Me.lArrovMove = value
            If Me.lArrovMove = False Then
                Me.EffettoMovimento = False
                Me.pnlScrollCATEGORIE.Visible = Not Me.Tastiera Is Nothing AndAlso Me.Tastiera.ViewFix
            Else
                Me.pnlScrollCATEGORIE.Visible = True
            End If
        End Set
    End Property

    Public Property EffettoMovimento() As Boolean
        Get
            Return Me.lEffettoMovimento
        End Get
        Set(ByVal value As Boolean)
            Me.lEffettoMovimento = value
        End Set
    End Property

    ''' <summary>
    ''' Used as the step size nIncMove in TimerMove_Tick. For example, 50 moves the panel up to 50
    ''' pixels per tick on each axis.
    ''' </summary>
    Public Property VelocitaEffettoMovimento() As Single
        Get
            Return Me.nSpeedMovimento
        End Get
        Set(ByVal value As Single)
            Me.nSpeedMovimento = value
        End Set
    End Property

    ''' <summary>
    ''' Delegate used to marshal SetSelectedButton onto the UI thread when the child loader selects
    ''' a button from a worker thread.
    ''' </summary>
    Public Delegate Sub SelectedButtonDelegate(ByVal value As ClassiArticolo.clsButtonNode)
    ''' <summary>
    ''' Single entry point for selection, used by clicks, by the SelectedButton property and by the
    ''' background child loader. Off the UI thread it re-enters itself through Invoke, which blocks
    ''' the caller until the UI thread has finished. It then stores the button, raises
    ''' SelectedButtonChanged even for Nothing, and dispatches on the node type.
    ''' </summary>
    Public Sub SetSelectedButton(ByVal value As ClassiArticolo.clsButtonNode)

        If Me.InvokeRequired Then
            Dim oD As New SelectedButtonDelegate(AddressOf SetSelectedButton)
            Me.Invoke(oD, New Object() {value})

        Else

            Me.oSelectedButton = value
            RaiseEvent SelectedButtonChanged(value)
            If Not Me.oSelectedButton Is Nothing Then

                Select Case Me.oSelectedButton.Node.TypeOfNode
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
                        RaiseEvent ArticoloPressed(Me.oSelectedButton.Node.Articolo, Me.oSelectedButton)
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Categoria
                        ' Setting NodeParent calls LoadTastieraBox, so the button panel is rebuilt
                        ' with this category's children before the selection is moved.
                        Me.NodeParent = Me.oSelectedButton.Node
                        Try
                            ' After the rebuild, the selection moves to the first control in
                            ' pnlCATEGORIE. If that panel is empty or its first control is not a
                            ' clsButtonNode, the exception is swallowed and the clicked button
                            ' stays selected.
                            Me.oSelectedButton = DirectCast(Me.pnlCATEGORIE.Controls(0), ClassiArticolo.clsButtonNode)
                        Catch ex As Exception
                        End Try
                        ' The category itself is not passed. The host can read NodeParent or
                        ' SelectedButton instead.
                        RaiseEvent CategoriaPressed(Nothing)
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu
                        Me.NodeParent = Me.oSelectedButton.Node
                        Try
                            Me.oSelectedButton = DirectCast(Me.pnlCATEGORIE.Controls(0), ClassiArticolo.clsButtonNode)
                        Catch ex As Exception
                        End Try
                        ' Arrow visibility is refreshed for the new content, and SubMenuPressed
                        ' receives the selection as it stands after the replacement attempt above.
                        Me.AbilitaTastiScrollTastiera()
                        RaiseEvent SubMenuPressed(Me.oSelectedButton)
                    Case clsNodeTastiera.DefTypeOfNodeTastiera.Funzione
                        RaiseEvent FunzioneTastieraPressed(Me.oSelectedButton.Node.FunzioneTastiera, Me.oSelectedButton)
                End Select

            End If

        End If

    End Sub

    Public Property SelectedButton() As ClassiArticolo.clsButtonNode
        Get
            Return Me.oSelectedButton
        End Get
        Set(ByVal value As ClassiArticolo.clsButtonNode)

            ' Every assignment, including one with the current button, goes through
            ' SetSelectedButton and raises its events again.
            Me.SetSelectedButton(value)

        End Set
    End Property

    ''' <summary>
    ''' Replacing the keyboard shows or hides the splitter according to ViewFix and rebuilds the
    ''' panel. With Nothing, the splitter keeps its state and LoadTastieraBox only reaches its
    ''' scaling step.
    ''' </summary>
    Public Property Tastiera() As ClassiArticolo.clsTastiera
        Get
            Return Me.oTastiera
        End Get
        Set(ByVal value As ClassiArticolo.clsTastiera)
            Me.oTastiera = value
            If Not Me.oTastiera Is Nothing Then
                If Me.oTastiera.ViewFix Then
                    Me.SplitterFrameCATEGORIE_ARTICOLI.Visible = True
                Else
                    Me.SplitterFrameCATEGORIE_ARTICOLI.Visible = False
                End If
            End If
            Me.LoadTastieraBox()
        End Set
    End Property

    ''' <summary>
    ''' True only while proposals are enabled and LoadMenuProposti has not yet completed. With
    ''' proposals off it is always False.
    ''' </summary>
    Public ReadOnly Property LoadingProposizioneMenu() As Boolean
        Get
            Dim lRetValue As Boolean
            If Me.FlagProponiMenu Then
                If Me.lLoadedProposizioneMenu Then
                    lRetValue = False
                Else
                    lRetValue = True
                End If
            Else
                lRetValue = False
            End If
            Return lRetValue
        End Get
    End Property

    ''' <summary>
    ''' Full load sequence: read the debug-log flag, read the proposal mode, build the keyboard with
    ''' only its root level, show it, then load deeper levels and images. The two shared
    ''' ClassiArticolo flags are set around the constructor and are reset later in this method and
    ''' in StartLoadChildTastieraBackGround. Errors are logged, not rethrown.
    ''' </summary>
    Public Sub SetIdTastiera(ByVal IdTastiera As Int64, ByVal Connection As Priradex.Data.IConnection, ByVal IdTipoListino As Int64, ByVal IdValuta As String, ByVal oLoader As ClassiArticolo.clsTastieraLoaderTrack)

        Try
            ' Read first so that every later LogLoadingTastiera call in this load can write. Any
            ' query error leaves logging off.
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'FLAG_LOAD_TASTIERA_DEBUG' AND VALORE = 'ABILITATO'")
            lDebugLoadTastiera = Not oRs.EOF
            oRs.Close()
        Catch ex As Exception
        End Try

        LogLoadingTastiera("SetIdTastiera START", Nothing)

        Me.ModalitaProposizioneMenu = Me.GetProprietaProponiMenu(Connection)

        Try
            Me.oConnection = Connection

            ' Shared flags set before the keyboard is built: images off and root level only. The
            ' image flag is set back to True once child loading ends, and the root-only flag just
            ' after the first panel fill.
            ClassiArticolo.clsFlagLoadImageTastiera.LoadImageTastiera = False

            ClassiArticolo.clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = True

            LogLoadingTastiera("SetIdTastiera Me.oTastiera = New clsTastiera(IdTastiera, Connection, IdTipoListino, IdValuta, oLoader)", Nothing)
            ' Polls every 100 ms until clsSingletonLocalita reports that it is no longer loading
            ' from the database, and only then builds the keyboard.
            While ClassiAnagrafica.clsSingletonLocalita.LoadingFromDatabase()
                LogLoadingTastiera("SetIdTastiera ClassiAnagrafica.clsSingletonLocalita.LoadingFromDatabase ... ", Nothing)
                System.Threading.Thread.Sleep(100)
            End While
            Me.oTastiera = New ClassiArticolo.clsTastiera(IdTastiera, Connection, IdTipoListino, IdValuta, oLoader)
            LogLoadingTastiera("SetIdTastiera Me.oTastiera = ... FINE", Nothing)

            If Not Me.oTastiera Is Nothing Then
                If Me.oTastiera.ViewFix Then
                    Me.SplitterFrameCATEGORIE_ARTICOLI.Visible = True
                Else
                    Me.SplitterFrameCATEGORIE_ARTICOLI.Visible = False
                End If
            End If

            ' The panel is filled with the root-level nodes now, so the user sees the keyboard
            ' before the deeper levels arrive.
            Me.LoadTastieraBox()

            ClassiArticolo.clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = False

            ' When CheckLoadBackGround is True, child loading runs on a new thread and this method
            ' returns at once. Otherwise StartLoadChildTastieraBackGround runs here, with a
            ' progress form, and the method returns only after children and images are done.
            If Me.CheckLoadBackGround() Then
                Me.LoadChildTastieraBackGround()
            Else
                Me.StartLoadChildTastieraBackGround()
            End If

        Catch ex As Exception
            LogLoadingTastiera("SetIdTastiera ERROR", ex)
        End Try

        LogLoadingTastiera("SetIdTastiera END", Nothing)

    End Sub

    ''' <summary>
    ''' Maps the PROPONI_MENU value 0, 1 or 2 to the enum. A missing row, a NULL, a non-numeric
    ''' text, any other integer (for example "5") or a query error all give Nessuna; "2" gives
    ''' Attiva.
    ''' </summary>
    Private Function GetProprietaProponiMenu(ByVal Connection As Priradex.Data.IConnection) As DefModalitaProposizioneMenu

        Dim oRetValue As DefModalitaProposizioneMenu = DefModalitaProposizioneMenu.Nessuna

        Try

            Dim cSQL As String = "select * from proprieta_generali where proprieta='PROPONI_MENU'"
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                If Not oRs.Fields("valore").IsNull Then
                    Dim nInt As Int32 = 0
                    If Int32.TryParse(oRs.Fields("valore").Value.ToString, nInt) Then
                        If nInt = 0 Then 'nessuna
                            oRetValue = DefModalitaProposizioneMenu.Nessuna
                        ElseIf 1 = nInt Then
                            oRetValue = DefModalitaProposizioneMenu.Silente
                        ElseIf 2 = nInt Then
                            oRetValue = DefModalitaProposizioneMenu.Attiva
                        End If
                    End If
                End If
                oRs.Close()
            End If

        Catch ex As Exception
            oRetValue = DefModalitaProposizioneMenu.Nessuna
        End Try

        Return oRetValue

    End Function

    ''' <summary>
    ''' Collects every node of the tree, root included, into a SortedList ordered by upper-cased
    ''' trimmed description. The walk uses no recursion: a node with children goes to child 1, a
    ''' leaf goes to its next sibling, and after the last sibling the walk climbs to the parent. One
    ''' ChildPosition is shared by all levels, so after climbing it restarts at 0 and rescans that
    ''' level from the first child, using the oAppNode set of visited ids to skip what is already
    ''' done. The walk ends on reaching a node without a parent.
    ''' </summary>
    Private Function GetAllNodes() As SortedList

        'tutti i nodi dl primo livello.
        'se li carico anche tutti quelli sotto o bene che vada,
        'altrimenti carico solo i nodi dall'idnodo parent al figlio
        Dim oList As New SortedList
        ' Root must be set. LoadTastieraBox calls this only after checking oTastiera.
        Dim oNode As ClassiArticolo.clsNodeTastiera = Me.oTastiera.Root
        Dim oAppNode As New Collection

        Dim lBreakWhile As Boolean = True
        Dim ChildPosition As Int64 = 0
        While lBreakWhile

            ' Visited test by IdNodo string, so a node id met twice is listed once and
            ' SortedList.Add never sees a duplicate key.
            If Not oAppNode.Contains(oNode.IdNodo.ToString) Then

                'non gia aggiunto il nodo, lo aggiungo e controllo se ha figli
                oAppNode.Add(oNode.IdNodo.ToString, oNode.IdNodo.ToString)
                ' Key example: description " Pizza " with id 15 gives "PIZZA 15". The id suffix
                ' keeps equal descriptions distinct.
                oList.Add(oNode.Descr.Trim.ToUpper & " " & oNode.IdNodo.ToString, oNode)

                If oNode.NodeChilds.Count > 0 Then
                    'ha figli processo loro
                    ChildPosition = 1
                    oNode = DirectCast(oNode.NodeChilds.Item(ChildPosition), clsNodeTastiera)
                Else
                    'non ha figli
                    If oNode.NodoPadre Is Nothing Then
                        lBreakWhile = False
                    Else
                        'non nulo, processo il prossimo nodo fratello
                        ChildPosition += 1
                        If ChildPosition > oNode.NodoPadre.NodeChilds.Count Then
                            'non ce ne sono piu, risalgo
                            ChildPosition = 0
                            oNode = oNode.NodoPadre
                        Else
                            oNode = DirectCast(oNode.NodoPadre.NodeChilds.Item(ChildPosition), clsNodeTastiera)
                        End If
                    End If
                End If

            Else

                'gia aggiunto il nodo, vado al nodo successivo senza aggiungerlo 
                If oNode.NodoPadre Is Nothing Then
                    lBreakWhile = False
                Else
                    'processo il prossimo nodo fratello
                    ChildPosition += 1
                    If ChildPosition > oNode.NodoPadre.NodeChilds.Count Then
                        'non ce ne sono piu, risalgo
                        ChildPosition = 0
                        oNode = oNode.NodoPadre
                    Else
                        oNode = DirectCast(oNode.NodoPadre.NodeChilds.Item(ChildPosition), clsNodeTastiera)
                    End If
                End If

            End If

        End While

        Return oList

    End Function

    ''' <summary>
    ''' Size of the visible keyboard area, not of the scrolling button panel inside it.
    ''' </summary>
    Public ReadOnly Property GetSizeArticoli() As Size
        Get
            Return Me.pnlTastiera.Size
        End Get
    End Property

    ''' <summary>
    ''' Imposta il nodo padre, quindi le categorie visibili
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property NodeParent() As ClassiArticolo.clsNodeTastiera
        Get
            Return Me.oNodeParent
        End Get
        Set(ByVal value As ClassiArticolo.clsNodeTastiera)

            ' A non-Nothing parent rebuilds the panel at once. Nothing only clears the id and
            ' leaves the panel as it is; the next LoadTastieraBox falls back to Root.
            ' NodeParentChanged is raised in both cases.
            Me.oNodeParent = value
            If Not value Is Nothing Then
                Me.nIdParentNode = value.IdNodo
                Me.LoadTastieraBox()
            Else
                Me.nIdParentNode = 0
            End If

            RaiseEvent NodeParentChanged()
            ClassiInterfaccia.MemoryManagement.FlushMemory()

        End Set
    End Property

    ''' <summary>
    ''' Child-loading thread state. lContinueLoadChildTastiera is cleared by
    ''' StopLoadChildTastieraBackGround. lThreadLoadingNodesTastiera is True while the loader runs
    ''' and is polled by WaitLoadChildTastieraBackGround. lThreadLoadingNodesTastieraEnded is polled
    ''' by the image loader before it assigns images.
    ''' </summary>
    Private oThreadChildTastiera As Thread = Nothing
    Private lContinueLoadChildTastiera As Boolean = True
    Private lThreadLoadingNodesTastiera As Boolean = False
    Private lThreadLoadingNodesTastieraEnded As Boolean = False

    Private Sub LoadChildTastieraBackGround()

        ' Reset before starting, so a previous stop request held in this field does not end the
        ' new loader at once.
        Me.lContinueLoadChildTastiera = True
        Me.oThreadChildTastiera = New Thread(AddressOf Me.StartLoadChildTastieraBackGround)
        LogLoadingTastiera("Me.oThreadChildTastiera.Start()", Nothing)
        Me.oThreadChildTastiera.Start()

    End Sub

    ''' <summary>
    ''' Loads the full subtree under each root child, in order, and then starts image loading in the
    ''' same mode. It runs on the worker thread or, in slow mode, on the caller's thread. Both stop
    ''' conditions are checked before and after each child, so a stop request takes effect at the
    ''' next child boundary.
    ''' </summary>
    Private Sub StartLoadChildTastieraBackGround()

        LogLoadingTastiera("StartLoadChildTastieraBackGround START", Nothing)

        Me.lThreadLoadingNodesTastiera = True
        Me.lThreadLoadingNodesTastieraEnded = False

        Try

            Dim oProgress As ClassiInterfaccia.frmProgressBar = Nothing
            ' Each CheckLoadBackGround call runs its query again. The progress form is shown only
            ' in slow mode, where this code runs on the UI thread.
            If Not Me.CheckLoadBackGround Then
                oProgress = New ClassiInterfaccia.frmProgressBar
                oProgress.InfoText = "Caricamento nodi..."
                oProgress.ApplyHourglassImage()
                oProgress.Show()
                My.Application.DoEvents()
            End If

            Dim oRootNode As clsNodeTastiera = Me.Tastiera.Root
            If Not oRootNode Is Nothing Then
                For Each oNode As clsNodeTastiera In oRootNode.NodeChilds

                    If ClassiArticolo.clsStopThreadTastiera.StopThreads OrElse Not Me.lContinueLoadChildTastiera Then
                        Exit For
                    End If

                    ' The button is frozen and flagged as loading while its children load, and is
                    ' released afterwards.
                    oNode.Button.Freezed = True
                    oNode.Button.LoadingChild = True
                    oNode.LoadNodiChilds(Nothing)
                    oNode.Button.Freezed = False
                    oNode.Button.LoadingChild = False

                    If ClassiArticolo.clsStopThreadTastiera.StopThreads OrElse Not Me.lContinueLoadChildTastiera Then
                        Exit For
                    End If

                    ' If the user already opened this node before its children were loaded, it is
                    ' selected again. Through SetSelectedButton on the UI thread, the panel is
                    ' rebuilt with the now complete children.
                    If Not Me.NodeParent Is Nothing Then
                        If Me.NodeParent.IdNodo = oNode.IdNodo Then
                            Me.SelectedButton = oNode.Button
                        End If
                    End If

                Next
            End If

            If Not oProgress Is Nothing Then
                oProgress.Close()
                oProgress.Dispose()
                Application.DoEvents()
            End If

            ' Images may be loaded from now on. SetIdTastiera turned this flag off before building
            ' the keyboard.
            ClassiArticolo.clsFlagLoadImageTastiera.LoadImageTastiera = True

            LogLoadingTastiera("StartLoadChildTastieraBackGround Avvia Me.LoadImagesTastieraBackGround()", Nothing)
            'Carica le immaigni
            If Me.CheckLoadBackGround() Then
                Me.LoadImagesTastieraBackGround()
            Else
                Me.lThreadLoadingNodesTastieraEnded = True
                Me.StartLoadImagesTastieraBackGround()
            End If
            ' Started after image loading has been started or, in slow mode, completed. It is
            ' skipped when an exception occurred earlier in the Try.
            clsBufferedThreadLoadVariantiVendita.Start(Me.Tastiera, Me.oConnection, Me)
            'fine carica immagini

        Catch ex As Exception
            ex.ToString()
            LogLoadingTastiera("StartLoadChildTastieraBackGround ERR", ex)
        Finally
            ' Flags and TastieraNodesLoaded are set and raised even after a stop or an error, so
            ' waiting code and the image loader can go on.
            Me.lThreadLoadingNodesTastieraEnded = True
            Me.lThreadLoadingNodesTastiera = False
            RaiseEvent TastieraNodesLoaded()
        End Try

        LogLoadingTastiera("StartLoadChildTastieraBackGround END", Nothing)
        ClassiInterfaccia.MemoryManagement.FlushMemory()

    End Sub

    ''' <summary>
    ''' True (background threads) unless FLAG_LOAD_TASTIERA_SLOW is ABILITATO. A query error,
    ''' including a missing connection, also gives True.
    ''' </summary>
    Public Function CheckLoadBackGround() As Boolean
        Dim oRetValue As Boolean = True
        Try
            Dim nSql As String = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA='FLAG_LOAD_TASTIERA_SLOW' AND VALORE = 'ABILITATO'"
            Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(nSql)
            If Not oRs.EOF Then
                oRetValue = False
            End If
            oRs.Close()

        Catch ex As Exception
        End Try
        Return oRetValue
    End Function


    ''' <summary>
    ''' Asks the child loader to end and waits for its thread. The shared StopThreads flag stays set
    ''' after return, and every loop in this class that checks it exits early.
    ''' </summary>
    Public Sub StopLoadChildTastieraBackGround()

        LogLoadingTastiera("StopLoadChildTastieraBackGround BEG", Nothing)

        Me.lContinueLoadChildTastiera = False
        ClassiArticolo.clsStopThreadTastiera.StopThreads = True

        If Not Me.oThreadChildTastiera Is Nothing Then

            Try
                Me.oThreadChildTastiera.Join()
            Catch ex As Exception
                LogLoadingTastiera("StopLoadChildTastieraBackGround ERR", ex)
            End Try

        End If

        LogLoadingTastiera("StopLoadChildTastieraBackGround END", Nothing)
        ClassiInterfaccia.MemoryManagement.FlushMemory()

    End Sub

    ''' <summary>
    ''' Polls the running flag every 10 ms, then joins the thread if one was created. In slow mode
    ''' there is no thread and only the polling applies.
    ''' </summary>
    Public Sub WaitLoadChildTastieraBackGround()

        LogLoadingTastiera("WaitLoadChildTastieraBackGround BEG", Nothing)

        Try

            While Me.lThreadLoadingNodesTastiera
                System.Threading.Thread.Sleep(10)
            End While

            If Not Me.oThreadChildTastiera Is Nothing Then
                Try
                    Me.oThreadChildTastiera.Join()
                Catch ex As Exception
                    LogLoadingTastiera("WaitLoadChildTastieraBackGround ERR_1", ex)
                End Try

            End If

        Catch ex As Exception
            LogLoadingTastiera("WaitLoadChildTastieraBackGround ERR_2", ex)
        End Try


        LogLoadingTastiera("WaitLoadChildTastieraBackGround END", Nothing)

    End Sub

    Public ReadOnly Property ThreadLoadingNodesTastieraEnded() As Boolean
        Get
            Return Me.lThreadLoadingNodesTastieraEnded
        End Get
    End Property

#Region "Debug Caricamento"

    ''' <summary>
    ''' Lock object so that log lines from the UI thread and the loader threads are not interleaved
    ''' in the file.
    ''' </summary>
    Private oObject As New Object
    Private lDebugLoadTastiera As Boolean = False

    ''' <summary>
    ''' Writes only when FLAG_LOAD_TASTIERA_DEBUG was found enabled by SetIdTastiera. It appends the
    ''' message, plus the full exception text when given, to LogLoadTastiera.log in the application
    ''' directory. I/O errors are ignored.
    ''' </summary>
    Private Sub LogLoadingTastiera(ByVal Message As String, ByVal oError As System.Exception)

        If Me.lDebugLoadTastiera Then

            Try
                Dim Path As String = My.Application.Info.DirectoryPath & "\LogLoadTastiera.log"
                SyncLock Me.oObject
                    File.AppendAllText(Path, Message & vbCrLf)
                    If Not oError Is Nothing Then
                        File.AppendAllText(Path, oError.ToString & vbCrLf)
                    End If
                End SyncLock
            Catch ex As Exception
            End Try

        End If

    End Sub


#End Region

    ''' <summary>
    ''' Image-loading thread state, used the same way as the child-loading fields above.
    ''' </summary>
    Private oThreadImagesTastiera As Threading.Thread = Nothing
    Private lContinueLoadImagesTastiera As Boolean = True
    Private lThreadLoadingImagesTastiera As Boolean = False
    Private lThreadLoadingImagesTastieraEnded As Boolean = False

    ''' <summary>
    ''' Reset before starting, so an earlier stop request held in this field does not end the new
    ''' loader at once.
    ''' </summary>
    Private Sub LoadImagesTastieraBackGround()

        Me.lContinueLoadImagesTastiera = True
        Me.oThreadImagesTastiera = New System.Threading.Thread(AddressOf Me.StartLoadImagesTastieraBackGround)
        LogLoadingTastiera("Me.oThreadImagesTastiera.Start()", Nothing)
        Me.oThreadImagesTastiera.Start()

    End Sub

    ''' <summary>
    ''' No type is declared, so the property returns Object holding the Boolean flag.
    ''' </summary>
    Public ReadOnly Property ContinueLoadImagesTastiera()
        Get
            Return Me.lContinueLoadImagesTastiera
        End Get
    End Property

    ''' <summary>
    ''' Reads all node images in a single query, waits until child nodes are loaded, then hands each
    ''' image to SetImageNodo on the UI thread. Afterwards it builds the proposed menus. Without an
    ''' open connection it only sets the end flags and raises TastieraNodeImagesLoaded, and
    ''' proposals are not built on that path.
    ''' </summary>
    Private Sub StartLoadImagesTastieraBackGround()

        'carica ogni immagine e la setta nel relativo nodo tastiera
        LogLoadingTastiera("StartLoadImagesTastieraBackGround START", Nothing)

        If Not Me.oConnection Is Nothing AndAlso Me.oConnection.State = ConnectionState.Open Then

            Dim oProgress As ClassiInterfaccia.frmProgressBar = Nothing
            If Not Me.CheckLoadBackGround Then
                oProgress = New ClassiInterfaccia.frmProgressBar
                oProgress.InfoText = "Caricamento immagini..."
                oProgress.ApplyHourglassImage()
                oProgress.Show()
                My.Application.DoEvents()
            End If

            LogLoadingTastiera("StartLoadImagesTastieraBackGround Connessione OK", Nothing)

            Me.lThreadLoadingImagesTastiera = True
            Me.lThreadLoadingImagesTastieraEnded = False
            Try
                'ottimizzo esecuzione leggendo prima tutte le immagini e poi settando
                Dim cSQL As String = "select idnodo, nvl(small_image,image) as image from nodi_tastiera where  idtastiera = " & Me.Tastiera.IdTastiera.ToString & " and  nvl(small_image,image) is not null  order by idnodo_padre, idnodo"
                LogLoadingTastiera("StartLoadImagesTastieraBackGround Query Me.oConnection.State " & Me.oConnection.State.ToString, Nothing)
                LogLoadingTastiera("StartLoadImagesTastieraBackGround Query cSQ " & cSQL, Nothing)

                Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(cSQL)
                Dim oImages As New SortedList
                Dim oImg As Image = Nothing
                Dim IdNodo As Int64 = 0
                LogLoadingTastiera("StartLoadImagesTastieraBackGround Fine query", Nothing)
                ' Stop requests are honoured while rows are read. Rows whose field yields no image
                ' are skipped.
                While Not oRs.EOF AndAlso Not ClassiArticolo.clsStopThreadTastiera.StopThreads AndAlso Me.lContinueLoadImagesTastiera
                    IdNodo = CLng(oRs.Fields("idnodo").Value)
                    oImg = clsNodeTastiera.GetImageNodoFromFieldBlockExt(oRs.Fields("image"))
                    If Not oImg Is Nothing Then
                        ' SortedList keyed by node id, so the assignment below goes in ascending
                        ' id order.
                        oImages.Add(IdNodo, oImg)
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
                LogLoadingTastiera("StartLoadImagesTastieraBackGround Fine ciclo", Nothing)

                LogLoadingTastiera("StartLoadImagesTastieraBackGround Me.lThreadLoadingNodesTastieraEnded = " & Me.lThreadLoadingNodesTastieraEnded.ToString, Nothing)
                ' SetImageNodo can only find nodes that are already in the tree, so assignment
                ' waits, polling every 100 ms, until the child loader has ended.
                While Not Me.lThreadLoadingNodesTastieraEnded
                    'exta loop
                    System.Threading.Thread.Sleep(100)
                    LogLoadingTastiera("StartLoadImagesTastieraBackGround Me.lThreadLoadingNodesTastieraEnded = " & Me.lThreadLoadingNodesTastieraEnded.ToString, Nothing)
                End While

                LogLoadingTastiera("StartLoadImagesTastieraBackGround oImages.Count > 0 " & oImages.Count.ToString, Nothing)
                ' Each pass takes the first remaining entry that SetImageNodo places and removes
                ' it. Exit For is required because removing from a SortedList during For Each
                ' would make the enumerator throw.
                While oImages.Count > 0 AndAlso Not ClassiArticolo.clsStopThreadTastiera.StopThreads AndAlso Me.lContinueLoadImagesTastiera
                    LogLoadingTastiera("StartLoadImagesTastieraBackGround oImages.Count > 0 " & oImages.Count.ToString, Nothing)
                    For Each oItem As DictionaryEntry In oImages
                        If Not ClassiArticolo.clsStopThreadTastiera.StopThreads AndAlso Me.lContinueLoadImagesTastiera Then
                            IdNodo = CLng(oItem.Key)
                            oImg = DirectCast(oItem.Value, Image)
                            If Me.SetImageNodo(IdNodo, oImg) Then
                                oImages.Remove(IdNodo)
                                Exit For
                            End If
                        End If
                    Next
                End While

            Catch ex As Exception
                ex.ToString()
                LogLoadingTastiera("StartLoadImagesTastieraBackGround ERR", ex)

            Finally
                LogLoadingTastiera("StartLoadImagesTastieraBackGround FINE", Nothing)
                Me.lThreadLoadingImagesTastieraEnded = True
                Me.lThreadLoadingImagesTastiera = False
                RaiseEvent TastieraNodeImagesLoaded()
            End Try

            If Not oProgress Is Nothing Then
                oProgress.Close()
                oProgress.Dispose()
                Application.DoEvents()
            End If

            LogLoadingTastiera("StartLoadImagesTastieraBackGround MemotyFlush", Nothing)
            ClassiInterfaccia.MemoryManagement.FlushMemory()
            LogLoadingTastiera("StartLoadImagesTastieraBackGround LoadMenuProposti", Nothing)
            ' Proposals are built on the same thread, right after images, so
            ' LoadingProposizioneMenu stays True until this call returns.
            Me.LoadMenuProposti()
            LogLoadingTastiera("StartLoadImagesTastieraBackGround LoadMenuProposti FINE", Nothing)

        Else
            LogLoadingTastiera("StartLoadImagesTastieraBackGround Connessione non ok", Nothing)
            Me.lThreadLoadingImagesTastieraEnded = True
            Me.lThreadLoadingImagesTastiera = False
            RaiseEvent TastieraNodeImagesLoaded()
        End If

        LogLoadingTastiera("StartLoadImagesTastieraBackGround END", Nothing)
        ClassiInterfaccia.MemoryManagement.FlushMemory()

    End Sub

    ''' <summary>
    ''' True for Silente and Attiva, False for Nessuna.
    ''' </summary>
    Public ReadOnly Property FlagProponiMenu() As Boolean
        Get
            Return Me.ModalitaProposizioneMenu <> 0
        End Get
    End Property
    ''' <summary>
    ''' Cached root of the validated proposals. Its Items are product entries whose components all
    ''' passed the checks in LoadMenuProposti. It is replaced on every call.
    ''' </summary>
    Private oListaMenu As clsItemMenuProposto

    ''' <summary>
    ''' Builds the proposal cache in two stages. First, query rows are grouped into one product
    ''' entry per product and combination, each with its component entries. Second, a product is
    ''' kept only if it has components and every component is an active, sellable article with a
    ''' current price list. Errors end the work silently, and the loaded flag is set in every case.
    ''' </summary>
    Private Sub LoadMenuProposti()

        Me.oListaMenu = New clsItemMenuProposto

        If Me.FlagProponiMenu Then
            Try

                '    1133 [Tipo Evento: Modifica,00006,00001]
                'Codice PriraDex: 1133 [Tipo Evento: Creazione,00008,00001]
                '
                'Aggiungi campo PROPONI MENU sulla testata della tastiera.

                Dim builder As New System.Text.StringBuilder
                ' The inner union lists, for each article in ART_PROPONI_MENU with MODO other than
                ' -99, recipe components ('R') from the current bill of materials, with
                ' combination 0 when the product has no variant combination, and variant
                ' components ('V') from COMBINAZIONI_VARIANTI. The outer query keeps rows whose
                ' product and component articles meet the state and sale filters as written and
                ' that have a valid price-list row at SYSDATE. It orders by product and
                ' combination, so the rows of one menu come together.
                builder.Append("SELECT ")
                builder.Append(" COMBINAZIONI_RICETTE.IDPRODOTTO,")
                builder.Append(" PRODOTTI.DESCR AS DESCR_PRODOTTO,")
                builder.Append(" COMBINAZIONI_RICETTE.IDCOMBINAZIONE,")
                builder.Append(" COMBINAZIONI_RICETTE.IDCOMPONENTE,")
                builder.Append(" COMPONENTI.DESCR AS DESCR_COMPONENTE,")
                builder.Append(" COMBINAZIONI_RICETTE.TIPO,")
                builder.Append(" LISTINO.IMPORTO")
                builder.Append(" FROM")
                builder.Append(" LISTINO, LISTINI_ARTICOLI,  ")
                builder.Append(" (")
                builder.Append(" SELECT ")
                builder.Append(" COMBINAZIONI.IDPRODOTTO,")
                builder.Append(" COMBINAZIONI.IDCOMBINAZIONE,")
                builder.Append(" COMBINAZIONI.IDCOMPONENTE,")
                builder.Append(" COMBINAZIONI.TIPO")
                builder.Append(" FROM")
                builder.Append(" (")
                builder.Append(" SELECT")
                builder.Append(" PRODOTTI.IDPRODOTTO,")
                builder.Append(" PRODOTTI.IDCOMBINAZIONE,")
                builder.Append(" DISTINTA_BASE.IDARTICOLO AS IDCOMPONENTE,")
                builder.Append(" 'R' AS TIPO")
                builder.Append(" FROM")
                builder.Append(" (")
                builder.Append(" SELECT")
                builder.Append(" ART_VIEW_DIBA_VEN.IDARTICOLO AS IDPRODOTTO,")
                builder.Append(" NVL(F_IDDISTINTA_ARTICOLO(ART_VIEW_DIBA_VEN.IDARTICOLO, SYSDATE),0) AS IDDISTINTA,")
                builder.Append(" NVL(COMB.IDCOMBINAZIONE, 0) AS IDCOMBINAZIONE")
                builder.Append(" FROM")
                builder.Append(" ART_VIEW_DIBA_VEN, ART_PROPONI_MENU,")
                builder.Append(" (SELECT IDPRODOTTO, IDCOMBINAZIONE FROM V_COMB_VARIANTI GROUP BY IDPRODOTTO, IDCOMBINAZIONE) COMB")
                builder.Append(" WHERE")
                builder.Append(" ART_PROPONI_MENU.MODO <> -99")
                builder.Append(" AND")
                builder.Append(" ART_VIEW_DIBA_VEN.IDARTICOLO = ART_PROPONI_MENU.IDARTICOLO")
                builder.Append(" AND")
                builder.Append(" ART_VIEW_DIBA_VEN.IDARTICOLO = COMB.IDPRODOTTO(+)")
                builder.Append(" AND")
                builder.Append(" NVL(F_IDDISTINTA_ARTICOLO(ART_VIEW_DIBA_VEN.IDARTICOLO, SYSDATE),0) > 0")
                builder.Append(" ) PRODOTTI, DISTINTA_BASE")
                builder.Append(" WHERE")
                builder.Append(" PRODOTTI.IDDISTINTA = DISTINTA_BASE.IDDISTINTA")
                builder.Append(" UNION ALL")
                builder.Append(" SELECT")
                builder.Append(" COMBINAZIONI_VARIANTI.IDARTICOLO AS IDPRODOTTO,")
                builder.Append(" COMBINAZIONI_VARIANTI.IDCOMBINAZIONE,")
                builder.Append(" COMBINAZIONI_VARIANTI.IDVARIANTE AS IDCOMPONENTE,")
                builder.Append(" 'V' AS TIPO")
                builder.Append(" FROM")
                builder.Append(" ART_VIEW_DIBA_VEN, ART_PROPONI_MENU, ")
                builder.Append(" COMBINAZIONI_VARIANTI")
                builder.Append(" WHERE")
                builder.Append(" ART_PROPONI_MENU.MODO <> -99")
                builder.Append(" AND")
                builder.Append(" ART_VIEW_DIBA_VEN.IDARTICOLO = ART_PROPONI_MENU.IDARTICOLO")
                builder.Append(" AND")
                ' Outer join: an article without variants still yields a 'V' row, but its
                ' component id is NULL and it finds no component article below, so it drops out.
                builder.Append(" ART_VIEW_DIBA_VEN.IDARTICOLO = COMBINAZIONI_VARIANTI.IDARTICOLO(+)")
                builder.Append(" ) COMBINAZIONI")
                builder.Append(" ORDER BY")
                builder.Append(" COMBINAZIONI.IDPRODOTTO,")
                builder.Append(" COMBINAZIONI.IDCOMBINAZIONE,")
                builder.Append(" COMBINAZIONI.TIPO,")
                builder.Append(" COMBINAZIONI.IDCOMPONENTE")
                builder.Append(" ) COMBINAZIONI_RICETTE, ARTICOLI PRODOTTI, ARTICOLI COMPONENTI")
                builder.Append(" WHERE")
                builder.Append(" PRODOTTI.IDSTATO = 0")
                builder.Append(" AND")
                builder.Append(" PRODOTTI.VENDIBILE = 0")
                builder.Append(" AND")
                builder.Append(" COMPONENTI.IDSTATO = 0")
                builder.Append(" AND")
                builder.Append(" COMBINAZIONI_RICETTE.IDPRODOTTO = PRODOTTI.IDARTICOLO")
                builder.Append(" AND")
                builder.Append(" COMBINAZIONI_RICETTE.IDCOMPONENTE = COMPONENTI.IDARTICOLO")
                builder.Append(" AND")
                builder.Append(" LISTINI_ARTICOLI.IDANAGRAFICA = 0")
                builder.Append(" AND")
                builder.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 0")
                builder.Append(" AND")
                builder.Append(" LISTINO.IDSTATO = 0")
                builder.Append(" AND")
                builder.Append(" LISTINO.INIZIO_IDPREZZO <= SYSDATE")
                builder.Append(" AND")
                builder.Append(" (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)")
                builder.Append(" AND")
                builder.Append(" LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO")
                builder.Append(" AND")
                builder.Append(" COMBINAZIONI_RICETTE.IDPRODOTTO = LISTINI_ARTICOLI.IDARTICOLO")
                builder.Append(" ORDER BY ")
                builder.Append(" COMBINAZIONI_RICETTE.IDPRODOTTO,")
                builder.Append(" COMBINAZIONI_RICETTE.IDCOMBINAZIONE, ")
                builder.Append(" COMBINAZIONI_RICETTE.IDCOMPONENTE, ")
                builder.Append(" COMBINAZIONI_RICETTE.TIPO")

                Dim oRs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(builder.ToString)
                Dim oItemProdotto As clsItemMenuProposto = Nothing
                Dim oItem As New clsItemMenuProposto
                While Not oRs.EOF

                    ' A candidate entry is built for every row only to compute its key. When that
                    ' key already exists, the existing product entry is used instead and the
                    ' candidate is discarded.
                    oItemProdotto = New clsItemMenuProposto(CLng(oRs.Fields("idprodotto").Value), CLng(oRs.Fields("idcombinazione").Value), oRs.Fields("descr_prodotto").Value.ToString, "")
                    If oItem.Items.Contains(oItemProdotto.Key) Then
                        oItemProdotto = DirectCast(oItem.Items(oItemProdotto.Key), clsItemMenuProposto)
                    Else
                        ' First row for this key: load the article once, then copy its proposal
                        ' mode and its current gross price (price list 0, default currency).
                        oItemProdotto.Prodotto = New ClassiArticolo.ClassiArticoli.clsArticolo(oItemProdotto.IdProdotto, Me.oConnection)
                        oItemProdotto.Modo = oItemProdotto.Prodotto.ModProponiMenu
                        oItemProdotto.Prezzo = oItemProdotto.Prodotto.GetCurrentListino(0, ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(oConnection).IdValuta).Lordo
                        oItem.Items.Add(oItemProdotto, oItemProdotto.Key)
                    End If

                    ' Component entry with Tipo 'R' or 'V'. Its IdProdotto is the component
                    ' article that GetMenuProprosti matches against document rows.
                    Dim oItemComponente As New clsItemMenuProposto(CLng(oRs.Fields("idcomponente").Value), oRs.Fields("descr_componente").Value.ToString, oRs.Fields("tipo").Value.ToString)
                    oItemProdotto.Items.Add(oItemComponente)

                    oRs.MoveNext()

                End While
                oRs.Close()

                ' Component ids that failed validation, cached so other menus sharing them are
                ' rejected without loading the article again.
                Dim oListNone As New SortedList
                For Each oItemProdotto In oItem.Items

                    Dim lOK As Boolean = True

                    If Not oItemProdotto.Items Is Nothing AndAlso oItemProdotto.Items.Count > 0 Then

                        For Each oItemComp As clsItemMenuProposto In oItemProdotto.Items
                            If oListNone.ContainsKey(oItemComp.IdProdotto) Then
                                lOK = False
                            Else
                                Dim oPrd As New ClassiArticolo.ClassiArticoli.clsArticolo(oItemComp.IdProdotto, Me.oConnection)
                                ' A component is valid when the article loads with a positive id,
                                ' is sellable and has a current price list for list 0 and the
                                ' default currency.
                                lOK = Not oPrd Is Nothing AndAlso oPrd.IdArticolo > 0 AndAlso oPrd.Vendibile AndAlso Not oPrd.GetCurrentListino(0, ClassiArticolo.ClassiArticoli.clsValuta.GetValutaDefault(oConnection).IdValuta) Is Nothing
                                If Not lOK AndAlso Not oListNone.ContainsKey(oItemComp.IdProdotto) Then
                                    oListNone.Add(oItemComp.IdProdotto, oItemComp.IdProdotto)
                                End If
                            End If
                            ' The first invalid component rejects the whole product.
                            If Not lOK Then Exit For
                        Next

                    Else
                        lOK = False
                    End If

                    If lOK Then
                        ' A deep copy is stored, so the cached tree is separate from the working
                        ' entries built above.
                        Me.oListaMenu.Items.Add(New clsItemMenuProposto(oItemProdotto))
                    End If

                Next

            Catch ex As Exception

            End Try
        End If

        ' Set even when proposals are off or an error occurred, so LoadingProposizioneMenu stops
        ' reporting loading.
        Me.lLoadedProposizioneMenu = True

    End Sub

    ''' <summary>
    ''' Returns the menus whose components appear among the document rows, each with Count and
    ''' Differenza set. Every call works on a fresh deep copy of oListaMenu, so flags from a
    ''' previous call never carry over. An empty collection is returned when proposals are off,
    ''' nothing is cached, or nothing matches.
    ''' </summary>
    Public Function GetMenuProprosti(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento) As Collection
        Dim oRetValue As New Collection

        If Me.FlagProponiMenu Then

            Try

                If Not Me.oListaMenu Is Nothing AndAlso Me.oListaMenu.Items.Count > 0 Then

                    Dim oList As New clsItemMenuProposto(Me.oListaMenu)
                    For Each oItemProdotto As clsItemMenuProposto In oList.Items

                        oItemProdotto.Count = 0

                        Dim TotComponenti As Decimal = Decimal.Zero

                        For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocumento.Righe
                            ' Only main rows (SubRiga 0) of articles measured in "NR" count,
                            ' excluding articles with ProtezioneLogin or ViewDibaInVendita.
                            If Not oRiga.Articolo Is Nothing AndAlso _
                                Not oRiga.Articolo.ScalaUdm Is Nothing AndAlso _
                                oRiga.Articolo.ScalaUdm.Sigla = "NR" AndAlso _
                                Not oRiga.Articolo.ProtezioneLogin AndAlso _
                                Not oRiga.Articolo.ViewDibaInVendita AndAlso _
                                oRiga.SubRiga = 0 Then

                                ' Only the sign of Qta matters here: a row with quantity 0.5 still
                                ' matches one component, and a row with quantity 0 matches none.
                                Dim Qta As Decimal = oRiga.Qta
                                For Each oItemComp As clsItemMenuProposto In oItemProdotto.Items
                                    ' Each row contributes to at most one component, the first
                                    ' still unmatched one with the same article id, and only while
                                    ' its quantity is positive.
                                    If Qta > Decimal.Zero AndAlso Not oItemComp.Flag AndAlso oItemComp.IdProdotto = oRiga.Articolo.IdArticolo Then
                                        Qta = Qta - Decimal.One
                                        oItemComp.Flag = True
                                        oItemComp.RigaDocumento = oRiga
                                        oItemProdotto.Count += 1
                                        ' The row's Listino.Lordo is added once per matched
                                        ' component, whatever the row quantity.
                                        TotComponenti = TotComponenti + oRiga.Listino.Lordo
                                        Exit For
                                    End If
                                Next

                            End If
                        Next

                        ' Rules by Modo. 0 needs every component matched. 1 needs just one match.
                        ' A negative value allows that many to be missing: with 4 components and
                        ' Modo -1, Count must reach 3. Other positive values propose nothing.
                        ' Differenza example: menu price 10, matched rows 4 + 3 + 5 = 12,
                        ' Differenza -2.
                        If oItemProdotto.Count > 0 Then

                            If oItemProdotto.Modo = 0 Then
                                If oItemProdotto.Count >= oItemProdotto.Items.Count Then
                                    oItemProdotto.Differenza = oItemProdotto.Prezzo - TotComponenti
                                    oRetValue.Add(oItemProdotto)
                                End If
                            ElseIf oItemProdotto.Modo = 1 Then
                                oItemProdotto.Differenza = oItemProdotto.Prezzo - TotComponenti
                                oRetValue.Add(oItemProdotto)
                            ElseIf oItemProdotto.Modo < 0 Then
                                If oItemProdotto.Count >= oItemProdotto.Items.Count + oItemProdotto.Modo Then
                                    oItemProdotto.Differenza = oItemProdotto.Prezzo - TotComponenti
                                    oRetValue.Add(oItemProdotto)
                                End If
                            End If

                        End If

                    Next

                End If

            Catch ex As Exception
            End Try

        End If

        Return oRetValue
    End Function

    Public ReadOnly Property ThreadLoadingImagesTastieraEnded() As Boolean
        Get
            Return Me.lThreadLoadingImagesTastieraEnded
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as StopLoadChildTastieraBackGround: clears the local flag, sets the shared stop
    ''' flag, then joins the image thread if there is one.
    ''' </summary>
    Public Sub StopLoadImagesTastieraBackGround()

        Me.lContinueLoadImagesTastiera = False
        ClassiArticolo.clsStopThreadTastiera.StopThreads = True

        If Not Me.oThreadImagesTastiera Is Nothing Then
            Try
                Me.oThreadImagesTastiera.Join()
            Catch ex As Exception
            End Try
        End If
        ClassiInterfaccia.MemoryManagement.FlushMemory()

    End Sub

    ''' <summary>
    ''' Waits while the image loader reports that it is running, then joins its thread. In slow mode
    ''' no thread exists and the loop only waits for the flag.
    ''' </summary>
    Public Sub WaitLoadImagesTastieraBackGround()

        While Me.lThreadLoadingImagesTastiera
            'attende
        End While

        If Not Me.oThreadImagesTastiera Is Nothing Then
            Try
                Me.oThreadImagesTastiera.Join()
            Catch ex As Exception
                LogLoadingTastiera("WaitLoadImagesTastieraBackGround ERR", ex)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Delegate used to marshal SetImageNodo onto the UI thread, because it touches buttons and
    ''' panels.
    ''' </summary>
    Public Delegate Function SetImageNodoDelegate(ByVal IdNodo As Int64, ByVal Image As Drawing.Image) As Boolean
    ''' <summary>
    ''' Finds the node with the given id by the same walk as GetAllNodes and sets its button image.
    ''' It returns True as soon as the id is found, even when the node has no button, and False when
    ''' the id is absent or a stop flag ends the walk. A function node that has its own image keeps
    ''' that image whenever a loaded image is also present.
    ''' </summary>
    Public Function SetImageNodo(ByVal IdNodo As Int64, ByVal Image As Drawing.Image) As Boolean
        Dim lFound As Boolean = False
        If Me.InvokeRequired Then
            Dim o As New SetImageNodoDelegate(AddressOf SetImageNodo)
            lFound = CBool(Me.Invoke(o, New Object() {IdNodo, Image}))
        Else

            Dim oNode As ClassiArticolo.clsNodeTastiera = Me.Tastiera.Root
            Dim oAppScan As New Collection
            Dim Cont As Boolean = True
            Dim ChildPosition As Int64 = 0

            ' Both stop flags are checked on every step, so a stop request ends the walk early
            ' with lFound still False.
            While Cont And lContinueLoadImagesTastiera And Not ClassiArticolo.clsStopThreadTastiera.StopThreads

                If Not oAppScan.Contains(oNode.IdNodo.ToString) Then

                    If oNode.IdNodo = IdNodo Then

                        lFound = True
                        If Not oNode.Button Is Nothing Then
                            If Not oNode.FunzioneTastiera Is Nothing Then
                                If Not oNode.FunzioneTastiera.Image Is Nothing AndAlso Not Image Is Nothing Then
                                    oNode.Button.SetImageButton(oNode.FunzioneTastiera.Image)
                                Else
                                    oNode.Button.SetImageButton(Image)
                                End If
                            Else
                                oNode.Button.SetImageButton(Image)
                            End If
                            ' The root node also applies the keyboard background image to
                            ' pnlTastiera, unscaled, or clears it when the keyboard has none.
                            If Me.Tastiera.Root.IdNodo = oNode.IdNodo Then
                                If Not Me.Tastiera.BackGroundImage Is Nothing Then
                                    Me.pnlTastiera.BackgroundImage = Me.Tastiera.BackGroundImage
                                    Me.pnlTastiera.BackgroundImageLayout = ImageLayout.None
                                Else
                                    Me.pnlTastiera.BackgroundImage = Nothing
                                End If
                            End If
                            ' Forces the button to repaint with its new image.
                            oNode.Button.Invalidate()
                        End If

                        Cont = False
                    End If

                    If Cont Then
                        oAppScan.Add(oNode.IdNodo.ToString, oNode.IdNodo.ToString)
                        If oNode.NodeChilds.Count > 0 Then
                            'ha figli processo loro
                            ChildPosition = 1
                            oNode = DirectCast(oNode.NodeChilds.Item(ChildPosition), clsNodeTastiera)
                        Else
                            'non ha figli
                            If oNode.NodoPadre Is Nothing Then
                                Cont = False
                            Else
                                'non nulo, processo il prossimo nodo fratello
                                ChildPosition += 1
                                If ChildPosition > oNode.NodoPadre.NodeChilds.Count Then
                                    'non ce ne sono piu, risalgo
                                    ChildPosition = 0
                                    oNode = oNode.NodoPadre
                                Else
                                    oNode = DirectCast(oNode.NodoPadre.NodeChilds.Item(ChildPosition), clsNodeTastiera)
                                End If
                            End If
                        End If
                    End If

                Else

                    If oNode.NodoPadre Is Nothing Then
                        Cont = False
                    Else
                        'processo il prossimo nodo fratello
                        ChildPosition += 1
                        If ChildPosition > oNode.NodoPadre.NodeChilds.Count Then
                            'non ce ne sono piu, risalgo
                            ChildPosition = 0
                            oNode = oNode.NodoPadre
                        Else
                            oNode = DirectCast(oNode.NodoPadre.NodeChilds.Item(ChildPosition), clsNodeTastiera)
                        End If
                    End If

                End If

            End While


        End If
        Return lFound
    End Function

    ''' <summary>
    ''' Empties the button panel before a rebuild. Handlers are detached first, because the same
    ''' node buttons are added again later and would otherwise receive each mouse event several
    ''' times.
    ''' </summary>
    Private Sub ResetTastieraInside()

        'Deseleziono dagli eventi
        For Each oButton As ClassiArticolo.clsButtonNode In Me.pnlButtonsTastiera.Controls
            Me.RemoveHandlerEventToNodeButton(oButton)
        Next

        'S.O.
        Me.pnlButtonsTastiera.Controls.Clear()

        'C.O.
        Me.pnlButtonsTastiera.Size = New Size(0, 0)
        ' Size 0 and origin 0 reset scrolling. The undo stacks are cleared because their old
        ' offsets no longer match the new content.
        Me.pnlButtonsTastiera.Location = New Point(0, 0)

        Me.AbilitaTastiScrollTastiera()
        'svuoto le coordinate per il faker
        Me.oStackMoveRgh.Clear()
        Me.oStackMoveBot.Clear()

    End Sub

    ''' <summary>
    ''' Carica in pannello con i nodi tastiera
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadTastieraBox()

        ' Rebuilds the visible keyboard for the current NodeParent or filter. It places category
        ' buttons on the first pass, lays out the button panel, chooses the scroll type of each
        ' panel, and applies ScaleFactor. Errors are logged and the progress form is closed.
        Dim oProgress As ClassiInterfaccia.frmProgressBar = Nothing
        Try

            If Not Me.oTastiera Is Nothing Then

                oProgress = New ClassiInterfaccia.frmProgressBar
                oProgress.InfoText = "Caricamento..."
                oProgress.ApplyHourglassImage()
                oProgress.Show()
                My.Application.DoEvents()

                Me.ResetTastieraInside()

                ' The field is set directly, not through NodeParent, because that setter calls
                ' this method again.
                If Me.NodeParent Is Nothing Then
                    Me.oNodeParent = Me.Tastiera.Root
                End If

                Dim oNodeParent As clsNodeTastiera = Me.NodeParent

                If Not oNodeParent Is Nothing Then

                    oProgress.InfoText = "Caricamento " & Me.NodeParent.Descr
                    oProgress.Value = 0
                    oProgress.MaxValue = oNodeParent.NodeChilds.Count

                    ' Splitter caption: the parent's description for a category, a submenu or any
                    ' non-root node, and the keyboard's description at the root. Both branches of
                    ' ViewFix apply the same rule.
                    If Me.Tastiera.ViewFix Then
                        If Not Me.pnlCATEGORIE_MAIN.Visible Then
                            Me.pnlCATEGORIE_MAIN.Visible = True
                        End If
                        If Not Me.pnlCATEGORIE.Visible Then
                            Me.pnlCATEGORIE.Visible = True
                            Me.pnlCATEGORIE.BringToFront()
                        End If
                        If Me.NodeParent.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Categoria Or Me.NodeParent.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu Then
                            Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = Me.NodeParent.Descr
                        Else
                            If Me.NodeParent.IdNodo <> Me.Tastiera.Root.IdNodo Then
                                Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = Me.NodeParent.Descr
                            Else
                                Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = Me.Tastiera.Descr
                            End If
                        End If
                    Else
                        If Me.NodeParent.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Categoria Or Me.NodeParent.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu Then
                            Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = Me.NodeParent.Descr
                        Else
                            If Me.NodeParent.IdNodo <> Me.Tastiera.Root.IdNodo Then
                                Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = Me.NodeParent.Descr
                            Else
                                Me.SplitterFrameCATEGORIE_ARTICOLI.TextSplitter = Me.Tastiera.Descr
                            End If
                        End If
                    End If


                    'Nel caso di visualizzazione view_categoriemenu il pannello dello splitter non deve essere visibile
                    If Me.lFirstLoad Then
                        ' On the first pass the category panel starts at width 0 and grows below
                        ' to the right edge of the widest category button.
                        Me.pnlCATEGORIE_MAIN.Width = 0
                    End If
                    ' Always scans the root's children, because categories and submenus are
                    ' top-level. Positions and sizes are restored first, since filter layouts move
                    ' the same buttons.
                    For Each oNode As clsNodeTastiera In Me.Tastiera.Root.NodeChilds

                        'resetto le coordinate di posizionamento iniziale degli oggetti
                        ' su pulsanti piazzati nella tastiera
                        If Not oNode.Button Is Nothing AndAlso _
                        (oNode.Button.Location.X <> oNode.OriginalLocation.X OrElse _
                        oNode.Button.Location.Y <> oNode.OriginalLocation.Y) Then
                            oNode.Button.Location = oNode.OriginalLocation
                        End If
                        'resetto le dimensioni iniziali
                        If Not oNode.Button Is Nothing AndAlso _
                        (oNode.Button.Size.Width <> oNode.OriginalSize.Width OrElse _
                        oNode.Button.Size.Height <> oNode.OriginalSize.Height) Then
                            oNode.Button.Size = oNode.OriginalSize
                        End If

                        If oNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Categoria Or oNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.SubMenu Then
                            'Categoria e SubMenu

                            If Me.lFirstLoad Then
                                'Solo al primo Load
                                If Me.Tastiera.ViewFix Then
                                    ' First pass with ViewFix: category and submenu buttons move
                                    ' into pnlCATEGORIE and keep their original positions. Without
                                    ' ViewFix they are not placed here.
                                    If Me.pnlCATEGORIE_MAIN.Width < oNode.Button.Right Then
                                        Me.pnlCATEGORIE_MAIN.Width = oNode.Button.Right
                                        Me.pnlCATEGORIE.Width = Me.pnlScrollCATEGORIE.Width
                                        Me.pnlCATEGORIE.Left = 0
                                        Me.pnlCATEGORIE.Top = 0
                                    End If
                                    Me.pnlCATEGORIE.Controls.Add(oNode.Button)
                                    oNode.Button.Visible = True
                                    oNode.Button.BringToFront()
                                    oNode.Button.Enabled = True
                                    'Associo gli eventi dei pulsanti alla tastiera nel caso in cui ci fosse la deselezione
                                    Me.AddHandlerEventToNodeButton(oNode.Button)
                                End If
                            Else
                                ' Later passes only mark the button of the current parent as last
                                ' selected.
                                If oNode.IdNodo = Me.NodeParent.IdNodo Then
                                    'carico solo quello padre
                                    oNode.Button.LastSelected = True
                                Else
                                    oNode.Button.LastSelected = False
                                End If
                            End If

                        End If

                    Next

                    ' Filter mode searches the whole tree rather than the current parent,
                    ' case-insensitively on description, in GetAllNodes order. Matches are laid
                    ' out in a flow that the layout code below computes.
                    If Me.cTextFilter.Trim <> "" Then
                        'filtro del testo inserito
                        Dim oList As SortedList = Me.GetAllNodes

                        ' lDeltaLft is the next x, lDeltaOldTop the top of the current row,
                        ' lDeltaTop the lowest bottom so far, and lDeltaElementViewHeigth the left
                        ' edge of the current page. Example with a 300-wide, 120-high parent and
                        ' 100x50 buttons: three buttons fill row 0 at x 0, 100 and 200; the fourth
                        ' wraps to (0, 50).
                        Dim lDeltaLft As Single = 0
                        Dim lDeltaTop As Single = 0
                        Dim lDeltaOldTop As Single = 0
                        Dim lDeltaElementViewHeigth As Single = 0

                        Dim oAppScan As New Collection
                        oProgress.MaxValue = oList.Count

                        For Each oItem As DictionaryEntry In oList
                            oProgress.Value += 1
                            Dim oChildNode As clsNodeTastiera = DirectCast(oItem.Value, clsNodeTastiera)
                            If Not oAppScan.Contains(oChildNode.IdNodo.ToString) Then
                                If oChildNode.Descr.ToUpper.StartsWith(Me.cTextFilter.Trim.ToUpper) OrElse _
                                    oChildNode.Descr.ToUpper.Contains(Me.cTextFilter.Trim.ToUpper) Then
                                    ' With ViewFix only articles and functions go into the button
                                    ' panel, because categories live in pnlCATEGORIE.
                                    If Not Me.Tastiera.ViewFix Or (oChildNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo Or oChildNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione) Then
                                        oAppScan.Add(oChildNode.IdNodo.ToString, oChildNode.IdNodo)

                                        If lDeltaLft + oChildNode.Button.Width - lDeltaElementViewHeigth <= Me.pnlButtonsTastiera.Parent.Width Then
                                            oChildNode.Button.Left = lDeltaLft
                                            oChildNode.Button.Top = lDeltaOldTop
                                            lDeltaLft = oChildNode.Button.Right
                                            lDeltaTop = Math.Max(lDeltaTop, oChildNode.Button.Bottom)
                                        Else
                                            If lDeltaTop + oChildNode.Button.Height <= Me.pnlButtonsTastiera.Parent.Height Then
                                                lDeltaOldTop = lDeltaTop
                                                lDeltaLft = lDeltaElementViewHeigth
                                                oChildNode.Button.Left = lDeltaLft
                                                oChildNode.Button.Top = lDeltaOldTop
                                                lDeltaLft = oChildNode.Button.Right
                                                lDeltaTop = Math.Max(lDeltaTop, oChildNode.Button.Bottom)
                                            Else
                                                ' No vertical room is left: a new page starts at top
                                                ' 0, and the page edge moves right by the width of
                                                ' the button panel.
                                                lDeltaTop = 0
                                                lDeltaOldTop = lDeltaTop
                                                lDeltaElementViewHeigth += Me.pnlButtonsTastiera.Width
                                                oChildNode.Button.Left = lDeltaLft
                                                oChildNode.Button.Top = lDeltaOldTop
                                                lDeltaLft = oChildNode.Button.Right
                                                lDeltaTop = Math.Max(lDeltaTop, oChildNode.Button.Bottom)
                                            End If
                                        End If

                                        Me.pnlButtonsTastiera.Controls.Add(oChildNode.Button)
                                        oChildNode.Button.Visible = True
                                        oChildNode.Button.Enabled = True
                                        oChildNode.Button.BringToFront()

                                        ' In filter mode a node without an article is enabled only
                                        ' when it is a function. Article buttons follow
                                        ' ReadyToSale.
                                        If oChildNode.Articolo Is Nothing Then
                                            oChildNode.Button.Enabled = oChildNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione
                                        Else
                                            oChildNode.Button.Enabled = oChildNode.Articolo.ReadyToSale
                                        End If

                                        'Associo gli eventi dei pulsanti alla tastiera nel caso in cui ci fosse la deselezione
                                        Me.AddHandlerEventToNodeButton(oChildNode.Button)

                                    End If
                                End If
                            End If
                        Next

                    Else
                        'visualizza tutti i nodi figli

                        'Carica i nodi tastiera
                        'sospendo refresh e coordinate di posizionamento a 0,0
                        Me.pnlButtonsTastiera.SuspendLayout()

                        ' Normal mode shows the parent's children at their stored original
                        ' positions, with layout suspended while they are added.
                        For Each oNode As clsNodeTastiera In oNodeParent.NodeChilds
                            oProgress.Value += 1
                            'resetto le coordinate di posizionamento iniziale degli oggetti
                            ' su pulsanti piazzati nella tastiera
                            If Not oNode.Button Is Nothing AndAlso _
                            (oNode.Button.Location.X <> oNode.OriginalLocation.X OrElse _
                            oNode.Button.Location.Y <> oNode.OriginalLocation.Y) Then
                                oNode.Button.Location = oNode.OriginalLocation
                            End If
                            'resetto le dimensioni iniziali
                            If Not oNode.Button Is Nothing AndAlso _
                            (oNode.Button.Size.Width <> oNode.OriginalSize.Width OrElse _
                            oNode.Button.Size.Height <> oNode.OriginalSize.Height) Then
                                oNode.Button.Size = oNode.OriginalSize
                            End If

                            If Not Me.Tastiera.ViewFix Or (oNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo Or oNode.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione) Then


                                Me.pnlButtonsTastiera.Controls.Add(oNode.Button)
                                oNode.Button.Visible = True
                                oNode.Button.Enabled = True
                                oNode.Button.BringToFront()

                                ' Unlike filter mode, a node without an article is always enabled
                                ' here.
                                If oNode.Articolo Is Nothing Then
                                    oNode.Button.Enabled = True
                                Else
                                    oNode.Button.Enabled = oNode.Articolo.ReadyToSale
                                End If

                                'Associo gli eventi dei pulsanti alla tastiera nel caso in cui ci fosse la deselezione
                                Me.AddHandlerEventToNodeButton(oNode.Button)

                            End If

                        Next

                        'riabilito il refresh e le coordinate
                        Me.pnlButtonsTastiera.ResumeLayout()

                    End If


                End If

                ' The scroll type follows which axes of the button panel exceed its container. For
                ' example, a panel 900 wide and 200 high in a 400 by 300 area scrolls horizontally
                ' only.
                If Me.pnlButtonsTastiera.Width > Me.pnlButtonsTastiera.Parent.Width And Me.pnlButtonsTastiera.Height > Me.pnlButtonsTastiera.Parent.Height Then
                    'sia orizzontale che verticale
                    Me.pnlButtonsTastiera.ScrollType = clsScroller.ScrollTypeDef.Both
                ElseIf Me.pnlButtonsTastiera.Width <= Me.pnlButtonsTastiera.Parent.Width And Me.pnlButtonsTastiera.Height > Me.pnlButtonsTastiera.Parent.Height Then
                    'solo verticale
                    Me.pnlButtonsTastiera.ScrollType = clsScroller.ScrollTypeDef.Vertical
                ElseIf Me.pnlButtonsTastiera.Width > Me.pnlButtonsTastiera.Parent.Width And Me.pnlButtonsTastiera.Height <= Me.pnlButtonsTastiera.Parent.Height Then
                    'solo orizzontale
                    Me.pnlButtonsTastiera.ScrollType = clsScroller.ScrollTypeDef.Horizontal
                ElseIf Me.pnlButtonsTastiera.Width <= Me.pnlButtonsTastiera.Parent.Width And Me.pnlButtonsTastiera.Height <= Me.pnlButtonsTastiera.Parent.Height Then
                    'Nessuno scroll
                    Me.pnlButtonsTastiera.ScrollType = clsScroller.ScrollTypeDef.None
                End If


                If Me.Tastiera.ViewFix Then
                    If Me.pnlCATEGORIE.Width > Me.pnlCATEGORIE.Parent.Width And Me.pnlCATEGORIE.Height > Me.pnlCATEGORIE.Parent.Height Then
                        'sia orizzontale che verticale
                        Me.pnlCATEGORIE.ScrollType = clsScroller.ScrollTypeDef.Both
                    ElseIf Me.pnlCATEGORIE.Width <= Me.pnlCATEGORIE.Parent.Width And Me.pnlCATEGORIE.Height > Me.pnlCATEGORIE.Parent.Height Then
                        'solo verticale
                        Me.pnlCATEGORIE.ScrollType = clsScroller.ScrollTypeDef.Vertical
                    ElseIf Me.pnlCATEGORIE.Width > Me.pnlCATEGORIE.Parent.Width And Me.pnlCATEGORIE.Height <= Me.pnlCATEGORIE.Parent.Height Then
                        'solo orizzontale
                        Me.pnlCATEGORIE.ScrollType = clsScroller.ScrollTypeDef.Horizontal
                    ElseIf Me.pnlCATEGORIE.Width <= Me.pnlCATEGORIE.Parent.Width And Me.pnlCATEGORIE.Height <= Me.pnlCATEGORIE.Parent.Height Then
                        'Nessuno scroll
                        Me.pnlCATEGORIE.ScrollType = clsScroller.ScrollTypeDef.None
                    End If
                End If

                ' The background is only set here, never cleared; SetImageNodo clears it for the
                ' root when none exists.
                If Not Me.oTastiera.BackGroundImage Is Nothing Then
                    Me.pnlTastiera.BackgroundImage = Me.Tastiera.BackGroundImage
                    Me.pnlTastiera.BackgroundImageLayout = ImageLayout.None
                End If

                Me.lFirstLoad = False

                oProgress.Close()
                oProgress.Dispose()

                Application.DoEvents()

            End If

            ' A SizeF left at its default equals Nothing, so scaling runs only after a factor has
            ' been assigned. It also runs when no keyboard is set.
            If Not Me.ScaleFactor = Nothing Then

                'Riscalo le dimensioni dei controlli
                Try
                    For Each oCtrl As Control In Me.pnlButtonsTastiera.Controls
                        Try
                            ' Controls that are not clsButtonNode fail the cast, and the error is
                            ' ignored.
                            DirectCast(oCtrl, ClassiArticolo.clsButtonNode).ScaleFactor = Me.ScaleFactor
                        Catch ex As Exception
                        End Try
                    Next

                Catch ex As Exception
                End Try

                Try
                    For Each oCtrl As Control In Me.pnlCATEGORIE.Controls
                        Try
                            DirectCast(oCtrl, ClassiArticolo.clsButtonNode).ScaleFactor = Me.ScaleFactor
                        Catch ex As Exception
                        End Try
                    Next

                Catch ex As Exception
                End Try

                Me.pnlCATEGORIE.Scale(Me.ScaleFactor)
                Me.pnlTastiera.Scale(Me.ScaleFactor)

            End If

        Catch ex As Exception
            ' After an error the progress form is closed only if it still exists. The rest of the
            ' layout stays as far as it got.
            LogLoadingTastiera("LoadTastieraBox ERR", ex)
            If Not oProgress Is Nothing AndAlso Not oProgress.IsDisposed Then
                oProgress.Close()
                oProgress.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Associa gli eventi dei pulsanti
    ''' alla tastiera nel caso in cui ci fosse la deselezione
    ''' </summary>
    ''' <param name="oButton"></param>
    ''' <remarks></remarks>
    Private Sub AddHandlerEventToNodeButton(ByVal oButton As clsButtonNode)
        AddHandler oButton.MouseDown, AddressOf clsButtonMouseDown
        AddHandler oButton.MouseMove, AddressOf clsButtonMouseMove
        AddHandler oButton.MouseUp, AddressOf clsButtonMouseUp
        AddHandler oButton.MouseClick, AddressOf clsButtonMouseClick
        AddHandler oButton.MouseLeave, AddressOf clsButtonMouseLeave
    End Sub

    ''' <summary>
    ''' Rimuove gli eventi per evitare dupliche richiamo
    ''' alla tastiera nel caso in cui ci fosse la deselezione
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveHandlerEventToNodeButton(ByVal oButton As clsButtonNode)
        RemoveHandler oButton.MouseDown, AddressOf clsButtonMouseDown
        RemoveHandler oButton.MouseMove, AddressOf clsButtonMouseMove
        RemoveHandler oButton.MouseUp, AddressOf clsButtonMouseUp
        RemoveHandler oButton.MouseClick, AddressOf clsButtonMouseClick
        RemoveHandler oButton.MouseLeave, AddressOf clsButtonMouseLeave
    End Sub

#Region "Gestione click su buttone bottomleft tastiera"

    Private Sub clsButtonMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub clsButtonMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub clsButtonMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub clsButtonMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    ''' <summary>
    ''' Only a left click selects, and only when the parent scroll panel is not in the middle of a
    ''' drag, so that releasing a touch scroll over a button does not select it. When the parent is
    ''' not a clsPanelScroll, the click is treated as a normal press.
    ''' </summary>
    Private Sub clsButtonMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            If e.Button = MouseButtons.Left Then
                Dim MoveActived As Boolean = False
                Try
                    MoveActived = DirectCast(DirectCast(sender, ClassiArticolo.clsButtonNode).Parent, clsPanelScroll).MoveActive

                Catch ex As Exception
                End Try

                If Not MoveActived Then
                    ' ButtonPressed is raised before the selection, so the host sees it ahead of
                    ' the selection and type-specific events.
                    RaiseEvent ButtonPressed()
                    Me.SelectedButton = DirectCast(sender, ClassiArticolo.clsButtonNode)
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Gestione Scroller Categorie txt"

    Private Sub ResizePanelCategorieMain(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCATEGORIE_MAIN.Resize

        ' The up and down buttons share the inner width of the category column equally.
        Me.btnUP.Width = CInt((Me.pnlCATEGORIE_MAIN.Width - Me.pnlCATEGORIE_MAIN.Padding.Horizontal) / 2)
        Me.btnDown.Width = Me.btnUP.Width

    End Sub

    ''' <summary>
    ''' Collects the category buttons fully visible in the viewport, whose offset is the absolute
    ''' value of pnlCATEGORIE.Top. Every branch ends with Top 0: for Top of 1 or more, 0 - (Top - 1)
    ''' is at most 0, so Math.Max returns 0. A click therefore returns the list to its start.
    ''' </summary>
    Private Sub btnUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUP.Click

        Dim nMaxDeep As Int32 = 0

        Dim oNodeVisibleTopTotLeft As clsButtonNode = Nothing
        Dim oNodeVisibleBottomTotRight As clsButtonNode = Nothing

        For Each oBut As clsButtonNode In Me.pnlCATEGORIE.Controls

            nMaxDeep = Math.Max(nMaxDeep, oBut.Bottom)

            If oBut.Top >= Math.Abs(Me.pnlCATEGORIE.Top) And oBut.Bottom - Math.Abs(Me.pnlCATEGORIE.Top) < Me.pnlScrollCATEGORIE.Height Then

                If oNodeVisibleTopTotLeft Is Nothing Then
                    oNodeVisibleTopTotLeft = oBut
                ElseIf oBut.Top < oNodeVisibleTopTotLeft.Top Then
                    oNodeVisibleTopTotLeft = oBut
                End If

                If oNodeVisibleBottomTotRight Is Nothing Then
                    oNodeVisibleBottomTotRight = oBut
                ElseIf oBut.Bottom > oNodeVisibleBottomTotRight.Bottom Then
                    oNodeVisibleBottomTotRight = oBut
                End If

            End If

        Next

        If Not oNodeVisibleTopTotLeft Is Nothing Then
            If oNodeVisibleTopTotLeft.Top > 0 Then
                Me.pnlCATEGORIE.Top = Math.Max(0 - (oNodeVisibleTopTotLeft.Top - 1), 0)
            Else
                Me.pnlCATEGORIE.Top = 0
            End If
        Else
            Me.pnlCATEGORIE.Top = 0
        End If

    End Sub

    ''' <summary>
    ''' Scrolls so that the button after the last fully visible one comes to the top, but never past
    ''' the end. Example: viewport 200, buttons 60 high down to 360, Top 0. The last visible bottom
    ''' is 180, so Top = -Min(181, 160) = -160. With nothing visible, it jumps straight to the end.
    ''' </summary>
    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click

        Dim nMaxDeep As Int32 = 0

        Dim oNodeVisibleTopTotLeft As clsButtonNode = Nothing
        Dim oNodeVisibleBottomTotRight As clsButtonNode = Nothing

        For Each oBut As clsButtonNode In Me.pnlCATEGORIE.Controls

            nMaxDeep = Math.Max(nMaxDeep, oBut.Bottom)

            If oBut.Top >= Math.Abs(Me.pnlCATEGORIE.Top) And oBut.Bottom - Math.Abs(Me.pnlCATEGORIE.Top) < Me.pnlScrollCATEGORIE.Height Then

                If oNodeVisibleTopTotLeft Is Nothing Then
                    oNodeVisibleTopTotLeft = oBut
                ElseIf oBut.Top < oNodeVisibleTopTotLeft.Top Then
                    oNodeVisibleTopTotLeft = oBut
                End If

                If oNodeVisibleBottomTotRight Is Nothing Then
                    oNodeVisibleBottomTotRight = oBut
                ElseIf oBut.Bottom > oNodeVisibleBottomTotRight.Bottom Then
                    oNodeVisibleBottomTotRight = oBut
                End If

            End If

        Next

        If Not oNodeVisibleBottomTotRight Is Nothing Then
            If nMaxDeep > oNodeVisibleBottomTotRight.Bottom Then
                Me.pnlCATEGORIE.Top = 0 - Math.Min(oNodeVisibleBottomTotRight.Bottom + 1, nMaxDeep - Me.pnlScrollCATEGORIE.Height)
            Else
                Me.pnlCATEGORIE.Top = 0 - (nMaxDeep - Me.pnlScrollCATEGORIE.Height)
            End If
        Else
            If nMaxDeep > 0 Then
                Me.pnlCATEGORIE.Top = 0 - (nMaxDeep - Me.pnlScrollCATEGORIE.Height)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Indica se il sottopannelli delle categorie
    ''' è aperto o cluso
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Private Property CategorieOpened() As Boolean
        Get
            Return Me.lCategorieOpened
        End Get
        Set(ByVal value As Boolean)
            Me.lCategorieOpened = value
        End Set
    End Property

    Private Sub SplitterFrameCATEGORIE_ARTICOLI_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterFrameCATEGORIE_ARTICOLI.SplitterMoved

    End Sub

    ''' <summary>
    ''' Each click on the splitter toggles the category column between collapsed and its saved
    ''' width.
    ''' </summary>
    Private Sub SplitterFrameCATEGORIE_ARTICOLI_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitterFrameCATEGORIE_ARTICOLI.MouseClick

        If Me.CategorieOpened Then
            Me.CategorieClose()
        Else
            Me.CategorieOpen()
        End If

    End Sub

    ''' <summary>
    ''' Chiude il pannello delle categorie
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CategorieClose()

        Me.SuspendLayout()
        Me.lOpeningClosingCategorie = True
        Me.CategorieOpened = False
        Me.SplitterFrameCATEGORIE_ARTICOLI.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.DrawGrip
        Me.SizeCategorieOpen = Me.pnlCATEGORIE_MAIN.Width
        Me.pnlCATEGORIE_MAIN.MaximumSize = New Size(1, 0)
        Me.pnlTastiera.Invalidate()
        Me.pnlButtonsTastiera.Invalidate()
        For Each oCtrl As Control In Me.pnlButtonsTastiera.Controls
            oCtrl.Invalidate()
        Next
        Me.Invalidate()
        Me.lOpeningClosingCategorie = False
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Apre il pannello delle categorie
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CategorieOpen()

        Me.SuspendLayout()

        Me.lOpeningClosingCategorie = True
        Me.CategorieOpened = True

        Me.SplitterFrameCATEGORIE_ARTICOLI.DrawType = ClassiInterfaccia.SplitterFrame.TypeDrawSplitterDef.DrawGripAndLine
        Me.pnlCATEGORIE_MAIN.MaximumSize = New Size(0, 0)
        Me.pnlCATEGORIE_MAIN.MinimumSize = New Size(Me.SizeCategorieOpen, 0)
        Me.Refresh()
        Me.lOpeningClosingCategorie = False
        Me.pnlCATEGORIE.Invalidate()
        For Each oCtrl As Control In Me.pnlCATEGORIE.Controls
            oCtrl.Invalidate()
        Next
        Me.Invalidate()

        Me.TimerResizeCategorie.Start()

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' One-shot: stops itself, then releases the minimum width set by CategorieOpen.
    ''' </summary>
    Private Sub TimerResizeCategorie_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerResizeCategorie.Tick
        Me.TimerResizeCategorie.Stop()
        Me.pnlCATEGORIE_MAIN.MinimumSize = New Size(0, 0)

        Me.pnlCATEGORIE.Invalidate()
        Me.Invalidate()

    End Sub

#End Region

#Region "Gestione Scroller TasLFTiera"

    ''' <summary>
    ''' Raised by the button panel when a drag ends. The arrows are refreshed because the drag may
    ''' have changed the offset.
    ''' </summary>
    Private Sub CapturePnlButtonsTastieraMouseUp(ByVal oPanel As clsPanelScroll)
        Me.AbilitaTastiScrollTastiera()
    End Sub

    ''' <summary>
    ''' Among the buttons fully visible in the viewport, picks one for each corner. A candidate
    ''' replaces the current pick only when it is at least as far toward that corner on both axes,
    ''' so the choice can depend on the order of the controls. Nothing visible gives an empty
    ''' collection.
    ''' </summary>
    Private Function GetCornerVisibleButtons() As Collection

        Dim PriorityToRet_TOPLFT As clsButtonNode = Nothing
        Dim PriorityToRet_TOPRGH As clsButtonNode = Nothing
        Dim PriorityToRet_BOTLFT As clsButtonNode = Nothing
        Dim PriorityToRet_BOTRGH As clsButtonNode = Nothing

        Dim oAppRet As New Collection

        For Each oBut As clsButtonNode In Me.pnlButtonsTastiera.Controls

            'Calcolo la differenza di scroll
            'rettanglo superiore-sinistro
            If oBut.Top >= Math.Abs(oBut.Parent.Top) And oBut.Bottom - Math.Abs(oBut.Parent.Top) < oBut.Parent.Parent.Height And _
                oBut.Left >= Math.Abs(oBut.Parent.Left) And oBut.Right - Math.Abs(oBut.Parent.Left) < oBut.Parent.Parent.Width Then

                'rettangolo superiore-sinistro
                If PriorityToRet_TOPLFT Is Nothing Then
                    PriorityToRet_TOPLFT = oBut
                ElseIf oBut.Top <= PriorityToRet_TOPLFT.Top And oBut.Left <= PriorityToRet_TOPLFT.Left Then
                    PriorityToRet_TOPLFT = oBut
                End If

                'rettangolo superiore-destro
                If PriorityToRet_TOPRGH Is Nothing Then
                    PriorityToRet_TOPRGH = oBut
                ElseIf oBut.Top <= PriorityToRet_TOPRGH.Top And oBut.Left >= PriorityToRet_TOPRGH.Left Then
                    PriorityToRet_TOPRGH = oBut
                End If

                'rettangolo inferiore-sinistro
                If PriorityToRet_BOTLFT Is Nothing Then
                    PriorityToRet_BOTLFT = oBut
                ElseIf oBut.Top >= PriorityToRet_BOTLFT.Top And oBut.Left <= PriorityToRet_BOTLFT.Left Then
                    PriorityToRet_BOTLFT = oBut
                End If

                'rettangolo inferiore-destro
                If PriorityToRet_BOTRGH Is Nothing Then
                    PriorityToRet_BOTRGH = oBut
                ElseIf oBut.Top >= PriorityToRet_BOTRGH.Top And oBut.Left >= PriorityToRet_BOTRGH.Left Then
                    PriorityToRet_BOTRGH = oBut
                End If

            End If

        Next

        ' A key is added only for a corner where a visible button was found.
        If Not PriorityToRet_TOPLFT Is Nothing Then oAppRet.Add(PriorityToRet_TOPLFT, "TOPLFT")
        If Not PriorityToRet_TOPRGH Is Nothing Then oAppRet.Add(PriorityToRet_TOPRGH, "TOPRGH")
        If Not PriorityToRet_BOTLFT Is Nothing Then oAppRet.Add(PriorityToRet_BOTLFT, "BOTLFT")
        If Not PriorityToRet_BOTRGH Is Nothing Then oAppRet.Add(PriorityToRet_BOTRGH, "BOTRGH")

        Return oAppRet

    End Function

    'Disabilito i pulsanti freccia della tastiera.
    Private Sub AbilitaTastiScrollTastiera()
        ' Each arrow shows only when content extends beyond that side. Example: content 500 wide
        ' in a 300 area at Left -120: the left arrow shows, and since 500 - 120 = 380 > 300 the
        ' right arrow too; at Left -200 the right arrow hides. When the content fits, all four
        ' stay hidden.
        If Me.ArrowMove Then
            Dim lEnableLeft As Boolean = False
            Dim lEnableRight As Boolean = False
            Dim lEnableUp As Boolean = False
            Dim lEnableButtom As Boolean = False

            If Me.pnlButtonsTastiera.Width > Me.pnlTastiera.Width Or Me.pnlButtonsTastiera.Height > Me.pnlTastiera.Height Then
                lEnableLeft = (Me.pnlButtonsTastiera.Left < 0)
                lEnableRight = (Me.pnlButtonsTastiera.Width - Math.Abs(Me.pnlButtonsTastiera.Left) > Me.pnlTastiera.Width)
                lEnableUp = (Me.pnlButtonsTastiera.Top < 0)
                lEnableButtom = (Me.pnlButtonsTastiera.Height - Math.Abs(Me.pnlButtonsTastiera.Top) > Me.pnlTastiera.Height)

                'Verifica quale visualizzare quando entrambi sono abilitati
                If lEnableButtom Then
                    ' The right and bottom arrows both sit near the bottom-right corner. When both
                    ' show, the right arrow rises by the bottom arrow's height and the bottom
                    ' arrow moves left by the right arrow's width; all coordinates are clamped at
                    ' 0.
                    Me.btnScrTasRGH.Location = New Point(Math.Max(0, Me.pnlTastiera.Width - Me.btnScrTasRGH.Width), Math.Max(0, Me.pnlTastiera.Height - Me.btnScrTasBOT.Height - Me.btnScrTasRGH.Height))
                Else
                    Me.btnScrTasRGH.Location = New Point(Math.Max(0, Me.pnlTastiera.Width - Me.btnScrTasRGH.Width), Math.Max(0, Me.pnlTastiera.Height - Me.btnScrTasRGH.Height))
                End If
                If lEnableRight Then
                    Me.btnScrTasBOT.Location = New Point(Math.Max(0, Me.pnlTastiera.Width - Me.btnScrTasRGH.Width - Me.btnScrTasBOT.Width), Math.Max(0, Me.pnlTastiera.Height - Me.btnScrTasBOT.Height))
                Else
                    Me.btnScrTasBOT.Location = New Point(Math.Max(0, Me.pnlTastiera.Width - Me.btnScrTasBOT.Width), Math.Max(0, Me.pnlTastiera.Height - Me.btnScrTasBOT.Height))
                End If
                Me.btnScrTasTOP.Location = New Point(Math.Max(0, Me.pnlTastiera.Width - Me.btnScrTasTOP.Width), 0)
                Me.btnScrTasLFT.Location = New Point(0, Math.Max(0, Me.pnlTastiera.Height - Me.btnScrTasLFT.Height))
            End If

            Me.btnScrTasTOP.Visible = lEnableUp
            Me.btnScrTasBOT.Visible = lEnableButtom
            Me.btnScrTasLFT.Visible = lEnableLeft
            Me.btnScrTasRGH.Visible = lEnableRight

            If Me.btnScrTasTOP.Visible Then Me.btnScrTasTOP.BringToFront()
            If Me.btnScrTasBOT.Visible Then Me.btnScrTasBOT.BringToFront()
            If Me.btnScrTasLFT.Visible Then Me.btnScrTasLFT.BringToFront()
            If Me.btnScrTasRGH.Visible Then Me.btnScrTasRGH.BringToFront()
        End If

    End Sub

    'Ridimensiona le coordinate di posizione dei pulsanti di comando
    'del PnlTastiera e abilita le frecce
    Private Sub OnResizeTastiera(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTastiera.SizeChanged
        Me.AbilitaTastiScrollTastiera()
    End Sub

    'Ridimensiona le coordinate di posizione dei pulsanti di comando
    'del PnlTastiera e abilita le frecce
    Private Sub OnResizeInsideTastiera(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlButtonsTastiera.SizeChanged
        Me.AbilitaTastiScrollTastiera()
    End Sub

    ''' <summary>
    ''' Sposta a destra / sx
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveRight()

        ' Scrolls so that the column after the right-hand visible buttons becomes the first. Tra
        ' is their greatest Right, capped at the overflow width. Example: content 900 in a 400
        ' area, right edge 380 gives Left -380; next time, edge 760 is capped to 500. The old
        ' offset is pushed first, so MoveLeft can return to it.
        If Me.pnlButtonsTastiera.Width > Me.pnlTastiera.Width Then

            Dim oBtns As Collection = Me.GetCornerVisibleButtons


            Dim Tra As Int32 = 0
            Try

                If oBtns.Contains("TOPRGH") Then

                    If oBtns.Contains("BOTRGH") Then
                        Tra = Math.Max(DirectCast(oBtns.Item("TOPRGH"), clsButtonNode).Right, DirectCast(oBtns.Item("BOTRGH"), clsButtonNode).Right)
                        Tra = Math.Min(Tra, Me.pnlButtonsTastiera.Width - Me.pnlTastiera.Width)

                        If Not Me.EffettoMovimento Then
                            If Me.pnlButtonsTastiera.Left <> 0 - Tra Then
                                Me.AddToMoveStackHorizontal()
                                Me.pnlButtonsTastiera.Left = 0 - Tra
                            End If
                            Me.AbilitaTastiScrollTastiera()
                        Else
                            'effetto movimento
                            If Me.pnlButtonsTastiera.Left <> 0 - Tra Then
                                Me.AddToMoveStackHorizontal()
                                ' With animation only the target is set; TimerMove_Tick moves the
                                ' panel toward it step by step.
                                Me.nLftDestination = 0 - Tra
                                Me.TimerMove.Start()
                            End If
                        End If

                    Else
                        Tra = DirectCast(oBtns.Item("TOPRGH"), clsButtonNode).Right
                        Tra = Math.Min(Tra, Me.pnlButtonsTastiera.Width - Me.pnlTastiera.Width)

                        If Not Me.EffettoMovimento Then
                            If Me.pnlButtonsTastiera.Left <> 0 - Tra Then
                                Me.AddToMoveStackHorizontal()
                                Me.pnlButtonsTastiera.Left = 0 - Tra
                                Me.AbilitaTastiScrollTastiera()
                            End If
                        Else
                            'effetto movimento
                            If Me.pnlButtonsTastiera.Left <> 0 - Tra Then
                                Me.AddToMoveStackHorizontal()
                                Me.nLftDestination = 0 - Tra
                                Me.TimerMove.Start()
                            End If

                        End If

                    End If

                ElseIf oBtns.Contains("BOTRGH") Then
                    Tra = DirectCast(oBtns.Item("BOTRGH"), clsButtonNode).Right
                    Tra = Math.Min(Tra, Me.pnlButtonsTastiera.Width - Me.pnlTastiera.Width)

                    If Not Me.EffettoMovimento Then
                        If Me.pnlButtonsTastiera.Left <> 0 - Tra Then
                            Me.AddToMoveStackHorizontal()
                            Me.pnlButtonsTastiera.Left = 0 - Tra
                            Me.AbilitaTastiScrollTastiera()
                        End If
                    Else
                        'effetto movimento
                        If Me.pnlButtonsTastiera.Left <> 0 - Tra Then
                            Me.AddToMoveStackHorizontal()
                            Me.nLftDestination = 0 - Tra
                            Me.TimerMove.Start()
                        End If
                    End If

                End If


            Catch ex As Exception
                'errori vari di riferimento oggetti
                Me.pnlButtonsTastiera.Left = 0
                Me.TimerMove.Stop()
                Me.AbilitaTastiScrollTastiera()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Torna indietro con il movimento
    ''' a destra
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveLeft()
        'Torna indietro con gli scroll
        If Me.pnlButtonsTastiera.Width > Me.pnlTastiera.Width Then
            If Not Me.EffettoMovimento Then
                Me.pnlButtonsTastiera.Left = CInt(Me.RemoveToMoveStachHorizontal())
                Me.AbilitaTastiScrollTastiera()
            Else
                'effetto movimento
                Me.nLftDestination = Me.RemoveToMoveStachHorizontal()
                Me.TimerMove.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sposta a sopra - sotto
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveBottom()

        If Me.pnlButtonsTastiera.Height > Me.pnlTastiera.Height Then

            Dim oBtns As Collection = Me.GetCornerVisibleButtons
            Dim Trb As Int32 = 0
            Try
                If oBtns.Contains("BOTLFT") Then

                    If oBtns.Contains("BOTRGH") Then
                        Trb = Math.Max(DirectCast(oBtns.Item("BOTLFT"), clsButtonNode).Bottom, DirectCast(oBtns.Item("BOTRGH"), clsButtonNode).Bottom)
                        Trb = Math.Min(Trb, Me.pnlButtonsTastiera.Height - Me.pnlTastiera.Height)

                        If Not Me.EffettoMovimento Then
                            If Me.pnlButtonsTastiera.Top <> 0 - Trb Then
                                Me.AddToMoveStackVertical()
                                Me.pnlButtonsTastiera.Top = 0 - Trb
                                Me.AbilitaTastiScrollTastiera()
                            End If
                        Else
                            'effetto movimento
                            If Me.pnlButtonsTastiera.Top <> 0 - Trb Then
                                Me.AddToMoveStackVertical()
                                Me.nTopDestination = 0 - Trb
                                Me.TimerMove.Start()
                            End If
                        End If

                    Else
                        Trb = DirectCast(oBtns.Item("BOTLFT"), clsButtonNode).Bottom
                        Trb = Math.Min(Trb, Me.pnlButtonsTastiera.Height - Me.pnlTastiera.Height)
                        If Not Me.EffettoMovimento Then
                            If Me.pnlButtonsTastiera.Top <> 0 - Trb Then
                                Me.AddToMoveStackVertical()
                                Me.pnlButtonsTastiera.Top = 0 - Trb
                                Me.AbilitaTastiScrollTastiera()
                            End If
                        Else
                            'effetto movimento
                            If Me.pnlButtonsTastiera.Top <> 0 - Trb Then
                                Me.AddToMoveStackVertical()
                                Me.nTopDestination = 0 - Trb
                                Me.TimerMove.Start()
                            End If
                        End If

                    End If

                ElseIf oBtns.Contains("BOTRGH") Then
                    Trb = DirectCast(oBtns.Item("BOTRGH"), clsButtonNode).Bottom
                    Trb = Math.Min(Trb, Me.pnlButtonsTastiera.Height - Me.pnlTastiera.Height)
                    If Not Me.EffettoMovimento Then
                        If Me.pnlButtonsTastiera.Top <> 0 - Trb Then
                            Me.AddToMoveStackVertical()
                            Me.pnlButtonsTastiera.Top = 0 - Trb
                            Me.AbilitaTastiScrollTastiera()
                        End If
                    Else
                        'effetto movimento
                        If Me.pnlButtonsTastiera.Top <> 0 - Trb Then
                            Me.AddToMoveStackVertical()
                            Me.nTopDestination = 0 - Trb
                            Me.TimerMove.Start()
                        End If
                    End If

                End If

            Catch ex As Exception
                Me.pnlButtonsTastiera.Top = 0
                Me.TimerMove.Stop()
                Me.AbilitaTastiScrollTastiera()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Torna indietro con il movimento
    ''' dal basso
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MoveTop()
        'Torna indietro con gli scroll
        If Me.pnlButtonsTastiera.Height > Me.pnlTastiera.Height Then
            If Not Me.EffettoMovimento Then
                Me.pnlButtonsTastiera.Top = CInt(Me.RemoveToMoveStachVertical())
                Me.AbilitaTastiScrollTastiera()
            Else
                'effetto movimento
                Me.nTopDestination = Me.RemoveToMoveStachVertical()
                Me.TimerMove.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pushes the current Left under a key that holds the push number padded to 12 digits. For
    ''' example, the third push at Left -380 gives "000000000003_-380"; the padding makes string
    ''' order follow push order.
    ''' </summary>
    Private Sub AddToMoveStackHorizontal()
        Try
            Dim ss As String = Format(Me.oStackMoveRgh.Count + 1, "000000000000") & "_" & Me.pnlButtonsTastiera.Left
            Me.oStackMoveRgh.Add(ss, ss)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Pops the entry with the greatest push number and returns its stored offset. When the stack
    ''' is empty, the Remove of an empty key throws, the error is ignored, and 0 is returned.
    ''' </summary>
    Private Function RemoveToMoveStachHorizontal() As Single
        Dim Rit As Single = 0
        Try
            Dim cK As String = ""
            Dim ckf As String = ""

            For Each cItem As String In Me.oStackMoveRgh
                If cItem.Contains("_") Then
                    If cK.Trim = "" Then
                        ckf = cItem
                        cK = Split(cItem, "_", , CompareMethod.Binary)(0)
                        Rit = CSng(Split(cItem, "_", , CompareMethod.Binary)(1))
                    ElseIf cK < Split(cItem, "_", , CompareMethod.Binary)(0) Then
                        ckf = cItem
                        cK = Split(cItem, "_", , CompareMethod.Binary)(0)
                        Rit = CSng(Split(cItem, "_", , CompareMethod.Binary)(1))
                    End If
                End If

            Next
            Me.oStackMoveRgh.Remove(ckf)
        Catch ex As Exception
        End Try
        Return Rit
    End Function

    ''' <summary>
    ''' Vertical counterpart of AddToMoveStackHorizontal, storing the current Top.
    ''' </summary>
    Private Sub AddToMoveStackVertical()
        Try
            Dim ss As String = Format(Me.oStackMoveBot.Count + 1, "000000000000") & "_" & Me.pnlButtonsTastiera.Top
            Me.oStackMoveBot.Add(ss, ss)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Vertical counterpart of RemoveToMoveStachHorizontal; an empty stack returns 0.
    ''' </summary>
    Private Function RemoveToMoveStachVertical() As Single
        Dim Rit As Single = 0
        Try
            Dim cK As String = ""
            Dim ckf As String = ""

            For Each cItem As String In Me.oStackMoveBot
                If cItem.Contains("_") Then
                    If cK.Trim = "" Then
                        ckf = cItem
                        cK = Split(cItem, "_", , CompareMethod.Binary)(0)
                        Rit = CSng(Split(cItem, "_", , CompareMethod.Binary)(1))
                    ElseIf cK < Split(cItem, "_", , CompareMethod.Binary)(0) Then
                        ckf = cItem
                        cK = Split(cItem, "_", , CompareMethod.Binary)(0)
                        Rit = CSng(Split(cItem, "_", , CompareMethod.Binary)(1))
                    End If

                End If
            Next
            Me.oStackMoveBot.Remove(ckf)
        Catch ex As Exception
        End Try
        Return Rit
    End Function


    ''' <summary>
    ''' Arrow clicks: right and bottom advance and push an undo entry, left and top pop one.
    ''' </summary>
    Private Sub btnScrTasRGH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScrTasRGH.Click
        Me.MoveRight()
    End Sub

    Private Sub btnScrTasTOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScrTasTOP.Click
        Me.MoveTop()
    End Sub

    Private Sub btnScrTasLFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScrTasLFT.Click
        Me.MoveLeft()
    End Sub

    Private Sub btnScrTasBOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScrTasBOT.Click
        Me.MoveBottom()
    End Sub

    ''' <summary>
    ''' Targets for the animated scroll, read on every TimerMove tick.
    ''' </summary>
    Private nTopDestination As Single = 0
    Private nLftDestination As Single = 0

#Region "Gestione Timer movimento"

    ''' <summary>
    ''' Moves each axis toward its target by at most VelocitaEffettoMovimento per tick, snapping to
    ''' the target when the next step would pass it. Example: Left 0, target -130, step 50 gives
    ''' -50, -100, -130. The timer stops and the arrows refresh once both axes arrive.
    ''' </summary>
    Private Sub TimerMove_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerMove.Tick

        Dim nIncMove As Single = Me.VelocitaEffettoMovimento

        'Gestione movimento verticale
        If Me.pnlButtonsTastiera.Top <> Me.nTopDestination Then
            If Me.pnlButtonsTastiera.Top > Me.nTopDestination Then
                If Me.pnlButtonsTastiera.Top - nIncMove < Me.nTopDestination Then
                    Me.pnlButtonsTastiera.Top = CInt(Me.nTopDestination)
                Else
                    Me.pnlButtonsTastiera.Top = CInt(Me.pnlButtonsTastiera.Top - nIncMove)
                End If
            ElseIf Me.pnlButtonsTastiera.Top < Me.nTopDestination Then
                If Me.pnlButtonsTastiera.Top + nIncMove > Me.nTopDestination Then
                    Me.pnlButtonsTastiera.Top = CInt(Me.nTopDestination)
                Else
                    Me.pnlButtonsTastiera.Top = CInt(Me.pnlButtonsTastiera.Top + nIncMove)
                End If
            End If

        End If

        'Gestione movimento orizzontale
        If Me.pnlButtonsTastiera.Left <> Me.nLftDestination Then
            If Me.pnlButtonsTastiera.Left > Me.nLftDestination Then
                If Me.pnlButtonsTastiera.Left - nIncMove < Me.nLftDestination Then
                    Me.pnlButtonsTastiera.Left = CInt(Me.nLftDestination)
                Else
                    Me.pnlButtonsTastiera.Left = CInt(Me.pnlButtonsTastiera.Left - nIncMove)
                End If

            ElseIf Me.pnlButtonsTastiera.Left < Me.nLftDestination Then
                If Me.pnlButtonsTastiera.Left + nIncMove > Me.nLftDestination Then
                    Me.pnlButtonsTastiera.Left = CInt(Me.nLftDestination)
                Else
                    Me.pnlButtonsTastiera.Left = CInt(Me.pnlButtonsTastiera.Left + nIncMove)
                End If
            End If
        End If

        If Me.pnlButtonsTastiera.Top = Me.nTopDestination And Me.pnlButtonsTastiera.Left = Me.nLftDestination Then
            Me.TimerMove.Stop()
            Me.AbilitaTastiScrollTastiera()
        End If

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Detaches and removes the buttons, then disposes the keyboard model. Each step ignores its
    ''' own errors.
    ''' </summary>
    Public Sub ReleaseTastiera()

        Try
            Me.ResetTastieraInside()
        Catch ex As Exception
        End Try

        Try
            If Not Me.oTastiera Is Nothing Then
                Me.oTastiera.Dispose()
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
End Namespace
