' A user control for entering an order on a touch keypad, with a receipt view, a variants panel, a
' barcode popup and a favourites dialog. Article presses from the keypad, the barcode popup or
' favourites all pass through CaptureArticoloPressed, which creates the local receipt document on
' first use and raises ArticoloPressed to the host. Row changes on the order document set in
' DocumentoOrdine are mirrored into that receipt, and selecting a receipt row drives the variants
' panel, whose clicks edit variant rows on the order. SetIdTastiera loads the keypad root in the
' caller's thread and then starts worker threads for child nodes, node images and favourites,
' which stop through a shared flag and per-instance flags. Handlers are attached by
' RefreshControls and detached by the OK button, so DocumentoOrdine must be set before
' RefreshControls for its row events to be mirrored.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports System.Threading
Imports EvBox.mdlBoxSound
Imports Priradex.Data
Imports Priradex.Data.sqlClient

Namespace EvBox
Public Class usrTastieraORDINE
    Private lFirstLoad As Boolean = True
    Private oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' The order document is supplied by the host; the receipt document is built lazily on the
    ''' first article press and cleared again by the OK button.
    ''' </summary>
    Private oDocumentoOrdine As clsDocumentoOrdine = Nothing, oDocumentoScontrino As clsDocumento = Nothing
    Private nIdGruppo As Long = 0      
    ''' <summary>
    ''' Cache of articles found by barcode, keyed by IdArticolo as a string, so scanning the same
    ''' code again reuses the same clsArticolo instead of reloading it; nothing in this control ever
    ''' empties it.
    ''' </summary>
    Private oBarCodeScanned As New Collection

    

    Public Event ArticoloPressed(ByVal Articolo As clsArticolo)
    Public Event VariantePressed(ByVal ArticoloVariante As clsArticolo, ByVal TipoVariante As clsVarianteArticolo.DefTipoVariante)
    ''' <summary>
    ''' Raised once per selected receipt row that has an article when the delete button is pressed;
    ''' nothing is removed by this control itself.
    ''' </summary>
    Public Event ArticoloDeleted(ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal IdStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal Articolo As clsArticolo)
    ''' <summary>
    ''' Raised by the OK button after all handlers are detached and the receipt is cleared.
    ''' </summary>
    Public Event Close()

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        usrTxtSearch.KeyboardEnabeld = True
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Sizes the controls and attaches every handler; pair each call with the OK button's
    ''' RemoveHandlers, since a second call without it would attach the same handlers again.
    ''' Example: a scroll panel 400 wide with 10 pixels of padding on each side gives the left
    ''' button (400 - 20) / 2 = 190.
    ''' </summary>
    Public Sub RefreshControls()
        Me.btnLeft.Width = (Me.pnlScrollTastiera.Width - Me.pnlScrollTastiera.Padding.Horizontal) / 2
        AddHandlers()

        ' The expanded height leaves room for the OK panel plus a 100 pixel margin: a right panel
        ' 700 high with an 80 high OK panel gives 700 - 80 - 100 = 520. The panel then starts
        ' collapsed.
        Me.usrVarianti.SetSizeExpanded(Me.pnlTastieraRight.Height - Me.pnlOK.Height - 100)
        Me.usrVarianti.Expanded = False
    End Sub

    Private Sub AddHandlers()
        AddHandlerTastieraBox()
        AddHandlerViewScontrino()
        AddHandlerDocumentoOrdine()
        AddHandlerUsrVarianti()
    End Sub

    ''' <summary>
    ''' Removal detaches from whatever DocumentoOrdine is current, so that property should hold the
    ''' same object between RefreshControls and the OK button.
    ''' </summary>
    Private Sub RemoveHandlers()
        RemoveHandlerTastieraBox()
        RemoveHandlerViewScontrino()
        RemoveHandlerDocumentoOrdine()
        RemoveHandlerUsrVarianti()
    End Sub

    <Browsable(False)> _
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            ' The variants panel gets the same connection; SetIdTastiera writes only the field,
            ' not the variants panel.
            oConnection = value
            Me.usrVarianti.Connection = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property DocumentoOrdine() As clsDocumentoOrdine
        Get
            Return oDocumentoOrdine
        End Get
        Set(ByVal value As clsDocumentoOrdine)
            oDocumentoOrdine = value
        End Set
    End Property

    <Browsable(False)> _
    Private Property DocumentoScontrino() As clsDocumento
        Get
            Return oDocumentoScontrino
        End Get
        Set(ByVal value As clsDocumento)
            oDocumentoScontrino = value
            ' Pushing the value to the receipt view keeps view and document in step; assigning
            ' Nothing also empties the view.
            UsrViewScontrino.Scontrino = value
        End Set
    End Property
           
    <Browsable(False)> _
    Public Property IdGruppo() As Long
        Get
            Return nIdGruppo
        End Get
        Set(ByVal value As Long)
            nIdGruppo = value
        End Set
    End Property
        
    ''' <summary>
    ''' The getter reads straight from the keypad box; the setter hands the box a new clsTastiera
    ''' built from the given one rather than the given object itself, and Nothing clears the keypad.
    ''' </summary>
    <Browsable(False)> _
    Public Property Tastiera() As clsTastiera
        Get
            Return UsrTastieraBox.Tastiera
        End Get
        Set(ByVal value As clsTastiera)
            If value Is Nothing Then
                UsrTastieraBox.Tastiera = Nothing
            Else
                UsrTastieraBox.Tastiera = New clsTastiera(value)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Read from the keypad box but written to both the keypad box and the receipt view, so the two
    ''' stay at the same scale.
    ''' </summary>
    Public Property ScaleFactor() As System.Drawing.SizeF
        Get
            Return UsrTastieraBox.ScaleFactor
        End Get
        Set(ByVal value As System.Drawing.SizeF)
            Me.UsrTastieraBox.ScaleFactor = value
            Me.UsrViewScontrino.ScaleFactor = value
        End Set
    End Property

    ''' <summary>
    ''' The order of steps matters: the shared flags make the constructor load only the root level
    ''' without images, the only-root flag is then reset so later child loads go deeper, and the two
    ''' background loads fill in child nodes and images afterwards. The image flag stays off until
    ''' the child-loading thread finishes and turns it back on.
    ''' </summary>
    Public Sub SetIdTastiera(ByVal IdTastiera As Long, ByVal Connection As Priradex.Data.IConnection, ByVal oLoader As clsTastieraLoaderTrack)
        Me.oConnection = Connection
        clsFlagLoadImageTastiera.LoadImageTastiera = False
        clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = True
        UsrTastieraBox.Tastiera = New clsTastiera(IdTastiera, Connection, oLoader, False)
        clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera = False
        LoadChildTastieraBackGround()
        LoadImagesTastieraBackGround()

    End Sub

    ''' <summary>
    ''' Moving to another keypad node drops the variants panel's article and row, so it no longer
    ''' points at a receipt row; Back is enabled only when the new node is not the root.
    ''' </summary>
    Public Sub SetNodeParent(ByVal oNode As clsNodeTastiera)
        UsrTastieraBox.NodeParent = oNode
        Me.usrVarianti.Articolo = Nothing
        Me.usrVarianti.IdGruppo = 0
        Me.usrVarianti.NumRiga = 0
        Me.btnBack.Enabled = Not (UsrTastieraBox.NodeParent.IdNodo = UsrTastieraBox.Tastiera.Root.IdNodo)
    End Sub

    <Browsable(False)> _
    Public ReadOnly Property NodeParent() As clsNodeTastiera
        Get
            Return UsrTastieraBox.NodeParent
        End Get
    End Property

    ''' <summary>
    ''' Portion number shown on the Back button together with DescUbicazioni; either setter rebuilds
    ''' the label.
    ''' </summary>
    Private nGruppo As Long = 0

    <Browsable(False)> _
    Public Property NumeroGruppo() As Long
        Get
            Return nGruppo
        End Get
        Set(ByVal value As Long)
            nGruppo = value
            SetDescGruppoUbicazione()
        End Set
    End Property

    Private cDesUbicazioni As String = ""

    <Browsable(False)> _
    Public Property DescUbicazioni() As String
        Get
            Return cDesUbicazioni
        End Get
        Set(ByVal value As String)
            cDesUbicazioni = value
            SetDescGruppoUbicazione()
        End Set
    End Property

    ''' <summary>
    ''' Uses the Back button's text as a label for portion and location, cutting the location to its
    ''' first 10 trimmed characters plus "...". Example: portion 2 and location "Tavolo esterno 12"
    ''' (17 characters) give "Portata 2", a new line, then "Tavolo est..."; portion 0 with an empty
    ''' location gives an empty text.
    ''' </summary>
    Private Sub SetDescGruppoUbicazione()
        If nGruppo > 0 Then
            If cDesUbicazioni.Trim = "" Then
                Me.btnBack.Text = "Portata " & nGruppo.ToString.Trim
            ElseIf cDesUbicazioni.Trim.Length > 10 Then
                Me.btnBack.Text = "Portata " & nGruppo.ToString.Trim & vbCrLf & cDesUbicazioni.Trim.Substring(0, 10) & "..."
            Else
                Me.btnBack.Text = "Portata " & nGruppo.ToString.Trim & vbCrLf & cDesUbicazioni.Trim
            End If

        Else
            If cDesUbicazioni.Trim = "" Then
                Me.btnBack.Text = ""
            ElseIf cDesUbicazioni.Trim.Length > 10 Then
                Me.btnBack.Text = cDesUbicazioni.Trim.Substring(0, 10) & "..."
            Else
                Me.btnBack.Text = cDesUbicazioni.Trim
            End If
        End If
    End Sub

    Private oThreadChildTastiera As Thread = Nothing
    ''' <summary>
    ''' Per-instance stop request for the child-loading thread; it is checked together with the
    ''' shared clsStopThreadTastiera.StopThreads flag.
    ''' </summary>
    Private lContinueLoadChildTastiera As Boolean = True
    ''' <summary>
    ''' Besides starting the child-node thread, this also starts the favourites load on its own
    ''' thread, so both run at the same time as the image thread started next.
    ''' </summary>
    Private Sub LoadChildTastieraBackGround()
        lContinueLoadChildTastiera = True
        oThreadChildTastiera = New Thread(AddressOf StartLoadChildTastieraBackGround)
        oThreadChildTastiera.Start()
        InitPreferiti()

    End Sub

    ''' <summary>
    ''' Set by the child-node thread, not the image thread, and read through
    ''' ThreadLoadingImagesTastieraEnded.
    ''' </summary>
    Private lThreadLoadingImagesTastieraEnded As Boolean = False
    ''' <summary>
    ''' Loads one extra level below each direct child of the root. While a child loads, its button
    ''' is frozen and marked as loading so it cannot be used half-filled. The three stop conditions
    ''' are checked before and after each child, so a stop request takes effect at the next child
    ''' boundary at the latest.
    ''' </summary>
    Private Sub StartLoadChildTastieraBackGround()

        lThreadLoadingImagesTastieraEnded = False
        Try
            Dim oRoot As clsNodeTastiera
            oRoot = Me.Tastiera.Root
            If Not (oRoot Is Nothing) Then
                For Each o As clsNodeTastiera In oRoot.NodeChilds
                    If clsStopThreadTastiera.StopThreads Then Exit For
                    If Not lContinueLoadChildTastiera Then Exit For
                    If oThreadChildTastiera.ThreadState = ThreadState.AbortRequested Then Exit For
                    o.Button.Freezed = True
                    o.Button.LoadingChild = True
                    o.LoadNodiChilds(Nothing)
                    o.Button.Freezed = False
                    o.Button.LoadingChild = False
                    If clsStopThreadTastiera.StopThreads Then Exit For
                    If Not lContinueLoadChildTastiera Then Exit For
                    If oThreadChildTastiera.ThreadState = ThreadState.AbortRequested Then Exit For
                Next
            End If


        Catch ex As Exception

        Finally
            ' Runs on every exit, whether finished, stopped or failed, so the ended flag always
            ' becomes True and image loading is switched back on for later keypads.
            lThreadLoadingImagesTastieraEnded = True
            clsFlagLoadImageTastiera.LoadImageTastiera = True
        End Try

    End Sub

    ''' <summary>
    ''' Blocks the calling thread until the child thread ends; SetIdTastiera must have run first so
    ''' the thread exists. The shared StopThreads flag set here also stops the image thread, and
    ''' nothing in this control sets it back to False.
    ''' </summary>
    Public Sub StopLoadChildTastieraBackGround()
        lContinueLoadChildTastiera = False
        clsStopThreadTastiera.StopThreads = True
        oThreadChildTastiera.Join()
    End Sub

    Public ReadOnly Property ThreadLoadingImagesTastieraEnded() As Boolean
        Get
            Return lThreadLoadingImagesTastieraEnded
        End Get

    End Property

    Private oThreadImagesTastiera As Thread = Nothing
    Private lContinueLoadImagesTastiera As Boolean = True
    Private Sub LoadImagesTastieraBackGround()
        lContinueLoadImagesTastiera = True
        ' Started right after the child-node thread, so images may arrive for nodes whose buttons
        ' are still being built.
        oThreadImagesTastiera = New Thread(AddressOf StartLoadImagesTastieraBackGround)
        oThreadImagesTastiera.Start()
    End Sub

    ''' <summary>
    ''' Lets SetImageNodo re-invoke itself on the UI thread with the same arguments and return its
    ''' Boolean result.
    ''' </summary>
    Delegate Function SetImageNodoDelegate(ByVal IdNodo As Long, ByVal Image As Image) As Boolean
    
    ''' <summary>
    ''' Set by the image thread, not the node thread, and read through
    ''' ThreadLoadingNodesTastieraEnded.
    ''' </summary>
    Private lThreadLoadingNodesTastieraEnded As Boolean = False

    ''' <summary>
    ''' Runs in two phases: first every image is read from the database into a SortedList keyed by
    ''' node id, then the images are handed one at a time to SetImageNodo on the UI thread. The
    ''' query takes the small image when there is one and otherwise the full image, skips nodes with
    ''' neither, and orders parents before their own ids.
    ''' </summary>
    Private Sub StartLoadImagesTastieraBackGround()
        lThreadLoadingNodesTastieraEnded = False
        Try
            Dim cSql As String = "select idnodo, nvl(small_image,image) as image from nodi_tastiera where  " & _
            "idtastiera = " & Me.Tastiera.IdTastiera.ToString & " and  nvl(small_image,image) is not null  order by idnodo_padre, idnodo"

            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSql)
            Dim oNodes As New SortedList
            Dim oImage As Image = Nothing
            Dim nIdNodo As Long = 0
            While Not oRs.EOF AndAlso Not clsStopThreadTastiera.StopThreads AndAlso lContinueLoadImagesTastiera AndAlso Not oThreadImagesTastiera.ThreadState = ThreadState.AbortRequested
                nIdNodo = oRs.Fields("idnodo").Value
                ' Rows whose field does not produce an Image are left out of the list.
                oImage = clsNodeTastiera.GetImageNodoFromFieldBlockExt(oRs.Fields("image"))
                If Not oImage Is Nothing Then
                    ' SortedList.Add throws on a key that is already present, so a repeated idnodo
                    ' would end the thread through the Catch below.
                    oNodes.Add(nIdNodo, oImage)
                End If


                oRs.MoveNext()
            End While
            oRs.Close()

            ' Each pass takes a fresh enumerator, because removing an applied entry makes the
            ' current enumerator unusable; hence the Exit While right after Remove.
            While oNodes.Count > 0 AndAlso Not clsStopThreadTastiera.StopThreads AndAlso lContinueLoadImagesTastiera AndAlso Not oThreadImagesTastiera.ThreadState = ThreadState.AbortRequested
                Dim oEnumer As IDictionaryEnumerator = oNodes.GetEnumerator
                While oEnumer.MoveNext
                    Dim oEntry As DictionaryEntry = oEnumer.Current
                    If Not clsStopThreadTastiera.StopThreads AndAlso lContinueLoadImagesTastiera AndAlso Not oThreadImagesTastiera.ThreadState = ThreadState.AbortRequested Then
                        nIdNodo = oEntry.Key
                        oImage = oEntry.Value
                        ' True means the node was found in the keypad tree, so its entry is
                        ' removed and the remaining entries are enumerated again from the start.
                        If Me.SetImageNodo(nIdNodo, oImage) Then
                            oNodes.Remove(nIdNodo)
                            Exit While
                        End If
                    End If
                End While
            End While

        Catch ex As Exception

        Finally
            ' Like the child thread, this always marks the thread as ended, even after an
            ' exception or a stop request.
            lThreadLoadingNodesTastieraEnded = True
        End Try

    End Sub

    Public ReadOnly Property ThreadLoadingNodesTastieraEnded() As Boolean
        Get
            Return lThreadLoadingNodesTastieraEnded
        End Get

    End Property

    Public Sub StopLoadImagesTastieraBackGround()
        lContinueLoadImagesTastiera = False
        clsStopThreadTastiera.StopThreads = True

        ' The image thread may be waiting in its Invoke on this thread, so messages are pumped
        ' while it winds down.
        While Not oThreadImagesTastiera.Join(50)
            ' Join(50) returns False every 50 milliseconds while the thread is still alive, and
            ' each time the queued UI messages are processed.
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Called from the image thread, it marshals itself onto the UI thread through Invoke and
    ''' returns that call's result. On the UI thread it walks the keypad tree depth first without
    ''' recursion, using nColNodes as a set of visited node ids and nItemCount as the 1-based
    ''' position among siblings. It returns True as soon as the node with IdNodo is met, and False
    ''' if the walk ends or image loading is stopped first.
    ''' </summary>
    Public Function SetImageNodo(ByVal IdNodo As Long, ByVal Image As Image) As Boolean
        SetImageNodo = False
        If Me.InvokeRequired Then
            Dim d As New SetImageNodoDelegate(AddressOf SetImageNodo)

            SetImageNodo = CType(Me.Invoke(d, New Object() {IdNodo, Image}), Boolean)

        Else

            Dim oNodo As clsNodeTastiera = Tastiera.Root
            Dim nColNodes As New Collection
            Dim lContinue As Boolean = True
            Dim nItemCount As Long = 0
            While lContinue And lContinueLoadImagesTastiera
                ' A node not yet visited is either the target or gets marked and the walk moves
                ' on; an already visited node only moves the walk on to a sibling or up to the
                ' parent.
                If Not nColNodes.Contains(oNodo.IdNodo.ToString) Then

                    If oNodo.IdNodo = IdNodo Then
                        SetImageNodo = True
                        ' A found node without a button still returns True, so its image is
                        ' dropped from the pending list.
                        If Not oNodo.Button Is Nothing Then
                            oNodo.Button.SetImageButton(Image)
                            oNodo.Button.Invalidate()
                        End If

                        lContinue = False

                    End If
                    If lContinue Then
                        nColNodes.Add(oNodo.IdNodo.ToString, oNodo.IdNodo.ToString)

                        ' Go down to the first child, which the code indexes from 1.
                        If oNodo.NodeChilds.Count > 0 Then
                            nItemCount = 1
                            oNodo = oNodo.NodeChilds.Item(nItemCount)
                        ElseIf oNodo.NodoPadre Is Nothing Then
                            lContinue = False
                        Else
                            'torno alla lista di figli del padre
                            nItemCount += 1
                            ' Past the last sibling the walk climbs to the parent with nItemCount
                            ' back at 0, so the parent's children are scanned again from the
                            ' first, and visited ones are passed over through the branch below.
                            ' Example: root R with children A and B, where A has child A1, is
                            ' visited as R, A, A1, back to A, then via R's first and second child
                            ' to B, then R again, where the walk stops.
                            If nItemCount > oNodo.NodoPadre.NodeChilds.Count Then
                                nItemCount = 0
                                oNodo = oNodo.NodoPadre
                            Else
                                oNodo = oNodo.NodoPadre.NodeChilds.Item(nItemCount)
                            End If


                        End If
                    End If

                Else
                    'risalgo al padre
                    If oNodo.NodoPadre Is Nothing Then
                        ' Arriving back at the visited root means the whole tree was searched
                        ' without finding IdNodo.
                        lContinue = False
                    Else
                        nItemCount += 1
                        If nItemCount > oNodo.NodoPadre.NodeChilds.Count Then
                            nItemCount = 0
                            oNodo = oNodo.NodoPadre
                        Else
                            oNodo = oNodo.NodoPadre.NodeChilds.Item(nItemCount)
                        End If
                    End If
                End If
            End While
        End If
    End Function


    ''' <summary>
    ''' Handlers are detached before the receipt is cleared, so order events arriving afterwards
    ''' cannot reach a receipt that is now Nothing.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RemoveHandlers()
        DocumentoScontrino = Nothing

        RaiseEvent Close()
    End Sub

    ''' <summary>
    ''' The button is disabled first and re-enabled only after a successful step up that does not
    ''' land on the root; without a keypad, or with no parent node, it stays disabled.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.btnBack.Enabled = False
        If Not Me.UsrTastieraBox.Tastiera Is Nothing AndAlso Not Me.UsrTastieraBox.NodeParent.NodoPadre Is Nothing Then
            Me.UsrTastieraBox.NodeParent = Me.UsrTastieraBox.NodeParent.NodoPadre
            Me.btnBack.Enabled = Not (Me.UsrTastieraBox.NodeParent.IdNodo = UsrTastieraBox.Tastiera.Root.IdNodo)

        End If
    End Sub

    ''' <summary>
    ''' The keypad box reports presses on an article, a category and a submenu node.
    ''' </summary>
    Private Sub AddHandlerTastieraBox()
        AddHandler UsrTastieraBox.ArticoloPressed, AddressOf CaptureArticoloPressed
        AddHandler UsrTastieraBox.CategoriaPressed, AddressOf CaptureCategoriaPressed
        AddHandler UsrTastieraBox.SubMenuPressed, AddressOf CaptureSubMenuPressed
    End Sub

    Private Sub RemoveHandlerTastieraBox()
        RemoveHandler UsrTastieraBox.ArticoloPressed, AddressOf CaptureArticoloPressed
        RemoveHandler UsrTastieraBox.CategoriaPressed, AddressOf CaptureCategoriaPressed
        RemoveHandler UsrTastieraBox.SubMenuPressed, AddressOf CaptureSubMenuPressed
    End Sub

    ''' <summary>
    ''' Category and submenu presses change the keypad's current node, so the Back button is
    ''' re-evaluated against the root.
    ''' </summary>
    Private Sub CaptureCategoriaPressed(ByVal oCategoria As clsCategoriaArticolo)
        Me.btnBack.Enabled = Not (Me.UsrTastieraBox.NodeParent.IdNodo = UsrTastieraBox.Tastiera.Root.IdNodo)
    End Sub

    Private Sub CaptureSubMenuPressed(ByVal oButtonNode As clsButtonNode)
        Me.btnBack.Enabled = Not (Me.UsrTastieraBox.NodeParent.IdNodo = UsrTastieraBox.Tastiera.Root.IdNodo)
    End Sub

    ''' <summary>
    ''' The receipt is created on the first press, with document type, sender, recipient, goods
    ''' recipient and currency reloaded by id from the order document, so DocumentoOrdine and
    ''' Connection must be set by then. The button argument is not used, which lets the barcode and
    ''' favourites paths pass Nothing.
    ''' </summary>
    Private Sub CaptureArticoloPressed(ByVal oArticolo As clsArticolo, ByVal oButton As clsButtonNode)
        If DocumentoScontrino Is Nothing Then
            DocumentoScontrino = New clsDocumento(0, Connection)

            DocumentoScontrino.TipoDocumento = New clsTipoDocumento(Me.DocumentoOrdine.Documento.TipoDocumento.IdTipoDocumento, Connection)
            DocumentoScontrino.Mittente = New clsAnagrafica(Me.DocumentoOrdine.Documento.Mittente.IdAnagrafica, Connection)
            DocumentoScontrino.Destinatario = New clsAnagrafica(Me.DocumentoOrdine.Documento.Destinatario.IdAnagrafica, Connection)
            DocumentoScontrino.DestinatarioMerce = New clsAnagrafica(Me.DocumentoOrdine.Documento.DestinatarioMerce.IdAnagrafica, Connection)
            DocumentoScontrino.Valuta = New clsValuta(Me.DocumentoOrdine.Documento.Valuta.IdValuta, Connection)
        End If

        RaiseEvent ArticoloPressed(oArticolo)
    End Sub

    Private Sub AddHandlerViewScontrino()
        AddHandler UsrViewScontrino.RigaScontrinoSelected, AddressOf CaptureRigaDocumentoSelected
        AddHandler UsrViewScontrino.RigaScontrinoUnSelected, AddressOf CaptureRigaDocumentoUnselected
    End Sub

    Private Sub RemoveHandlerViewScontrino()
        RemoveHandler UsrViewScontrino.RigaScontrinoSelected, AddressOf CaptureRigaDocumentoSelected
        RemoveHandler UsrViewScontrino.RigaScontrinoUnSelected, AddressOf CaptureRigaDocumentoUnselected
    End Sub

    ''' <summary>
    ''' Acts only on a real selection with an article. The variants panel is reloaded only when
    ''' article, group or row number differ, so selecting the same row again keeps its state.
    ''' Variants are enabled when the article has article-level or category-level variants, and each
    ''' row the order returns for that group and row number (last argument True) is then marked in
    ''' the panel with its quantity and discount.
    ''' </summary>
    Private Sub CaptureRigaDocumentoSelected(ByVal oUsrViewRigaScontrino As usrViewRigaScontrino)
        If Not oUsrViewRigaScontrino Is Nothing AndAlso Not oUsrViewRigaScontrino.RigaScontrino Is Nothing AndAlso Not oUsrViewRigaScontrino.RigaScontrino.Articolo Is Nothing AndAlso oUsrViewRigaScontrino.SelectedMode <> usrViewRigaScontrino.DefSelectionCol.Unselected Then
            If usrVarianti.Articolo Is Nothing OrElse usrVarianti.Articolo.IdArticolo <> oUsrViewRigaScontrino.RigaScontrino.Articolo.IdArticolo OrElse usrVarianti.IdGruppo <> oUsrViewRigaScontrino.RigaScontrino.IdGruppo OrElse usrVarianti.NumRiga <> oUsrViewRigaScontrino.RigaScontrino.NumRiga Then
                Me.usrVarianti.Articolo = oUsrViewRigaScontrino.RigaScontrino.Articolo
                Me.usrVarianti.IdGruppo = oUsrViewRigaScontrino.RigaScontrino.IdGruppo
                Me.usrVarianti.NumRiga = oUsrViewRigaScontrino.RigaScontrino.NumRiga
            End If

            Dim lhasVariante As Boolean = False
            If Not usrVarianti.Articolo Is Nothing Then
                If Not usrVarianti.Articolo.VariantiArticolo Is Nothing AndAlso usrVarianti.Articolo.VariantiArticolo.Count > 0 Then
                    lhasVariante = True
                End If

                If Not usrVarianti.Articolo.VariantiCategoria Is Nothing AndAlso usrVarianti.Articolo.VariantiCategoria.Count > 0 Then
                    lhasVariante = True
                End If
            End If

            If lhasVariante Then
                Me.usrVarianti.SetEnableVarianti()
            Else
                Me.usrVarianti.SetDisableVarianti()
            End If

            Dim oRigheVarianti As Collection
            oRigheVarianti = DocumentoOrdine.GetRigheGruppoNumRiga(oUsrViewRigaScontrino.RigaScontrino.IdGruppo, oUsrViewRigaScontrino.RigaScontrino.NumRiga, True)
            If oRigheVarianti.Count > 0 Then
                For Each oRiga As clsRigaDocumento In oRigheVarianti
                    usrVarianti.SelectVariante(oRiga.Articolo, oRiga.Qta, oRiga.ValSconto)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Any unselection disables the variants panel, whatever row was unselected.
    ''' </summary>
    Private Sub CaptureRigaDocumentoUnselected(ByVal oUsrViewRigaScontrino As usrViewRigaScontrino)
        Me.usrVarianti.SetDisableVarianti()

    End Sub

    ''' <summary>
    ''' Attaches only if an order document is already set; one set later gets no handlers until the
    ''' next RefreshControls.
    ''' </summary>
    Private Sub AddHandlerDocumentoOrdine()
        If Not DocumentoOrdine Is Nothing Then
            AddHandler DocumentoOrdine.RigaDocumentoAdded, AddressOf CaptureDocumentoOrdineAdded
            AddHandler DocumentoOrdine.RigaDocumentoRemove, AddressOf CaptureDocumentoOrdineRemove
            AddHandler DocumentoOrdine.RigaDocumentoUpdated, AddressOf CaptureDocumentoOrdineUpdated
            AddHandler DocumentoOrdine.RigheDocumentoCleared, AddressOf CaptureDocumentoOrdineCleared
            AddHandler DocumentoOrdine.TotaleDocumentoChanged, AddressOf CaptureDocumentoOrdineTotaleChanged
        End If
    End Sub

    Private Sub RemoveHandlerDocumentoOrdine()
        If Not DocumentoOrdine Is Nothing Then
            RemoveHandler DocumentoOrdine.RigaDocumentoAdded, AddressOf CaptureDocumentoOrdineAdded
            RemoveHandler DocumentoOrdine.RigaDocumentoRemove, AddressOf CaptureDocumentoOrdineRemove
            RemoveHandler DocumentoOrdine.RigaDocumentoUpdated, AddressOf CaptureDocumentoOrdineUpdated
            RemoveHandler DocumentoOrdine.RigheDocumentoCleared, AddressOf CaptureDocumentoOrdineCleared
            RemoveHandler DocumentoOrdine.TotaleDocumentoChanged, AddressOf CaptureDocumentoOrdineTotaleChanged
        End If
    End Sub

    ''' <summary>
    ''' The receipt gets a clone of the order row, and the view then selects that row. This relies
    ''' on DocumentoScontrino already existing, which CaptureArticoloPressed ensures before it
    ''' raises ArticoloPressed.
    ''' </summary>
    Private Sub CaptureDocumentoOrdineAdded(ByVal oRigaDocumento As clsRigaDocumento)
        DocumentoScontrino.AddRiga(oRigaDocumento.Clone)
        UsrViewScontrino.SelectViewRigaScontrino(oRigaDocumento)
    End Sub

    Private Sub CaptureDocumentoOrdineRemove(ByVal oRigaDocumento As clsRigaDocumento)
        ' The receipt is given the order's own row object, not a clone, to find the row to remove.
        DocumentoScontrino.RemoveRiga(oRigaDocumento, True)
    End Sub

    Private Sub CaptureDocumentoOrdineUpdated(ByVal oRigaDocumento As clsRigaDocumento)
        DocumentoScontrino.UpdateRiga(oRigaDocumento)
    End Sub

    Private Sub CaptureDocumentoOrdineCleared(ByVal oDocumento As clsDocumento)

    End Sub

    Private Sub CaptureDocumentoOrdineTotaleChanged(ByVal oDocumento As clsDocumento)

    End Sub

    ''' <summary>
    ''' The variants panel reports variant clicks, payment toggles and changes of its own size.
    ''' </summary>
    Private Sub AddHandlerUsrVarianti()
        AddHandler Me.usrVarianti.VarianteClicked, AddressOf CaptureVarianteClicked
        AddHandler Me.usrVarianti.VariantePagamentoClicked, AddressOf CaptureVariantePagamentoClicked
        AddHandler Me.usrVarianti.VariantiSizeChanged, AddressOf CaptureVariantiSizeChanged

    End Sub

    Private Sub RemoveHandlerUsrVarianti()
        RemoveHandler Me.usrVarianti.VarianteClicked, AddressOf CaptureVarianteClicked
        RemoveHandler Me.usrVarianti.VariantePagamentoClicked, AddressOf CaptureVariantePagamentoClicked
        RemoveHandler Me.usrVarianti.VariantiSizeChanged, AddressOf CaptureVariantiSizeChanged

    End Sub

    ''' <summary>
    ''' Works only with exactly one receipt row selected. Every existing order row for this variant
    ''' article on that group and row is removed first, so a variant appears at most once per row.
    ''' An add then inserts it with quantity 1, a removal with -1, and NonDefinito leaves it out.
    ''' Example: a variant present as +1 that is clicked as a removal ends up as a single -1 row.
    ''' </summary>
    Private Sub CaptureVarianteClicked(ByVal oVariante As clsVarianteArticolo, ByVal Tipo As clsVarianteArticolo.DefTipoVariante)
        If UsrViewScontrino.IsSingleSelected AndAlso Not UsrViewScontrino.GetLastSelectedViewRigaScontrino Is Nothing Then
            Dim oRiga As clsRigaDocumento
            oRiga = UsrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino
            Dim oRigheVarianti As Collection
            oRigheVarianti = DocumentoOrdine.GetRigheGruppoNumRigaArticolo(oRiga.IdGruppo, oRiga.NumRiga, oVariante.IdArticolo, True)
            Select Case Tipo
                Case clsVarianteArticolo.DefTipoVariante.InAggiunta
                    If oRigheVarianti.Count > 0 Then
                        For Each oRigaVariante As clsRigaDocumento In oRigheVarianti
                            DocumentoOrdine.RemoveVariante(oRigaVariante.IdGruppo, oRigaVariante.NumRiga, oRigaVariante.SubRiga)
                        Next
                    End If

                    DocumentoOrdine.AggiungiVariante(oRiga.IdGruppo, oRiga.NumRiga, oVariante, 1)
                Case clsVarianteArticolo.DefTipoVariante.InRimozione
                    If oRigheVarianti.Count > 0 Then
                        For Each oRigaVariante As clsRigaDocumento In oRigheVarianti
                            DocumentoOrdine.RemoveVariante(oRigaVariante.IdGruppo, oRigaVariante.NumRiga, oRigaVariante.SubRiga)
                        Next
                    End If

                    DocumentoOrdine.AggiungiVariante(oRiga.IdGruppo, oRiga.NumRiga, oVariante, -1)
                Case clsVarianteArticolo.DefTipoVariante.NonDefinito
                    If oRigheVarianti.Count > 0 Then
                        For Each oRigaVariante As clsRigaDocumento In oRigheVarianti
                            DocumentoOrdine.RemoveVariante(oRigaVariante.IdGruppo, oRigaVariante.NumRiga, oRigaVariante.SubRiga)
                        Next
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Sets the discount of the existing rows for this variant to 0 when it is to be paid and to
    ''' 100 when it is free; if the variant is not on the selected row, nothing changes.
    ''' </summary>
    Private Sub CaptureVariantePagamentoClicked(ByVal oVariante As clsVarianteArticolo, ByVal lPagamento As Boolean)
        If UsrViewScontrino.IsSingleSelected AndAlso Not UsrViewScontrino.GetLastSelectedViewRigaScontrino Is Nothing Then
            Dim oRiga As clsRigaDocumento
            oRiga = UsrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino
            Dim oRigheVarianti As Collection
            oRigheVarianti = DocumentoOrdine.GetRigheGruppoNumRigaArticolo(oRiga.IdGruppo, oRiga.NumRiga, oVariante.IdArticolo, True)
            If oRigheVarianti.Count > 0 Then
                For Each oRigaVariante As clsRigaDocumento In oRigheVarianti
                    DocumentoOrdine.UpdateScontoVariante(oRigaVariante.IdGruppo, oRigaVariante.NumRiga, oRigaVariante.SubRiga, IIf(lPagamento, 0, 100))
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The host panel takes the variants control's height; on expansion everything is repainted and
    ''' the selected receipt row is scrolled back into view, since the basket area has shrunk.
    ''' </summary>
    Private Sub CaptureVariantiSizeChanged(ByVal lExpanded As Boolean, ByVal Height As Single)
        Me.pnlVarianti.Height = Height
        If lExpanded Then
            Me.Refresh()
            Me.pnlVarianti.Refresh()
            Me.pnlBasket.Refresh()
            Me.UsrViewScontrino.Refresh()
            Me.UsrViewScontrino.ScrollViewRigaScontrinoSelected()
        End If
    End Sub

    ''' <summary>
    ''' Disabling both keypad panels makes the popup the only usable area. Its top is centred inside
    ''' the keypad container: a container at 50 and 600 high with a 200 high popup gives 50 + (600 -
    ''' 200) / 2 = 250. Its left is centred in the whole control.
    ''' </summary>
    Private Sub BarCodePanelOPEN()
        Me.pnltastieraMain.Enabled = False
        Me.pnlTastieraRight.Enabled = False
        Me.btnBarCode.LastPressed = True
        ' Image 0 is the idle state; 1 is shown after a code is found and 2 after a miss.
        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(0)

        Me.pnlBarCode.Top = Me.pnlTastieraContainer.Top + (Me.pnlTastieraContainer.Height - Me.pnlBarCode.Height) / 2

        Me.pnlBarCode.Left = (Me.Width - Me.pnlBarCode.Width) / 2
        Me.pnlBarCode.Visible = True
        Me.pnlBarCode.Enabled = True
        Me.pnlBarCode.BringToFront()

        Me.clsPanelBarCodeARTICOLI.ControlLinked = Me.txtBarCode
        Me.txtBarCode.Focus()
    End Sub

    ''' <summary>
    ''' Undoes BarCodePanelOPEN and puts the result image back to its idle state.
    ''' </summary>
    Private Sub BarCodePanelCLOSE()
        Me.btnBarCode.LastPressed = False

        Me.pnlBarCode.Visible = False
        Me.pnlBarCode.Enabled = False
        Me.clsPanelBarCodeARTICOLI.ControlLinked = Nothing
        Me.pnltastieraMain.Enabled = True
        Me.pnlTastieraRight.Enabled = True
        pctBarCodeFound.Image = ImageListBarCodeSearch.Images(0)
    End Sub

    Private Sub btnBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBarCode.Click
        BarCodePanelOPEN()
    End Sub

    Private Sub btnCloseBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseBarCode.Click
        BarCodePanelCLOSE()
    End Sub

    ''' <summary>
    ''' A scan is complete only when the text ends with a carriage return or line feed; earlier
    ''' keystrokes are just collected. The line breaks are stripped, single quotes are doubled for
    ''' the SQL literal, and only the first matching article is used. Clearing the box at the end
    ''' raises TextChanged again, which does nothing because the text no longer ends with a line
    ''' break.
    ''' </summary>
    Private Sub txtBarCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBarCode.TextChanged
        If Me.txtBarCode.Text.EndsWith(vbLf) OrElse Me.txtBarCode.Text.EndsWith(vbCr) OrElse Me.txtBarCode.Text.EndsWith(vbCrLf) Then
            Try
                Dim cBarCode As String = ""
                cBarCode = Me.txtBarCode.Text
                cBarCode = cBarCode.Replace(vbCrLf, "")
                cBarCode = cBarCode.Replace(vbCr, "")
                cBarCode = cBarCode.Replace(vbLf, "")
                Dim cSql As String = "select * from ARTICOLI where BAR_CODE = '" & cBarCode.Replace("'", "''") & "'"

                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
                If Not oRs.EOF AndAlso Not oRs.Fields("idarticolo").IsNull Then
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(1)
                    Dim nIdArticolo As Long = oRs.Fields("idarticolo").Value
                    Dim oArticolo As clsArticolo = Nothing
                    ' The cache is keyed by the id as a string on both lookup and insert.
                    If oBarCodeScanned.Contains(CStr(nIdArticolo)) Then
                        oArticolo = oBarCodeScanned.Item(nIdArticolo.ToString)
                    Else
                        oArticolo = New clsArticolo(nIdArticolo, Connection)
                        oBarCodeScanned.Add(oArticolo, nIdArticolo.ToString)
                    End If

                    If Not oArticolo Is Nothing Then
                        ' A scan is handled like a keypad press, with no button.
                        CaptureArticoloPressed(oArticolo, Nothing)
                        clsSound.SharedPlay(My.Resources.BarCodeOK)
                    Else
                        clsSound.SharedPlay(My.Resources.BarCodeError)
                    End If
                Else
                    clsSound.SharedPlay(My.Resources.BarCodeError)
                    pctBarCodeFound.Image = ImageListBarCodeSearch.Images(2)
                End If
                oRs.Close()

            Catch ex As Exception
            End Try
            Me.txtBarCode.Text = ""
        End If
    End Sub

    Private Sub btnRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRight.Click
        Me.UsrTastieraBox.MoveRight()
    End Sub

    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click
        Me.UsrTastieraBox.MoveLeft()
    End Sub

    ''' <summary>
    ''' The keypad box filters its buttons by the trimmed search text; an empty filter, as set by
    ''' the reset button, shows them all again.
    ''' </summary>
    Private Sub btnAvviaRicerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvviaRicerca.Click
        UsrTastieraBox.TextFilter = usrTxtSearch.SearchValue.Trim
    End Sub

    Private Sub btnResetSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetSearch.Click
        Me.usrTxtSearch.SearchValue = ""
        UsrTastieraBox.TextFilter = ""
    End Sub

    ''' <summary>
    ''' The variants panel is collapsed first, then the event is raised for each selected row; rows
    ''' without an article are skipped.
    ''' </summary>
    Private Sub btnEliminaRigaOrdine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEliminaRigaOrdine.Click
        Me.usrVarianti.Expanded = False
        For Each oViewRigaScontrino As usrViewRigaScontrino In UsrViewScontrino.GetSelectedViewRigheScontrino
            If Not oViewRigaScontrino Is Nothing AndAlso Not oViewRigaScontrino.RigaScontrino Is Nothing AndAlso Not oViewRigaScontrino.RigaScontrino.Articolo Is Nothing Then
                RaiseEvent ArticoloDeleted(oViewRigaScontrino.RigaScontrino.IdGruppo, oViewRigaScontrino.RigaScontrino.NumRiga, oViewRigaScontrino.RigaScontrino.StatoAvanzamento.IdStato, oViewRigaScontrino.RigaScontrino.Articolo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Favourites keyed by position, starting at 1, in the order they are added; a caller replacing
    ''' the list through the property replaces what the favourites dialog and
    ''' AddNewArticoloPreferito use.
    ''' </summary>
    Private oPreferiti As SortedList = New SortedList
    Public Property Preferiti() As SortedList
        Get
            Return oPreferiti
        End Get
        Set(ByVal value As SortedList)
            oPreferiti = value
        End Set
    End Property


    Private Sub InitPreferiti()

        oThreadLoadPreferiti = New System.Threading.Thread(AddressOf InitPreferitiInternal)
        oThreadLoadPreferiti.Start()
    End Sub

    ''' <summary>
    ''' Loads the articles inserted within the last day by database time (SYSDATE - 1) with IDSTATO
    ''' 0, ordered by description, so favourite positions follow that order. An error ends the load,
    ''' and the favourites added so far stay.
    ''' </summary>
    Private Sub InitPreferitiInternal()

        Try

            Dim cSql As String = ""
            cSql = "select "
            cSql &= " IDARTICOLO"
            cSql &= " from "
            cSql &= " ARTICOLI"
            cSql &= " where"

            cSql &= " DATA_INS >= SYSDATE - 1"
            cSql &= " and"
            cSql &= " IDSTATO = 0"
            cSql &= " order by"
            cSql &= " DESCR"
            Dim oRs As IRecordSet
            oRs = Connection.ExecuteQuery(cSql)
            While Not oRs.EOF
                AddNewArticoloPreferito(oRs.Fields("idarticolo").Value)
                oRs.MoveNext()
            End While
            oRs.Close()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends under a lock because the favourites thread and other callers may add at the same
    ''' time. Articles that fail to load are skipped; an id added twice takes two positions pointing
    ''' at the same cached article.
    ''' </summary>
    Public Sub AddNewArticoloPreferito(ByVal IdArticolo As Long)
        SyncLock oPreferiti
            Dim oArticolo As clsArticolo
            oArticolo = Me.GetArticoloPreferiti(IdArticolo)
            If Not oArticolo Is Nothing Then
                Preferiti.Add(Preferiti.Count + 1, oArticolo)
            End If
        End SyncLock
    End Sub


    ''' <summary>
    ''' Cache of loaded favourite articles keyed by IdArticolo, shared by all favourites loads.
    ''' </summary>
    Private oArticoliPreferiti As SortedList = New SortedList
    ''' <summary>
    ''' Returns the cached article or loads it together with its image and caches it. A failed load
    ''' returns Nothing and is not cached, so a later call tries again.
    ''' </summary>
    Private Function GetArticoloPreferiti(ByVal IdArticoloPreferred As Long) As clsArticolo
        GetArticoloPreferiti = Nothing
        SyncLock oArticoliPreferiti
            Try
                If oArticoliPreferiti.ContainsKey(IdArticoloPreferred) Then
                    GetArticoloPreferiti = oArticoliPreferiti(IdArticoloPreferred)

                End If

            Catch ex As Exception

            End Try
            If GetArticoloPreferiti Is Nothing Then
                Try
                    GetArticoloPreferiti = New clsArticolo(IdArticoloPreferred, Connection)
                    GetArticoloPreferiti.GetImageArticolo(True, Date.MinValue)

                    If Not oArticoliPreferiti.ContainsKey(IdArticoloPreferred) Then
                        oArticoliPreferiti.Add(GetArticoloPreferiti.IdArticolo, GetArticoloPreferiti)
                    End If

                Catch ex As Exception
                    GetArticoloPreferiti = Nothing
                End Try
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Thread running InitPreferitiInternal, started by InitPreferiti.
    ''' </summary>
    Public oThreadLoadPreferiti As System.Threading.Thread

    ''' <summary>
    ''' Shows the favourites dialog modally. Only an OK result with a chosen article continues, and
    ''' the dialog is closed and disposed before that article goes through CaptureArticoloPressed
    ''' like a keypad press.
    ''' </summary>
    Private Sub ApriPreferiti()
        Dim oFrm As New frmPreferitiBox(Me, Connection)
        Dim oArticoloSelected As clsArticolo = Nothing
        If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            oArticoloSelected = oFrm.ArticoloSelezionato
        End If
        oFrm.Close()
        oFrm.Dispose()

        If Not oArticoloSelected Is Nothing Then
            CaptureArticoloPressed(oArticoloSelected, Nothing)
        End If
    End Sub

    Private Sub btnPreferiti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreferiti.Click
        ApriPreferiti()
    End Sub
End Class
End Namespace
