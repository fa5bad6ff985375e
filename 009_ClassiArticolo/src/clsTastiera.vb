''' <summary>
''' Holds a keyboard layout as a tree of clsNodeTastiera nodes, loaded from the TASTIERE header
''' table and the NODI_TASTIERA node table and written back to them. Constructors that receive a
''' connection run InitTastiera, which reads the header row and then LoadTastiera, which builds the
''' root node and counts node ids. Almost every tree operation goes through VisitaAlbero, a
''' non-recursive walk that raises the private NodeVisited event for each node. Callers attach a
''' handler, walk, detach it, and exchange data with the handler through the shared fields
''' oTempNode, oNodeAction and oCurrArticolo. Saving compares stored node ids with the tree, deletes
''' rows that have no node, inserts or updates the rest, and stores button images as JPEG streams.
''' </summary>
Public Class clsTastiera

    ''' <summary>
    ''' Raised by CaptureAddNode once the new child has been attached; the argument is the parent
    ''' node, not the child.
    ''' </summary>
    Public Event NodeAdded(ByVal oNode As clsNodeTastiera)
    Public Event RootNodesLoaded()
    Public Event AllNodesLoaded()

    ''' <summary>
    ''' Progress notification during saving. Index counts the operations done so far and Count is
    ''' the current estimate of the total; both are 0 for the opening "Recupero informazioni..."
    ''' message. The image is the node's image, or Nothing for bulk steps.
    ''' </summary>
    Public Event EventSaveNode(ByVal Index As Long, ByVal Count As Long, ByVal Description As String, ByVal oImage As System.Drawing.Image)

    ''' <summary>
    ''' Visitor callback used only inside this class. VisitaAlbero raises it once per node, and each
    ''' caller adds exactly one handler before the walk and removes it afterwards, so only the
    ''' current operation reacts.
    ''' </summary>
    Private Event NodeVisited(ByVal oNode As clsNodeTastiera)

    ''' <summary>
    ''' Keyed by node id. CaptureNodeVisitedSetImageInEdit copies the image of the matching entry
    ''' onto a visited node; a Nothing dictionary is treated as empty.
    ''' </summary>
    Public ListImageNodiTastieraEdit As Dictionary(Of Long, clsItemImageNodoEdit) = Nothing
    Public LoadingImagesEdit As Boolean = False
    Public StopLoadingImagesEdit As Boolean = False

    ''' <summary>
    ''' One cached image together with the id of the node it belongs to; this is the value type of
    ''' ListImageNodiTastieraEdit.
    ''' </summary>
    Public Class clsItemImageNodoEdit
        Public IdNodo As Long = 0
        Public Image As System.Drawing.Image = Nothing
    End Class

    Private nIdTastiera As Long = 0
    Private cDescr As String = ""

    Private oRoot As clsNodeTastiera
    ''' <summary>
    ''' Highest node id found in the tree. It is set by LoadTastiera through CaptureCountNodes and
    ''' then advanced by GetNewCounter to hand out new ids.
    ''' </summary>
    Private nCounterNodes As Long = 0

    Private oCon As Priradex.Data.IConnection

    ''' <summary>
    ''' Scratch fields shared between a public tree operation and its NodeVisited handler: the
    ''' parent to find (AddNode), the parent found (RemoveNode) or the matching node
    ''' (EsisteArticolo). The operations reset them to Nothing after use.
    ''' </summary>
    Private oTempNode As clsNodeTastiera
    Private oNodeAction As clsNodeTastiera

    Private cCurrDescr As String = ""
    ''' <summary>
    ''' Article whose id CaptureSearchArticolo compares against during EsisteArticolo.
    ''' </summary>
    Private oCurrArticolo As ClassiArticoli.clsArticolo

    Private nIdTipoListino As Long = 0
    Private cIdValuta As String = ""

    ''' <summary>
    ''' Cleared at the end of InitTastiera and after a successful node save; set by tree edits,
    ''' GetNewCounter and the BackGroundImage setter.
    ''' </summary>
    Private lNeedToSave As Boolean = False
    ''' <summary>
    ''' True when the tipo column is null or 0. The save methods write it back as 0 for True and 1
    ''' for False.
    ''' </summary>
    Private lViewFix As Boolean = True
    ''' <summary>
    ''' Chosen by one constructor; it selects which image column GetTableFullNodiTastieraLoad reads
    ''' and is passed on to the nodes it creates.
    ''' </summary>
    Private lLoadingForEdit As Boolean = False
    Private lLoading As Boolean = False


    ''' <summary>
    ''' Read from the screen_mode column only when both stored screen dimensions are positive;
    ''' otherwise it stays Normal.
    ''' </summary>
    Private nScreenMode As DefScreenMode = DefScreenMode.Normal
    Private oPreferredSizeScreen As New System.Drawing.Size(0, 0)

    ''' <summary>
    ''' The numeric values are what is stored in the screen_mode column. InitTastiera matches a
    ''' stored number against them, and the save methods write CLng of the current value.
    ''' </summary>
    Public Enum DefScreenMode As Long
        Normal = 0
        Exact = 1
        Proportional = 2
        FixedProportional = 3
    End Enum

    ''' <summary>
    ''' Does not touch the database; Root stays Nothing until it is assigned, and VisitaAlbero needs
    ''' a root.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long)
        MyBase.New()
        nIdTastiera = IdTastiera
    End Sub

    Public Sub New(ByVal IdTastiera As Long, ByVal Descr As String)
        MyBase.New()
        nIdTastiera = IdTastiera
        cDescr = Descr
    End Sub

    ''' <summary>
    ''' Loads immediately, with price list type 0 and an empty currency code passed on to the nodes.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal Connection As Priradex.Data.IConnection)
        MyBase.New()
        nIdTastiera = IdTastiera
        oCon = Connection
        nIdTipoListino = 0
        cIdValuta = ""
        Call InitTastiera()
    End Sub

    Public Sub New(ByVal IdTastiera As Long, ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipoListino As Long, ByVal cIdValuta As String)
        MyBase.New()
        nIdTastiera = IdTastiera
        oCon = Connection
        Me.nIdTipoListino = nIdTipoListino
        Me.cIdValuta = cIdValuta
        Call InitTastiera()
    End Sub

    ''' <summary>
    ''' The currency is taken from the default returned by clsValuta, replacing the literal set just
    ''' before. oLoader is used without a Nothing check, so it must be supplied. It is handed this
    ''' instance before InitTastiera, and InitTastiera passes it on to LoadTastiera.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal Connection As Priradex.Data.IConnection, ByVal oLoader As ClassiArticolo.clsTastieraLoaderTrack, ByVal LoadingForEdit As Boolean)
        MyBase.New()
        nIdTastiera = IdTastiera
        oCon = Connection
        nIdTipoListino = 0
        cIdValuta = "EUR"
        cIdValuta = ClassiArticoli.clsValuta.GetValutaDefault(Connection).IdValuta()
        oLoader.SetTastieraHandler(Me)
        lLoadingForEdit = LoadingForEdit
        Call InitTastiera(oLoader)
    End Sub

    'Costruttore che usa il clsTastieraLoaderTrack
    Public Sub New(ByVal IdTastiera As Long, ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipoListino As Long, ByVal cIdValuta As String, ByVal oLoader As ClassiArticolo.clsTastieraLoaderTrack)
        ' Same as the overload with price list and currency, plus an optional loader. When the
        ' loader is given, it is bound to this instance before the load starts.
        MyBase.New()
        nIdTastiera = IdTastiera
        oCon = Connection
        Me.nIdTipoListino = nIdTipoListino
        Me.cIdValuta = cIdValuta
        If oLoader IsNot Nothing Then
            oLoader.SetTastieraHandler(Me)
        End If
        Call InitTastiera(oLoader)
    End Sub

    ''' <summary>
    ''' Copies ids, connection, counter and ViewFix from another instance without reading the
    ''' database. Descr, screen mode and preferred size are not copied and keep their defaults. The
    ''' tree is taken with CloneMe rather than by sharing the same root reference.
    ''' </summary>
    Public Sub New(ByVal oParTastiera As ClassiArticolo.clsTastiera)
        MyBase.New()
        nIdTastiera = oParTastiera.IdTastiera
        oCon = oParTastiera.Connection
        nIdTipoListino = oParTastiera.IdTipoListino
        cIdValuta = oParTastiera.IdValuta
        nCounterNodes = oParTastiera.CounterNodes
        ViewFix = oParTastiera.ViewFix
        'Congelo l'albero
        If oParTastiera.Root IsNot Nothing Then
            oRoot = oParTastiera.oRoot.CloneMe()
        End If
    End Sub

    ''' <summary>
    ''' Releases the tree and clears the per-instance state. The Connection reference is left in
    ''' place. GetTotalMemory(True) forces a full collection before and after, and any error raised
    ''' while disposing the root is ignored.
    ''' </summary>
    Public Sub Dispose()
        System.GC.GetTotalMemory(True)
        Try
            If oRoot IsNot Nothing Then
                oRoot.Dispose()
            End If
        Catch ex As Exception
            'Non faccio niente
        End Try

        nIdTastiera = 0
        cDescr = ""
        oRoot = Nothing
        nCounterNodes = 0
        oTempNode = Nothing
        oNodeAction = Nothing
        cCurrDescr = ""
        oCurrArticolo = Nothing
        Try
            System.GC.Collect()
        Catch ex As Exception
            'Non faccio niente
        End Try
        System.GC.GetTotalMemory(True)
    End Sub

    ''' <summary>
    ''' Returns True if any node on any keyboard references the article. Any error, including a
    ''' failed query, yields False, so a caller cannot tell "not used" from "could not check".
    ''' </summary>
    Public Shared Function CheckArticolo(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long) As Boolean
        Dim lRet As Boolean = False
        Try
            Dim oRs As Priradex.Data.IRecordSet
            Dim oPars As New Priradex.Data.clsParameters(":pIDARTICOLO", IdArticolo)
            oRs = Connection.ExecuteQuery("SELECT IDNODO FROM NODI_TASTIERA WHERE IDARTICOLO = :pIDARTICOLO", oPars)
            lRet = Not oRs.EOF()
            oRs.Close()
        Catch ex As Exception
            'Non faccio niente
        End Try
        Return lRet
    End Function


    ''' <summary>
    ''' Like CheckArticolo, but only counts nodes on keyboards linked in TASTIERE_POSTAZIONI to the
    ''' workstation whose id is stored as text in PROPRIETA_GENERALI under WEB_POSTAZIONE. That is
    ''' why the numeric IDPOSTAZIONE is turned into trimmed text before comparing.
    ''' </summary>
    Public Shared Function CheckArticoloWEB(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long) As Boolean
        Dim lRet As Boolean = False
        Try

            Dim cSQL As New System.Text.StringBuilder
            cSQL.Append("SELECT")
            cSQL.Append(" NODI_TASTIERA.IDARTICOLO")
            cSQL.Append(" FROM")
            cSQL.Append(" TASTIERE_POSTAZIONI, NODI_TASTIERA, PROPRIETA_GENERALI")
            cSQL.Append(" WHERE")
            cSQL.Append(" PROPRIETA_GENERALI.PROPRIETA = 'WEB_POSTAZIONE'")
            cSQL.Append(" AND")
            cSQL.Append(" TRIM(TO_CHAR(TASTIERE_POSTAZIONI.IDPOSTAZIONE)) = PROPRIETA_GENERALI.VALORE")
            cSQL.Append(" AND")
            cSQL.Append(" NODI_TASTIERA.IDTASTIERA = TASTIERE_POSTAZIONI.IDTASTIERA")
            cSQL.Append(" AND")
            cSQL.Append(" NODI_TASTIERA.IDARTICOLO = :pIDARTICOLO")

            Dim oRs As Priradex.Data.IRecordSet
            Dim oPars As New Priradex.Data.clsParameters(":pIDARTICOLO", IdArticolo)
            oRs = Connection.ExecuteQuery(cSQL.ToString, oPars)
            lRet = Not oRs.EOF()
            oRs.Close()
        Catch ex As Exception
            'Non faccio niente
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Replaces the image of every node, on every keyboard, that references the article. When
    ''' oImage is Nothing, the image columns are cleared. Otherwise the full JPEG and a small copy
    ''' are stored and the image is enabled. Returns True only if every row was handled; an error
    ''' part way leaves the earlier rows changed and returns False.
    ''' </summary>
    Public Shared Function SaveImageArticolo(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long, ByVal oImage As System.Drawing.Image) As Boolean
        Dim lRet As Boolean = False

        Try
            Dim oRs As Priradex.Data.IRecordSet
            ' NVL turns missing sizes into 0. The stored width and height later become the target
            ' size of the small image.
            oRs = Connection.ExecuteQuery("SELECT IDTASTIERA, IDNODO, NVL(IMAGE_WIDTH,0) AS IMAGE_WIDTH, NVL(IMAGE_HEIGHT,0) AS IMAGE_HEIGHT FROM NODI_TASTIERA WHERE IDARTICOLO = :pIDARTICOLO", New Priradex.Data.clsParameters(":pIDARTICOLO", IdArticolo))
            Dim cSQL As String = ""
            Dim oPars As Priradex.Data.clsParameters
            Dim nIdNodo As Long = 0
            Dim nIdTastiera As Long = 0
            Dim nImageWidth As Long = 0
            Dim nImageHeight As Long = 0

            Do Until oRs.EOF()
                nIdTastiera = CType(oRs.Fields("idtastiera").Value, Long)
                nIdNodo = CType(oRs.Fields("idnodo").Value, Long)
                nImageWidth = CType(oRs.Fields("image_width").Value, Long)
                nImageHeight = CType(oRs.Fields("image_height").Value, Long)

                If oImage Is Nothing Then
                    cSQL = "update nodi_tastiera set "
                    cSQL &= " image = null, "
                    cSQL &= " image_enabled = 0,"
                    cSQL &= " small_image = null,"
                    cSQL &= " image_format = null,"
                    cSQL &= " image_width = 0,"
                    cSQL &= " image_height = 0"
                    cSQL &= " where "
                    cSQL &= " idtastiera = :pIDTASTIERA and idnodo = :pIDNODO"

                    oPars = New Priradex.Data.clsParameters
                    oPars.Add(":pIDTASTIERA", nIdTastiera)
                    oPars.Add(":pIDNODO", nIdNodo)

                    Connection.ExecuteNonQuery(cSQL, oPars, True)
                Else
                    Dim oMemoryStream As System.IO.MemoryStream = New System.IO.MemoryStream()
                    ' The image is first encoded as JPEG into memory so it can be compared with a
                    ' re-encoded copy.
                    oImage.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Jpeg)

                    ' ImageResizer re-encodes the JPEG into oMemoryStream2. DisposeSourceObject
                    ' lets the job dispose the temporary Bitmap built on the first stream.
                    Dim oJob As ImageResizer.ImageJob = New ImageResizer.ImageJob()
                    oJob.Instructions = New ImageResizer.Instructions("format=jpg")
                    oJob.DisposeSourceObject = True

                    Dim oMemoryStream2 As New System.IO.MemoryStream
                    oJob.Source = New System.Drawing.Bitmap(oMemoryStream)
                    oJob.Dest = oMemoryStream2
                    oJob.Build()

                    ' Keeps the shorter encoding. For example, a 40,000-byte original against a
                    ' 52,000-byte re-encoding keeps the original, and the unused stream is
                    ' disposed.
                    If oMemoryStream.Length < oMemoryStream2.Length Then
                        oMemoryStream2.Dispose()
                        oMemoryStream2 = oMemoryStream
                    End If

                    ' SaveStream takes its row filter as plain text, so the two numeric ids are
                    ' concatenated here instead of being bound as parameters.
                    cSQL = "idtastiera = " & nIdTastiera.ToString & " and idnodo = " & nIdNodo.ToString
                    Connection.SaveStream("nodi_tastiera", "image", cSQL, oMemoryStream2)

                    oPars = New Priradex.Data.clsParameters
                    oPars.Add(":pIDTASTIERA", nIdTastiera)
                    oPars.Add(":pIDNODO", nIdNodo)

                    cSQL = "update nodi_tastiera set"
                    cSQL &= " image_enabled = 1"
                    cSQL &= " where idtastiera = :pIDTASTIERA and idnodo = :pIDNODO"

                    Connection.ExecuteNonQuery(cSQL, oPars, True)

                    ' The small copy is sized to the node's stored image_width and image_height.
                    ' CreateStreamSmallImageSize returns Nothing on any failure, and then the full
                    ' image is written into small_image as well.
                    Dim oValue As New System.Drawing.Size(CInt(nImageWidth), CInt(nImageHeight))
                    Dim oImageSmall As System.IO.MemoryStream = ClassiArticolo.clsTastiera.CreateStreamSmallImageSize(oMemoryStream, oImage, oValue, System.Drawing.Imaging.ImageFormat.Jpeg)
                    If oImageSmall IsNot Nothing Then
                        cSQL = " idtastiera = " & nIdTastiera.ToString & " and idnodo = " & nIdNodo.ToString
                        Connection.SaveStream("nodi_tastiera", "small_image", cSQL, oImageSmall)
                    Else
                        cSQL = " idtastiera = " & nIdTastiera.ToString & " and idnodo = " & nIdNodo.ToString
                        Connection.SaveStream("nodi_tastiera", "small_image", cSQL, oMemoryStream2)
                    End If

                    oMemoryStream.Dispose()
                    oMemoryStream2.Dispose()
                End If
                oRs.MoveNext()
            Loop

            oRs.Close()
            lRet = True
        Catch ex As Exception

        End Try
        Return lRet
    End Function

    'inizializzazione tastiera
    Private Function InitTastiera(Optional ByVal oLoader As ClassiArticolo.clsTastieraLoaderTrack = Nothing) As Boolean
        Dim lRet As Boolean = False

        lLoading = True

        LogLoadingTastiera("InitTastiera START", Nothing)

        Try
            ' If the connection still is not open after this, the whole load is skipped and Root
            ' keeps whatever it held.
            If Connection.State <> ConnectionState.Open Then
                LogLoadingTastiera("InitTastiera OpenConnection", Nothing)
                Connection.Open()
            End If

            If Connection.State = ConnectionState.Open Then
                LogLoadingTastiera("InitTastiera query", Nothing)

                ' IdTastiera is a Long, so concatenating it produces only digits.
                Dim cSQL As String = "select * from tastiere where idtastiera = " & IdTastiera.ToString()
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
                If Not oRs.EOF Then
                    LogLoadingTastiera("InitTastiera trovato", Nothing)

                    Descr = oRs.Fields("descr").Value.ToString()

                    ' A null or 0 tipo means a fixed view; for example, tipo 1 sets lViewFix to
                    ' False.
                    If oRs.Fields("tipo").IsNull OrElse oRs.Fields("tipo").Value = 0 Then
                        lViewFix = True
                    Else
                        lViewFix = False
                    End If

                    nScreenMode = DefScreenMode.Normal
                    ' The preferred size and mode are applied only when both dimensions are
                    ' positive. For example, 1024 and 768 with screen_mode 2 give Proportional. A
                    ' width without a height leaves the size at 0,0 and the mode Normal.
                    If Not oRs.Fields("screen_width").IsNull() AndAlso oRs.Fields("screen_width").Value > 0 AndAlso Not oRs.Fields("screen_height").IsNull() AndAlso oRs.Fields("screen_height").Value > 0 Then
                        oPreferredSizeScreen = New System.Drawing.Size(CType(oRs.Fields("screen_width").Value, Integer), CType(oRs.Fields("screen_height").Value, Integer))
                        If Not oRs.Fields("screen_mode").IsNull() Then
                            ' The stored number is compared with each enum value; a number outside
                            ' 0 to 3 leaves the mode at Normal.
                            For Each oItem As DefScreenMode In [Enum].GetValues(GetType(DefScreenMode))
                                If CLng(oItem) = oRs.Fields("screen_mode").Value Then
                                    nScreenMode = oItem
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                End If

                oRs.Close()

                LogLoadingTastiera("InitTastiera LoadTastiera", Nothing)
                ' Runs even when no header row was found, so the nodes of the id are still loaded
                ' and Descr stays as it was.
                Call LoadTastiera(oLoader)
            End If
        Catch ex As Exception
            lRet = False
            LogLoadingTastiera("InitTastiera Error", ex)
        End Try

        LogLoadingTastiera("InitTastiera END", Nothing)

        lLoading = False
        NeedToSave = False
        Return lRet
    End Function

    ''' <summary>Traces the steps of a keyboard load (threads log together, one line at a time).</summary>
    Public Shared Sub LogLoadingTastiera(ByVal Message As String, ByVal oError As Exception)
        ' Each line holds the time to the millisecond, the managed thread id in brackets, the
        ' message, and the exception text when one is given.
        SyncLock oObjectLockLogLoadTastiera
            Trace.WriteLine(Date.Now.ToString("HH:mm:ss.fff") & " [" & Threading.Thread.CurrentThread.ManagedThreadId.ToString & "] " & Message & If(oError Is Nothing, "", " " & oError.ToString))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Shared by all instances, so log lines from every keyboard being loaded on any thread are
    ''' written one at a time.
    ''' </summary>
    Private Shared oObjectLockLogLoadTastiera As New Object


    ''' <summary>
    ''' Reads every node row of this keyboard in one query, ordered by parent and then by id, for
    ''' use by the loader. In edit mode it reads the full image. Otherwise it reads the small image,
    ''' falling back to the full one through NVL. When the global flag disables image loading, the
    ''' column is read as null. Any error returns Nothing.
    ''' </summary>
    Private Function GetTableFullNodiTastieraLoad() As DataTable
        Dim oRet As DataTable = Nothing
        Try

            Dim cSQL As String = ""
            cSQL = "select"
            cSQL &= " idtastiera, idnodo, idnodo_padre,"
            cSQL &= " descr,"
            cSQL &= " tipo,"
            cSQL &= " idarticolo,"
            cSQL &= " autosize,"
            cSQL &= " backcolor,"
            cSQL &= " forecolor,"
            cSQL &= " font_name,"
            cSQL &= " font_size,"
            cSQL &= " font_bold,"
            cSQL &= " font_underline,"
            cSQL &= " font_italic,"
            cSQL &= " text_align,"
            cSQL &= " image_align,"
            cSQL &= " text_image_relation,"
            cSQL &= " top, left, width, height,"
            'Aggiungo la Lettura dell'immagine
            If lLoadingForEdit Then
                If ClassiArticolo.clsFlagLoadImageTastiera.LoadImageTastiera Then
                    cSQL &= " image,"
                Else
                    cSQL &= " null as image,"
                End If
            Else
                'Spostamento Immagine 
                If ClassiArticolo.clsFlagLoadImageTastiera.LoadImageTastiera Then
                    cSQL &= " nvl(small_image,image) as image,"
                Else
                    cSQL &= " null as image,"
                End If
            End If
            cSQL &= " image_format,"
            cSQL &= " image_width,"
            cSQL &= " image_height,"
            cSQL &= " background_image,"
            cSQL &= " background_image_layout,"
            cSQL &= " grid_width"
            cSQL &= " from nodi_tastiera where idtastiera = :pIDTASTIERA ORDER BY IDNODO_PADRE, IDNODO"

            Dim oPars As New Priradex.Data.clsParameters
            oPars.Add(":pIDTASTIERA", IdTastiera)
            oRet = Connection.ExecuteQuery(cSQL, oPars)

        Catch ex As Exception

        End Try
        Return oRet
    End Function


    ''' <summary>
    ''' Puts a cached edit image on a visited node. The changed flag is reset afterwards because
    ''' only restoring a cached image must not make the node count as modified on the next save.
    ''' </summary>
    Private Sub CaptureNodeVisitedSetImageInEdit(oNode As clsNodeTastiera)
        If ListImageNodiTastieraEdit IsNot Nothing AndAlso ListImageNodiTastieraEdit.ContainsKey(oNode.IdNodo) Then
            oNode.ImageNodo = ListImageNodiTastieraEdit(oNode.IdNodo).Image
            oNode.NodoIsChangedToSave = False
        End If
    End Sub

    'CARICAMENTO TASTIERA
    Private Function LoadTastiera(Optional ByVal oLoader As ClassiArticolo.clsTastieraLoaderTrack = Nothing) As Boolean
        Dim lRet As Boolean = True

        nCounterNodes = 0

        Try
            If Connection.State <> ConnectionState.Open Then
                Connection.Open()
            End If

            If Connection.State = ConnectionState.Open Then

                If oLoader IsNot Nothing Then
                    'Carico la table con tutti i nodi completa di immagini
                    If oLoader.TableFullNodiTastieraLoad IsNot Nothing Then
                        ' Any table left from an earlier load is disposed before it is replaced,
                        ' so each load starts from fresh rows.
                        oLoader.TableFullNodiTastieraLoad.Dispose()
                    End If
                    oLoader.TableFullNodiTastieraLoad = GetTableFullNodiTastieraLoad()
                End If

                Dim cSQL As String = "select idnodo from nodi_tastiera where idtastiera = :pIDTASTIERA and  idnodo_padre = 0"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDTASTIERA", IdTastiera))
                If Not oRs.EOF Then
                    LogLoadingTastiera("LoadTastiera Inizio caricamento Root", Nothing)
                    ' Only the first row with idnodo_padre = 0 is used as the root if several
                    ' exist.
                    oRoot = New clsNodeTastiera(IdTastiera, CType(oRs.Fields("idnodo").Value, Long), Connection, nIdTipoListino, cIdValuta, lLoadingForEdit, oLoader)
                    lRet = True
                Else
                    LogLoadingTastiera("LoadTastiera Root non trovata", Nothing)
                    ' No root row exists, so an empty root with id 1 is created. After the
                    ' counting walk below, the counter is 1 and the first GetNewCounter returns 2.
                    oRoot = New clsNodeTastiera(IdTastiera, 1, "Root", clsNodeTastiera.DefTypeOfNodeTastiera.Undefined, lLoadingForEdit)
                    lRet = True
                End If
                oRs.Close()

                LogLoadingTastiera("LoadTastiera Fine caricamento", Nothing)

                If lRet Then
                    LogLoadingTastiera("LoadTastiera VisitaAlbero", Nothing)

                    ' Walks the fresh tree to set nCounterNodes to the highest node id. The
                    ' handler is removed right afterwards so later walks do not recount.
                    AddHandler NodeVisited, AddressOf CaptureCountNodes
                    Call VisitaAlbero()
                    RemoveHandler NodeVisited, AddressOf CaptureCountNodes

                    LogLoadingTastiera("LoadTastiera Fine VisitaAlbero", Nothing)
                End If
            End If

        Catch ex As Exception
            lRet = False
            LogLoadingTastiera("LoadTastiera Error", ex)
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Attaches oNodeAction under the node whose id equals the requested parent, keyed by the
    ''' child's id as text. Matching is by id, not by reference. A child key already present makes
    ''' Collection.Add throw, and the exception leaves AddNode through the walk.
    ''' </summary>
    Private Sub CaptureAddNode(ByVal oNode As clsNodeTastiera)
        If oNode.IdNodo = oTempNode.IdNodo Then
            oNode.NodeChilds.Add(oNodeAction, oNodeAction.IdNodo.ToString)
            RaiseEvent NodeAdded(oNode)
        End If
    End Sub

    ''' <summary>
    ''' Only records the parent of the node to remove. RemoveNode removes it after the walk, so the
    ''' child list is not changed while the walk is still iterating it.
    ''' </summary>
    Private Sub CaptureRemoveNode(ByVal oNode As clsNodeTastiera)
        If oNode.IdNodo = oNodeAction.IdNodo Then
            oTempNode = oNode.NodoPadre
        End If
    End Sub

    ''' <summary>
    ''' Keeps the maximum rather than a count. For example, ids 1, 5 and 3 give 5, so new ids start
    ''' at 6 even if ids are missing in between.
    ''' </summary>
    Private Sub CaptureCountNodes(ByVal oNode As clsNodeTastiera)
        nCounterNodes = Math.Max(nCounterNodes, oNode.IdNodo)
    End Sub

    Private oTableCompareSave As Priradex.Data.IRecordSet = Nothing
    ''' <summary>
    ''' Comparison sets keyed by CreateItemCompareOnSave. _DEL starts with every stored row, and
    ''' whatever remains after the comparison walk is deleted. _INS and _UPD collect the nodes to
    ''' insert and to update.
    ''' </summary>
    Private oOldNodesTo_DEL As New Dictionary(Of String, Dictionary(Of String, Long))
    Private oOldNodesTo_INS As New Dictionary(Of String, Dictionary(Of String, Long))
    Private oOldNodesTo_UPD As New Dictionary(Of String, Dictionary(Of String, Long))
    ''' <summary>
    ''' Progress counters reported through EventSaveNode during SaveNodesTastiera.
    ''' </summary>
    Private nContatoreOperazioniSave As Long = 0
    Private nMaxNumeroOperazioniSave As Long = 0
    ''' <summary>
    ''' Set by SaveSingleNode when any node fails. SaveNodesTastiera checks it after the save walk.
    ''' </summary>
    Private lSaveNodeFailed As Boolean = False

    ''' <summary>
    ''' Writes one node according to the TypeActionOnSave that CompareSingleNodeToSave set: an
    ''' insert or an update, each followed by a commit, and then the image streams. Parameters are
    ''' built for every node, but a node marked Undefined runs no statement and only has its flags
    ''' cleared.
    ''' </summary>
    Private Sub SaveSingleNode(ByVal oNode As clsNodeTastiera)
        Try
            If Not oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Undefined Then
                nContatoreOperazioniSave += 1
                If oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Insert Then
                    RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, "Inserimento " & oNode.Descr, oNode.ImageNodo)
                ElseIf oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Update Then
                    RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, "Modifica    " & oNode.Descr, oNode.ImageNodo)
                End If
            End If

            Dim oPars As New Priradex.Data.clsParameters
            Dim cSQL As Object = ""

            oPars.Add(":pIDTASTIERA", IdTastiera)
            oPars.Add(":pIDNODO", oNode.IdNodo)
            ' The root is written with parent 0, the value LoadTastiera looks for to find the
            ' root.
            If oNode.NodoPadre Is Nothing Then
                oPars.Add(":pIDNODO_PADRE", 0)
            Else
                oPars.Add(":pIDNODO_PADRE", oNode.NodoPadre.IdNodo)
            End If
            oPars.Add(":pDESCR", oNode.Descr)
            oPars.Add(":pTIPO", oNode.TypeOfNode())

            ' The idarticolo column holds the article id. For a button without an article it holds
            ' the id of the keyboard function from clsCatalogoFunzioniEvBox, and otherwise 0.
            If oNode.Articolo Is Nothing Then
                If oNode.Button Is Nothing Then
                    oPars.Add(":pIDARTICOLO", 0)
                Else
                    If oNode.FunzioneTastiera Is Nothing Then
                        oPars.Add(":pIDARTICOLO", 0)
                    Else
                        oPars.Add(":pIDARTICOLO", clsCatalogoFunzioniEvBox.GetIdFunzione(oNode.FunzioneTastiera.Codice))
                    End If
                End If
            Else
                If oNode.Button Is Nothing Then
                    oPars.Add(":pIDARTICOLO", oNode.Articolo.IdArticolo)
                Else
                    oPars.Add(":pIDARTICOLO", oNode.Articolo.IdArticolo)
                End If
            End If

            ' Layout parameters exist only for nodes with a button, matching the statements below,
            ' which list these columns only in that case.
            If oNode.Button IsNot Nothing Then
                oPars.Add(":pAUTOSIZE", 0)

                oPars.Add(":pBACKCOLOR", oNode.Button.BackColor.ToArgb)
                oPars.Add(":pFORECOLOR", oNode.Button.ForeColor.ToArgb)

                oPars.Add(":pFONT_NAME", oNode.Button.Font.Name)
                oPars.Add(":pFONT_SIZE", oNode.Button.Font.Size)
                oPars.Add(":pFONT_BOLD", IIf(oNode.Button.Font.Bold, 1, 0))
                oPars.Add(":pFONT_UNDERLINE", IIf(oNode.Button.Font.Underline, 1, 0))
                oPars.Add(":pFONT_ITALIC", IIf(oNode.Button.Font.Italic, 1, 0))

                ' The stored codes are the numeric values of the ContentAlignment members (TopLeft
                ' 1 up to BottomRight 1024), so a stored value converts straight back to the enum.
                Select Case oNode.Button.TextAlign
                    Case System.Drawing.ContentAlignment.BottomCenter
                        oPars.Add(":pTEXT_ALIGN", 512)
                    Case System.Drawing.ContentAlignment.BottomLeft
                        oPars.Add(":pTEXT_ALIGN", 256)
                    Case System.Drawing.ContentAlignment.BottomRight
                        oPars.Add(":pTEXT_ALIGN", 1024)
                    Case System.Drawing.ContentAlignment.MiddleCenter
                        oPars.Add(":pTEXT_ALIGN", 32)
                    Case System.Drawing.ContentAlignment.MiddleLeft
                        oPars.Add(":pTEXT_ALIGN", 16)
                    Case System.Drawing.ContentAlignment.MiddleRight
                        oPars.Add(":pTEXT_ALIGN", 64)
                    Case System.Drawing.ContentAlignment.TopCenter
                        oPars.Add(":pTEXT_ALIGN", 2)
                    Case System.Drawing.ContentAlignment.TopLeft
                        oPars.Add(":pTEXT_ALIGN", 1)
                    Case System.Drawing.ContentAlignment.TopRight
                        oPars.Add(":pTEXT_ALIGN", 4)
                    Case Else
                        oPars.Add(":pTEXT_ALIGN", 0)
                End Select

                ' Same coding as text_align, applied to the image alignment.
                Select Case oNode.Button.ImageAlign
                    Case System.Drawing.ContentAlignment.BottomCenter
                        oPars.Add(":pIMAGE_ALIGN", 512)
                    Case System.Drawing.ContentAlignment.BottomLeft
                        oPars.Add(":pIMAGE_ALIGN", 256)
                    Case System.Drawing.ContentAlignment.BottomRight
                        oPars.Add(":pIMAGE_ALIGN", 1024)
                    Case System.Drawing.ContentAlignment.MiddleCenter
                        oPars.Add(":pIMAGE_ALIGN", 32)
                    Case System.Drawing.ContentAlignment.MiddleLeft
                        oPars.Add(":pIMAGE_ALIGN", 16)
                    Case System.Drawing.ContentAlignment.MiddleRight
                        oPars.Add(":pIMAGE_ALIGN", 64)
                    Case System.Drawing.ContentAlignment.TopCenter
                        oPars.Add(":pIMAGE_ALIGN", 2)
                    Case System.Drawing.ContentAlignment.TopLeft
                        oPars.Add(":pIMAGE_ALIGN", 1)
                    Case System.Drawing.ContentAlignment.TopRight
                        oPars.Add(":pIMAGE_ALIGN", 4)
                    Case Else
                        oPars.Add(":pIMAGE_ALIGN", 0)
                End Select

                ' Stored values equal the TextImageRelation enum values, from Overlay 0 to
                ' TextBeforeImage 8; these five cases cover every member.
                Select Case oNode.Button.TextImageRelation
                    Case System.Windows.Forms.TextImageRelation.ImageAboveText
                        oPars.Add(":pTEXT_IMAGE_RELATION", 1)
                    Case System.Windows.Forms.TextImageRelation.ImageBeforeText
                        oPars.Add(":pTEXT_IMAGE_RELATION", 4)
                    Case System.Windows.Forms.TextImageRelation.Overlay
                        oPars.Add(":pTEXT_IMAGE_RELATION", 0)
                    Case System.Windows.Forms.TextImageRelation.TextAboveImage
                        oPars.Add(":pTEXT_IMAGE_RELATION", 2)
                    Case System.Windows.Forms.TextImageRelation.TextBeforeImage
                        oPars.Add(":pTEXT_IMAGE_RELATION", 8)
                End Select

                oPars.Add(":pTOP", oNode.Button.Top)
                oPars.Add(":pLEFT", oNode.Button.Left)
                oPars.Add(":pWIDTH", oNode.Button.Width)
                oPars.Add(":pHEIGHT", oNode.Button.Height)

                ' Stored values equal the ImageLayout enum values: None 0, Tile 1, Center 2,
                ' Stretch 3, Zoom 4.
                Select Case oNode.Button.BackgroundImageLayout
                    Case System.Windows.Forms.ImageLayout.Center
                        cSQL &= " 2,"
                        oPars.Add(":pBACKGROUND_IMAGE_LAYOUT", 2)
                    Case System.Windows.Forms.ImageLayout.None
                        oPars.Add(":pBACKGROUND_IMAGE_LAYOUT", 0)
                    Case System.Windows.Forms.ImageLayout.Stretch
                        oPars.Add(":pBACKGROUND_IMAGE_LAYOUT", 3)
                    Case System.Windows.Forms.ImageLayout.Tile
                        oPars.Add(":pBACKGROUND_IMAGE_LAYOUT", 1)
                    Case System.Windows.Forms.ImageLayout.Zoom
                        oPars.Add(":pBACKGROUND_IMAGE_LAYOUT", 4)
                    Case Else
                        oPars.Add(":pBACKGROUND_IMAGE_LAYOUT", 0)
                End Select

                oPars.Add(":pGRID_WIDTH", oNode.GridWidth)
            End If


            ' Image metadata: the format comes from the node, and the size is the button's view
            ' size rather than the size of the image itself. Without an image, the row is written
            ' as disabled with size 0 by 0.
            If oNode.Button Is Nothing Then
                ' A node without a Button has no image columns.
            ElseIf oNode.Articolo IsNot Nothing Then
                If oNode.Button.Image Is Nothing Then
                    oPars.Add(":pIMAGE_FORMAT", "")
                    oPars.Add(":pIMAGE_ENABLED", 0)

                    oPars.Add(":pIMAGE_WIDTH", 0)
                    oPars.Add(":pIMAGE_HEIGHT", 0)
                Else
                    oPars.Add(":pIMAGE_FORMAT", oNode.ImageFormat.ToString)
                    oPars.Add(":pIMAGE_ENABLED", 1)
                    oPars.Add(":pIMAGE_WIDTH", oNode.Button.ViewImageSize.Width)
                    oPars.Add(":pIMAGE_HEIGHT", oNode.Button.ViewImageSize.Height)
                End If
            Else
                If oNode.Button.Image Is Nothing Then
                    oPars.Add(":pIMAGE_FORMAT", "")
                    oPars.Add(":pIMAGE_ENABLED", 0)
                    oPars.Add(":pIMAGE_WIDTH", 0)
                    oPars.Add(":pIMAGE_HEIGHT", 0)
                Else
                    oPars.Add(":pIMAGE_FORMAT", oNode.ImageFormat.ToString)
                    oPars.Add(":pIMAGE_ENABLED", 1)
                    oPars.Add(":pIMAGE_WIDTH", oNode.Button.ViewImageSize.Width)
                    oPars.Add(":pIMAGE_HEIGHT", oNode.Button.ViewImageSize.Height)
                End If
            End If

            ' Without a button, only the six identity columns are inserted, so the layout and
            ' image columns take their database defaults.
            If oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Insert Then
                cSQL = "insert into nodi_tastiera"
                cSQL &= " ("
                cSQL &= " idtastiera,"
                cSQL &= " idnodo,"
                cSQL &= " idnodo_padre,"
                cSQL &= " descr,"
                cSQL &= " tipo,"
                If oNode.Button Is Nothing Then
                    cSQL &= " idarticolo)"
                Else
                    cSQL &= " idarticolo,"

                    cSQL &= " autosize,"

                    cSQL &= " backcolor,"
                    cSQL &= " forecolor,"

                    cSQL &= " font_name,"
                    cSQL &= " font_size,"
                    cSQL &= " font_bold,"
                    cSQL &= " font_underline,"
                    cSQL &= " font_italic,"

                    cSQL &= " text_align,"
                    cSQL &= " image_align,"

                    cSQL &= " text_image_relation,"

                    cSQL &= " top,"
                    cSQL &= " left,"
                    cSQL &= " width,"
                    cSQL &= " height,"

                    cSQL &= " background_image_layout,"

                    cSQL &= " grid_width,"

                    cSQL &= " image_format,"
                    cSQL &= " image_enabled,"
                    cSQL &= " image_width,"
                    cSQL &= " image_height"
                    cSQL &= " )"
                End If
                cSQL &= " values"
                cSQL &= " ("
                cSQL &= " :pIDTASTIERA,"
                cSQL &= " :pIDNODO,"
                cSQL &= " :pIDNODO_PADRE,"
                cSQL &= " :pDESCR,"
                cSQL &= " :pTIPO,"
                If oNode.Button Is Nothing Then
                    cSQL &= " :pIDARTICOLO)"
                Else
                    cSQL &= " :pIDARTICOLO,"

                    cSQL &= " :pAUTOSIZE,"

                    cSQL &= " :pBACKCOLOR,"
                    cSQL &= " :pFORECOLOR,"

                    cSQL &= " :pFONT_NAME,"
                    cSQL &= " :pFONT_SIZE,"
                    cSQL &= " :pFONT_BOLD,"
                    cSQL &= " :pFONT_UNDERLINE,"
                    cSQL &= " :pFONT_ITALIC,"

                    cSQL &= " :pTEXT_ALIGN,"
                    cSQL &= " :pIMAGE_ALIGN,"

                    cSQL &= " :pTEXT_IMAGE_RELATION,"

                    cSQL &= " :pTOP,"
                    cSQL &= " :pLEFT,"
                    cSQL &= " :pWIDTH,"
                    cSQL &= " :pHEIGHT,"

                    cSQL &= " :pBACKGROUND_IMAGE_LAYOUT,"

                    cSQL &= " :pGRID_WIDTH,"

                    cSQL &= " :pIMAGE_FORMAT,"
                    cSQL &= " :pIMAGE_ENABLED,"
                    cSQL &= " :pIMAGE_WIDTH,"
                    cSQL &= " :pIMAGE_HEIGHT"
                    cSQL &= " )"
                End If

                ' Each node is committed on its own, so nodes saved before a later failure stay in
                ' the database.
                Connection.ExecuteNonQuery(CStr(cSQL), oPars, False)
                Connection.ExecuteNonQuery("commit", False)

            ElseIf oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Update Then
                ' The update also moves the node under its current parent, because idnodo_padre is
                ' rewritten from the tree.
                cSQL = "update nodi_tastiera"
                cSQL &= " set "
                cSQL &= " idnodo_padre = :pIDNODO_PADRE,"
                cSQL &= " descr = :pDESCR,"
                cSQL &= " tipo = :pTIPO,"
                If oNode.Button Is Nothing Then
                    cSQL &= " idarticolo = :pIDARTICOLO"
                Else
                    cSQL &= " idarticolo = :pIDARTICOLO,"

                    cSQL &= " autosize = :pAUTOSIZE,"

                    cSQL &= " backcolor = :pBACKCOLOR,"
                    cSQL &= " forecolor = :pFORECOLOR,"

                    cSQL &= " font_name = :pFONT_NAME,"
                    cSQL &= " font_size = :pFONT_SIZE,"
                    cSQL &= " font_bold = :pFONT_BOLD,"
                    cSQL &= " font_underline = :pFONT_UNDERLINE,"
                    cSQL &= " font_italic = :pFONT_ITALIC,"

                    cSQL &= " text_align = :pTEXT_ALIGN,"
                    cSQL &= " image_align = :pIMAGE_ALIGN,"

                    cSQL &= " text_image_relation = :pTEXT_IMAGE_RELATION,"

                    cSQL &= " top = :pTOP,"
                    cSQL &= " left = :pLEFT,"
                    cSQL &= " width = :pWIDTH,"
                    cSQL &= " height = :pHEIGHT,"

                    cSQL &= " background_image_layout = :pBACKGROUND_IMAGE_LAYOUT,"

                    cSQL &= " grid_width = :pGRID_WIDTH,"

                    ' Both image columns are cleared on every update of a button node. A new
                    ' image, if the button has one, is written again by SaveStream further below.
                    If oNode.Articolo IsNot Nothing Then

                        If oNode.Button.Image Is Nothing Then
                            cSQL &= " image = null,"
                            cSQL &= " small_image = null,"
                        Else
                            cSQL &= " image = null,"
                            cSQL &= " small_image = null,"
                        End If
                    Else
                        If oNode.Button.Image Is Nothing Then
                            cSQL &= " image = null,"
                            cSQL &= " small_image = null,"
                        Else
                            cSQL &= " image = null,"
                            cSQL &= " small_image = null,"
                        End If
                    End If

                    cSQL &= " image_format = :pIMAGE_FORMAT,"
                    cSQL &= " image_enabled = :pIMAGE_ENABLED,"
                    cSQL &= " image_width = :pIMAGE_WIDTH,"
                    cSQL &= " image_height = :pIMAGE_HEIGHT"
                End If
                cSQL &= " where "
                cSQL &= " idtastiera = :pIDTASTIERA"
                cSQL &= " and idnodo = :pIDNODO"

                Connection.ExecuteNonQuery(CStr(cSQL), oPars, False)
                Connection.ExecuteNonQuery("commit", False)
            End If


            ' After the row is written, a button image is stored as a JPEG in image and a reduced
            ' copy in small_image, using the same encoding and size comparison as
            ' SaveImageArticolo. The small copy is sized to the button's view size.
            If Not oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Undefined Then
                If oNode.Button Is Nothing Then
                    ' A node without a Button has no image to store.
                ElseIf oNode.Articolo IsNot Nothing Then
                    If oNode.Button.Image IsNot Nothing Then

                        Dim oMemoryStream As System.IO.MemoryStream = New System.IO.MemoryStream()
                        oNode.Button.Image.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Jpeg)

                        Dim oJob As ImageResizer.ImageJob = New ImageResizer.ImageJob()
                        oJob.Instructions = New ImageResizer.Instructions("format=jpg")
                        oJob.DisposeSourceObject = True

                        Dim oMemoryStream2 As New System.IO.MemoryStream
                        oJob.Source = New System.Drawing.Bitmap(oMemoryStream)
                        oJob.Dest = oMemoryStream2
                        oJob.Build()

                        If oMemoryStream.Length < oMemoryStream2.Length Then
                            oMemoryStream2.Dispose()
                            oMemoryStream2 = oMemoryStream
                        End If

                        cSQL = " idtastiera = " & IdTastiera.ToString & " and idnodo = " & oNode.IdNodo.ToString
                        Connection.SaveStream("nodi_tastiera", "image", CStr(cSQL), oMemoryStream2)


                        ' When the small copy cannot be made, the full image is written into
                        ' small_image as well.
                        Dim oImageSmall As System.IO.MemoryStream = ClassiArticolo.clsTastiera.CreateStreamSmallImageSize(oMemoryStream, oNode.Button.Image, oNode.Button.ViewImageSize, oNode.Button.ImageFormat)
                        If oImageSmall IsNot Nothing Then
                            cSQL = " idtastiera = " & IdTastiera.ToString & " and idnodo = " & oNode.IdNodo.ToString
                            Connection.SaveStream("nodi_tastiera", "small_image", CStr(cSQL), oImageSmall)
                        Else
                            cSQL = " idtastiera = " & IdTastiera.ToString & " and idnodo = " & oNode.IdNodo.ToString
                            Connection.SaveStream("nodi_tastiera", "small_image", CStr(cSQL), oMemoryStream2)
                        End If

                        oMemoryStream.Dispose()
                    End If
                Else
                    If oNode.Button.Image IsNot Nothing Then

                        Dim oMemoryStream As System.IO.MemoryStream = New System.IO.MemoryStream()
                        oNode.Button.Image.Save(oMemoryStream, System.Drawing.Imaging.ImageFormat.Jpeg)

                        Dim oJob As ImageResizer.ImageJob = New ImageResizer.ImageJob()
                        oJob.Instructions = New ImageResizer.Instructions("format=jpg")
                        oJob.DisposeSourceObject = True

                        Dim oMemoryStream2 As New System.IO.MemoryStream
                        oJob.Source = New System.Drawing.Bitmap(oMemoryStream)
                        oJob.Dest = oMemoryStream2
                        oJob.Build()

                        If oMemoryStream.Length < oMemoryStream2.Length Then
                            oMemoryStream2.Dispose()
                            oMemoryStream2 = oMemoryStream
                        End If

                        cSQL = " idtastiera = " & IdTastiera.ToString & " and idnodo = " & oNode.IdNodo.ToString
                        Connection.SaveStream("nodi_tastiera", "image", CStr(cSQL), oMemoryStream2)

                        Dim oImageSmall As System.IO.MemoryStream = ClassiArticolo.clsTastiera.CreateStreamSmallImageSize(oMemoryStream, oNode.Button.Image, oNode.Button.ViewImageSize, oNode.Button.ImageFormat)
                        If oImageSmall IsNot Nothing Then
                            cSQL = " idtastiera = " & IdTastiera.ToString & " and idnodo = " & oNode.IdNodo.ToString
                            Connection.SaveStream("nodi_tastiera", "small_image", CStr(cSQL), oImageSmall)
                        Else
                            cSQL = " idtastiera = " & IdTastiera.ToString & " and idnodo = " & oNode.IdNodo.ToString
                            Connection.SaveStream("nodi_tastiera", "small_image", CStr(cSQL), oMemoryStream2)
                        End If


                        oMemoryStream.Dispose()
                        oMemoryStream2.Dispose()
                    End If
                End If
            End If
        Catch ex As Exception
            ' The walk continues with the next node; only the flag records the failure, and the
            ' exception itself is not kept.
            lSaveNodeFailed = True
            Return
        End Try
        ' The flags are cleared only when the node was saved. A failed node keeps its flags, so
        ' SaveNodesTastiera reports the failure and the node is retried on the next save.
        oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Undefined
        oNode.NodoIsChangedToSave = False
    End Sub


    ''' <summary>
    ''' Re-encodes the image held in OriginalStream as a JPEG fitted to NewSize in carve mode.
    ''' Returns whichever stream is shorter, the resized one or OriginalStream itself. For example,
    ''' an 8,000-byte result from a 60,000-byte original returns the result. Returns Nothing on any
    ''' error, and callers then fall back to the full image.
    ''' </summary>
    Public Shared Function CreateStreamSmallImageSize(ByVal OriginalStream As System.IO.MemoryStream, ByVal OriginalImage As System.Drawing.Image, ByVal NewSize As System.Drawing.Size, ByVal ImageFileFormat As System.Drawing.Imaging.ImageFormat) As System.IO.MemoryStream
        Dim oRet As System.IO.MemoryStream = Nothing

        Try
            Dim oBmp As New System.Drawing.Bitmap(OriginalImage)

            Dim nW As Integer = NewSize.Width
            Dim nH As Integer = NewSize.Height

            Dim nWVal As Integer = CInt(Val(nW))
            Dim nHVal As Integer = CInt(Val(nH))

            Dim oMemoryStream As System.IO.MemoryStream = OriginalStream

            Dim oJob As ImageResizer.ImageJob = New ImageResizer.ImageJob()
            oJob.Instructions = New ImageResizer.Instructions(String.Format("width={0}&height={1}&format={2}&mode=carve", nWVal, nHVal, "jpg"))
            oJob.DisposeSourceObject = True

            Dim oMemoryStream2 As New System.IO.MemoryStream
            oJob.Source = New System.Drawing.Bitmap(oMemoryStream)
            oJob.Dest = oMemoryStream2
            oJob.Build()

            If oMemoryStream2.Length < OriginalStream.Length Then
                oRet = oMemoryStream2
            Else
                oRet = OriginalStream
            End If

            oBmp.Dispose()
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Written to screen_width and screen_height on save; InitTastiera sets it only when both
    ''' stored values are positive.
    ''' </summary>
    Public Property PreferredSizeScreen() As System.Drawing.Size
        Get
            Return oPreferredSizeScreen
        End Get
        Set(ByVal Value As System.Drawing.Size)
            oPreferredSizeScreen = Value
        End Set
    End Property

    Public Property ScreenMode() As DefScreenMode
        Get
            Return nScreenMode
        End Get
        Set(ByVal Value As DefScreenMode)
            nScreenMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Tracks unsaved changes. SaveNodesTastiera clears it on success and sets it again on failure.
    ''' </summary>
    Public Property NeedToSave() As Boolean
        Get
            Return lNeedToSave
        End Get
        Set(ByVal Value As Boolean)
            lNeedToSave = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 makes SaveTastiera() insert a new header row instead of updating an existing
    ''' one.
    ''' </summary>
    Public Property IdTastiera() As Long
        Get
            Return nIdTastiera
        End Get
        Set(ByVal Value As Long)
            nIdTastiera = Value
        End Set
    End Property

    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal Value As String)
            cDescr = Value
        End Set
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oCon
        End Get
        Set(ByVal Value As Priradex.Data.IConnection)
            oCon = Value
        End Set
    End Property

    ''' <summary>
    ''' VisitaAlbero and SaveNodesTastiera need this to be set; it stays Nothing after the
    ''' constructors that do not load and after a failed load.
    ''' </summary>
    Public Property [Root]() As clsNodeTastiera
        Get
            Return oRoot
        End Get
        Set(ByVal Value As clsNodeTastiera)
            oRoot = Value
        End Set
    End Property

    ''' <summary>
    ''' Highest node id known. It changes only through LoadTastiera and GetNewCounter, and the copy
    ''' constructor copies it.
    ''' </summary>
    Public ReadOnly Property CounterNodes() As Long
        Get
            Return nCounterNodes
        End Get
    End Property

    Public Property IdValuta() As String
        Get
            Return cIdValuta
        End Get
        Set(ByVal Value As String)
            cIdValuta = Value
        End Set
    End Property

    Public Property IdTipoListino() As Long
        Get
            Return nIdTipoListino
        End Get
        Set(ByVal Value As Long)
            nIdTipoListino = Value
        End Set
    End Property

    ''' <summary>
    ''' The background image lives on the root node's button. Reading it without a root or button
    ''' gives Nothing. Setting it creates the root's button when missing and marks the keyboard as
    ''' changed; without a root, the assignment is ignored.
    ''' </summary>
    Public Property BackGroundImage() As System.Drawing.Image
        Get
            Dim oRet As System.Drawing.Image = Nothing
            If Root IsNot Nothing AndAlso Root.Button IsNot Nothing Then
                oRet = Root.Button.Image
            End If
            Return oRet
        End Get
        Set(ByVal value As System.Drawing.Image)
            If Root IsNot Nothing Then
                If Root.Button Is Nothing Then
                    Root.Button = New clsButtonNode(Root)
                End If
                If Root.Button IsNot Nothing Then
                    Root.Button.Image = value
                    NeedToSave = True
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saved as tipo 0 when True and 1 when False.
    ''' </summary>
    Public Property ViewFix() As Boolean
        Get
            Return lViewFix
        End Get
        Set(ByVal Value As Boolean)
            lViewFix = Value
        End Set
    End Property


    ''' <summary>
    ''' Iterative pre-order walk that raises NodeVisited once per node id. Child lists are 1-based,
    ''' and lIndex is the current node's position among its parent's children. Visited ids are kept
    ''' in a Collection. After climbing back to a parent, the walk rescans that parent's siblings
    ''' from 1 and skips the visited ones. For a root R with children A and B, and A1 under A, the
    ''' order is R, A, A1, B. A node whose id was already visited is not raised, and its children
    ''' are not entered.
    ''' </summary>
    Private Sub VisitaAlbero()
        Dim oCurrNode As clsNodeTastiera = Root
        Dim oColl As New Collection
        Dim lContinua As Boolean = True
        Dim lIndex As Long = 0

        Do While lContinua
            ' Node ids are the visited keys, so ids must be unique across the tree for every node
            ' to be reached.
            If Not oColl.Contains(oCurrNode.IdNodo.ToString) Then
                oColl.Add(oCurrNode.IdNodo.ToString, oCurrNode.IdNodo.ToString)
                RaiseEvent NodeVisited(oCurrNode)
                If oCurrNode.NodeChilds.Count > 0 Then
                    lIndex = 1
                    oCurrNode = oCurrNode.NodeChilds(lIndex)
                Else
                    If oCurrNode.NodoPadre Is Nothing Then
                        lContinua = False
                    Else
                        lIndex += 1
                        ' Past the last sibling, the walk returns to the parent and resets lIndex
                        ' to 0. Because the parent was already visited, the other branch then
                        ' moves on among the parent's own siblings.
                        If lIndex > oCurrNode.NodoPadre.NodeChilds.Count Then
                            lIndex = 0
                            oCurrNode = oCurrNode.NodoPadre
                        Else
                            oCurrNode = oCurrNode.NodoPadre.NodeChilds(lIndex)
                        End If
                    End If
                End If
            Else
                ' Arriving back at a node without a parent, which is the root, ends the walk.
                If oCurrNode.NodoPadre Is Nothing Then
                    lContinua = False
                Else
                    lIndex += 1
                    If lIndex > oCurrNode.NodoPadre.NodeChilds.Count Then
                        lIndex = 0
                        oCurrNode = oCurrNode.NodoPadre
                    Else
                        oCurrNode = oCurrNode.NodoPadre.NodeChilds(lIndex)
                    End If
                End If
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Returns the next free id as the highest id plus one, for example 6 when the highest is 5,
    ''' and marks the keyboard as changed. The counter advances even if the caller never uses the
    ''' id.
    ''' </summary>
    Public Function GetNewCounter() As Long
        nCounterNodes += 1
        NeedToSave = True
        Return nCounterNodes
    End Function

    ''' <summary>
    ''' Finds the tree node whose id equals oNodeParent's id and attaches oNode to it. The parent
    ''' passed in does not need to be the tree's own instance. oNodeParent must not be Nothing,
    ''' because its EditingTastiera is copied to the new node.
    ''' </summary>
    Public Sub AddNode(ByVal oNode As clsNodeTastiera, ByVal oNodeParent As clsNodeTastiera)

        oNodeAction = oNode
        oTempNode = oNodeParent

        AddHandler NodeVisited, AddressOf CaptureAddNode
        Call VisitaAlbero()
        RemoveHandler NodeVisited, AddressOf CaptureAddNode

        oNodeAction = Nothing
        oTempNode = Nothing

        oNode.EditingTastiera = oNodeParent.EditingTastiera

        NeedToSave = True
    End Sub

    ''' <summary>
    ''' Finds the node by id, then removes it from its parent's children by key after the walk. If
    ''' the node is not in the tree or is the root, nothing is removed, but the keyboard is still
    ''' marked as changed. The node's rows are deleted at the next save because the node no longer
    ''' appears in the tree.
    ''' </summary>
    Public Sub RemoveNode(ByVal oNode As clsNodeTastiera)

        oNodeAction = oNode
        oTempNode = Nothing

        AddHandler NodeVisited, AddressOf CaptureRemoveNode
        Call VisitaAlbero()
        RemoveHandler NodeVisited, AddressOf CaptureRemoveNode

        If oTempNode IsNot Nothing Then
            oTempNode.NodeChilds.Remove(oNodeAction.IdNodo.ToString)
        End If

        NeedToSave = True
    End Sub

    ''' <summary>
    ''' Returns the first node in walk order whose article has the same id as oArticolo, or Nothing
    ''' when there is none.
    ''' </summary>
    Public Function EsisteArticolo(ByVal oArticolo As ClassiArticoli.clsArticolo, Optional ByVal DiversoDaIdNodo As Long = 0, Optional ByVal IdNodoPadre As Long = 0) As clsNodeTastiera
        Dim oRet As clsNodeTastiera = Nothing

        oCurrArticolo = oArticolo

        oTempNode = Nothing
        AddHandler NodeVisited, AddressOf CaptureSearchArticolo
        Call VisitaAlbero()
        RemoveHandler NodeVisited, AddressOf CaptureSearchArticolo

        If oTempNode IsNot Nothing Then
            oRet = oTempNode
        End If

        oTempNode = Nothing
        Return oRet
    End Function

    Private Sub CaptureSearchArticolo(ByVal oNodo As clsNodeTastiera)
        ' The check on oTempNode keeps the first match; later matches in the walk are ignored.
        If oNodo.Articolo IsNot Nothing AndAlso oNodo.Articolo.IdArticolo = oCurrArticolo.IdArticolo AndAlso oTempNode Is Nothing Then
            oTempNode = oNodo
        End If
    End Sub

    Public Function EsisteDescrizione(ByVal Descr As String, Optional ByVal nType As clsNodeTastiera.DefTypeOfNodeTastiera = clsNodeTastiera.DefTypeOfNodeTastiera.Undefined, Optional ByVal DiversoDaIdNodo As Long = 0, Optional ByVal IdNodoPadre As Long = 0) As clsNodeTastiera
        Return Nothing
    End Function

    ''' <summary>
    ''' Always creates a new header row, with its id taken from the sequence and the description's
    ''' quotes doubled (Bar's becomes 'Bar''s'). The new id has no stored nodes, so
    ''' SaveNodesTastiera inserts every node. Returns the keyboard id, or 0 on any error.
    ''' </summary>
    Public Function SaveTastiera(ByVal Descrizione As String) As Long
        Dim lRet As Long = 0

        Try
            Descr = Descrizione

            Dim cSQL As String = ""
            cSQL = "insert into tastiere "
            cSQL &= " ("
            cSQL &= " idtastiera,"
            cSQL &= " descr,"
            cSQL &= " tipo,"
            cSQL &= " screen_width,"
            cSQL &= " screen_height,"
            cSQL &= " screen_mode"
            cSQL &= " )"
            cSQL &= " values"
            cSQL &= " ("
            cSQL &= " seq_tastiere.nextval,"

            cSQL &= " '" & Descr.Replace("'", "''") & "',"
            cSQL &= " " & IIf(ViewFix, "0", "1") & ","

            cSQL &= oPreferredSizeScreen.Width.ToString.Replace(",", ".") & ","
            cSQL &= oPreferredSizeScreen.Height.ToString.Replace(",", ".") & ","
            cSQL &= CLng(nScreenMode).ToString

            cSQL &= " )"

            ' The value returned for the IDTASTIERA column becomes the id used by the node save.
            nIdTastiera = CType(Connection.ExecuteNonQuery(cSQL, "IDTASTIERA", False), Long)

            lRet = SaveNodesTastiera()

        Catch ex As Exception
            lRet = 0
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Writes the tree over an existing keyboard. It keeps that keyboard's stored description,
    ''' deletes all its node rows and updates the header, so every node is then inserted again. If
    ''' the id has no header row, it returns 0 and writes nothing, although IdTastiera already holds
    ''' the new id.
    ''' </summary>
    Public Function SaveTastiera(ByVal OverwriteIdTastiera As Long) As Long
        Dim lRet As Long = 0

        Try
            IdTastiera = OverwriteIdTastiera
            Dim cSQL As String = "select descr from tastiere where idtastiera = " & IdTastiera.ToString
            Dim oRs As Priradex.Data.IRecordSet = oCon.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                Descr = oRs.Fields("descr").Value.ToString()
                cSQL = "delete from nodi_tastiera where idtastiera = " & IdTastiera.ToString
                Connection.ExecuteNonQuery(cSQL, False)

                cSQL = "update tastiere "
                cSQL &= " set "
                cSQL &= " descr = '" & Descr.Replace("'", "''") & "',"
                cSQL &= " tipo = " & IIf(ViewFix, "0", "1") & ","
                cSQL &= " screen_width = " & oPreferredSizeScreen.Width.ToString.Replace(",", ".") & ","
                cSQL &= " screen_height = " & oPreferredSizeScreen.Height.ToString.Replace(",", ".") & ","
                cSQL &= " screen_mode = " & CLng(nScreenMode).ToString
                cSQL &= " where"
                cSQL &= " idtastiera = " & nIdTastiera.ToString

                nIdTastiera = CType(Connection.ExecuteNonQuery(cSQL, "IDTASTIERA", False), Long)

                lRet = SaveNodesTastiera()
            End If
        Catch ex As Exception
            lRet = 0
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Inserts the header when IdTastiera is 0 and otherwise updates it, then saves the nodes. Only
    ''' after a successful node save does it record the change in TASTIERE_UPDATES_REQUEST, under
    ''' workstation 0 with the current database time, updating an existing row or inserting one.
    ''' Returns the keyboard id, or 0 on failure.
    ''' </summary>
    Public Function SaveTastiera() As Long
        Dim lRet As Long = 0
        Dim cSQL As String = ""
        Try
            If IdTastiera = 0 Then
                cSQL = "insert into tastiere "
                cSQL &= " ("
                cSQL &= " descr,"
                cSQL &= " tipo,"
                cSQL &= " screen_width,"
                cSQL &= " screen_height,"
                cSQL &= " screen_mode"
                cSQL &= " )"
                cSQL &= " values"
                cSQL &= " ("
                cSQL &= " '" & Descr.Replace("'", "''") & "',"
                cSQL &= " " & IIf(ViewFix, "0", "1") & ","

                cSQL &= oPreferredSizeScreen.Width.ToString.Replace(",", ".") & ","
                cSQL &= oPreferredSizeScreen.Height.ToString.Replace(",", ".") & ","
                cSQL &= CLng(nScreenMode).ToString

                cSQL &= " )"

                nIdTastiera = CType(Connection.ExecuteNonQuery(cSQL, "IDTASTIERA", False), Long)
            Else
                cSQL = "update tastiere "
                cSQL &= " set "
                cSQL &= " descr = '" & Descr.Replace("'", "''") & "',"
                cSQL &= " tipo = " & IIf(ViewFix, "0", "1") & ","
                cSQL &= " screen_width = " & oPreferredSizeScreen.Width.ToString.Replace(",", ".") & ","
                cSQL &= " screen_height = " & oPreferredSizeScreen.Height.ToString.Replace(",", ".") & ","
                cSQL &= " screen_mode = " & CLng(nScreenMode).ToString
                cSQL &= " where"
                cSQL &= " idtastiera = " & nIdTastiera.ToString

                nIdTastiera = CType(Connection.ExecuteNonQuery(cSQL, "IDTASTIERA", False), Long)
            End If

            ' The node save runs only when a positive id is available after the header step.
            If IdTastiera > 0 Then
                'Indica la fine del salvataggio della tastiera 
                lRet = SaveNodesTastiera()
                'inserimento tast up
                If lRet <> 0 Then
                    cSQL = "select * from TASTIERE_UPDATES_REQUEST where IDPOSTAZIONE = 0 AND IDTASTIERA = " & nIdTastiera.ToString
                    Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
                    If Not oRs.EOF Then
                        'update
                        cSQL = "update TASTIERE_UPDATES_REQUEST set LAST_UPDATE = sysdate"
                        cSQL &= " where IDPOSTAZIONE = 0 and IDTASTIERA = " & nIdTastiera.ToString
                        Connection.ExecuteNonQuery(cSQL, False)
                        Connection.ExecuteNonQuery("commit", False)
                    Else
                        'Insert
                        cSQL = "insert into TASTIERE_UPDATES_REQUEST "
                        cSQL &= " (IDPOSTAZIONE, IDTASTIERA, LAST_UPDATE)"
                        cSQL &= " values"
                        cSQL &= " ("
                        cSQL &= " 0,"
                        cSQL &= " " & nIdTastiera.ToString & ","
                        cSQL &= " sysdate"
                        cSQL &= " )"

                        Connection.ExecuteNonQuery(cSQL, False)
                        Connection.ExecuteNonQuery("commit", False)
                    End If
                    oRs.Close()
                End If
            End If
        Catch ex As Exception
            lRet = 0
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Forwards the progress of the mobile image save to this class's EventSaveNode listeners.
    ''' </summary>
    Private Sub CaptureInternalSaveImageMobileEvent(Index As Long, Count As Long, Message As String, Image As System.Drawing.Image)
        RaiseEvent EventSaveNode(Index, Count, Message, Image)
    End Sub

    ''' <summary>
    ''' The key is both ids zero-padded to ten digits and joined by "_", for example keyboard 7 and
    ''' node 42 give 0000000007_0000000042. The parent is left out of the key, so a node moved to
    ''' another parent still matches its stored row.
    ''' </summary>
    Private Function CreateItemCompareOnSave(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal IdNodoPadre As Long) As KeyValuePair(Of String, Dictionary(Of String, Long))
        Dim oKey As String = IdTastiera.ToString("0".PadRight(10, "0"c)) & "_" & IdNodo.ToString("0".PadRight(10, "0"c))
        Dim oItem As New KeyValuePair(Of String, Dictionary(Of String, Long))(oKey, New Dictionary(Of String, Long))
        oItem.Value.Add("IDTASTIERA", IdTastiera)
        oItem.Value.Add("IDNODO", IdNodo)
        oItem.Value.Add("IDNODO_PADRE", IdNodoPadre)
        Return oItem
    End Function


    ''' <summary>
    ''' Classifies one tree node. A node with a stored row is taken off the delete list and marked
    ''' Update only if it was changed. A node without a stored row is marked Insert. Every node
    ''' starts from Undefined, so flags left over from a previous save do not carry over.
    ''' </summary>
    Private Sub CompareSingleNodeToSave(ByVal oNode As clsNodeTastiera)
        Dim oItem As KeyValuePair(Of String, Dictionary(Of String, Long))

        nContatoreOperazioniSave += 1
        RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, "Verifica differenze " & oNode.Descr, oNode.ImageNodo)

        oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Undefined

        oItem = Nothing
        Dim nIdNodo As Object = oNode.IdNodo
        Dim nIdNodoPadre As Object = 0
        If oNode.NodoPadre IsNot Nothing Then
            nIdNodoPadre = oNode.NodoPadre.IdNodo
        End If
        oItem = CreateItemCompareOnSave(IdTastiera, CLng(nIdNodo), CLng(nIdNodoPadre))

        If oOldNodesTo_DEL.ContainsKey(oItem.Key) Then
            'Vero, quindi lo tolgo dalla lista da cancellare
            oOldNodesTo_DEL.Remove(oItem.Key)
            'Controllo se è stato modificato
            If oNode.NodoIsChangedToSave Then
                oOldNodesTo_UPD.Add(oItem.Key, oItem.Value)
                oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Update
            End If
        Else
            'Non esiste quindi lo imposto come insert
            oOldNodesTo_INS.Add(oItem.Key, oItem.Value)
            oNode.TypeActionOnSave = clsNodeTastiera.DefTypeActionOnSave.Insert
        End If

    End Sub

    ''' <summary>
    ''' Synchronises the node rows with the tree in three passes: load the stored ids, run the
    ''' comparison walk, then delete, insert and update. It raises progress events throughout.
    ''' Returns the keyboard id on success, and 0 with NeedToSave set when anything fails. With
    ''' IdTastiera 0, nothing is written, it returns 0, and NeedToSave is cleared.
    ''' </summary>
    Public Function SaveNodesTastiera() As Long
        Dim lRet As Long = 0
        Try
            Dim cSQL As String = ""
            If IdTastiera <> 0 Then
                'Invio l'evento di recupero informazioni
                RaiseEvent EventSaveNode(0, 0, "Recupero informazioni...", Nothing)

                oTableCompareSave = Connection.ExecuteQuery("SELECT IDTASTIERA, IDNODO, IDNODO_PADRE FROM NODI_TASTIERA WHERE IDTASTIERA = :pIDTASTIERA", New Priradex.Data.clsParameters(":pIDTASTIERA", IdTastiera))
                nContatoreOperazioniSave = 0
                ' First progress estimate: stored rows plus tree nodes, for example 40 stored and
                ' 42 in the tree give 82.
                nMaxNumeroOperazioniSave = oTableCompareSave.RecordCount() + oRoot.CountAllNodes()
                oOldNodesTo_DEL = New Dictionary(Of String, Dictionary(Of String, Long))
                oOldNodesTo_INS = New Dictionary(Of String, Dictionary(Of String, Long))
                oOldNodesTo_UPD = New Dictionary(Of String, Dictionary(Of String, Long))

                Do Until oTableCompareSave.EOF
                    nContatoreOperazioniSave += 1
                    'Invio l'evento di recupero informazioni
                    RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, "Recupero informazioni...", Nothing)
                    'recupero l'item da aggiungere alla lista
                    Dim oItem As KeyValuePair(Of String, Dictionary(Of String, Long)) = CreateItemCompareOnSave(IdTastiera, CType(oTableCompareSave.Fields("IDNODO").Value, Long), CType(oTableCompareSave.Fields("IDNODO_PADRE").Value, Long))
                    'Lo aggiungo
                    oOldNodesTo_DEL.Add(oItem.Key, oItem.Value)
                    'passo al successivo
                    oTableCompareSave.MoveNext()
                Loop

                oTableCompareSave.MoveFirst()

                AddHandler NodeVisited, AddressOf CompareSingleNodeToSave
                Call VisitaAlbero()
                RemoveHandler NodeVisited, AddressOf CompareSingleNodeToSave

                'Resetto il contatore di salvataggio
                nContatoreOperazioniSave = 0
                ' After the comparison, the total becomes the number of real operations: deletes,
                ' inserts and updates.
                nMaxNumeroOperazioniSave = oOldNodesTo_DEL.Count + oOldNodesTo_INS.Count + oOldNodesTo_UPD.Count

                'Cancello
                If oOldNodesTo_DEL.Count > 0 Then
                    RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, String.Format("Eliminazione di {0} nodi", oOldNodesTo_DEL.Count.ToString), Nothing)

                    ' Deletes run in batches of at most 100 ids placed in the IN list. For
                    ' example, 250 rows give statements of 100, 100 and 50, and the counter
                    ' reaches 100, 200 and 250.
                    cSQL = "DELETE FROM NODI_TASTIERA WHERE IDTASTIERA = :pIDTASTIERA and IDNODO IN ({0})"
                    Dim cDelete As String = ""
                    Dim nBlockCancella As Long = 0

                    For Each oItem As KeyValuePair(Of String, Dictionary(Of String, Long)) In oOldNodesTo_DEL
                        If nBlockCancella > 0 Then
                            cDelete &= ", "
                        End If
                        cDelete &= oItem.Value("IDNODO").ToString
                        nBlockCancella += 1
                        If nBlockCancella >= 100 Then
                            nContatoreOperazioniSave += nBlockCancella
                            RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, String.Format("Eliminazione di {0} nodi", oOldNodesTo_DEL.Count.ToString), Nothing)
                            Connection.ExecuteNonQuery(String.Format(cSQL, cDelete), New Priradex.Data.clsParameters(":pIDTASTIERA", IdTastiera), False)
                            nBlockCancella = 0
                            cDelete = ""
                        End If
                    Next
                    If nBlockCancella > 0 Then
                        nContatoreOperazioniSave += nBlockCancella
                        RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, String.Format("Eliminazione di {0} nodi", oOldNodesTo_DEL.Count.ToString), Nothing)
                        Connection.ExecuteNonQuery(String.Format(cSQL, cDelete), New Priradex.Data.clsParameters(":pIDTASTIERA", IdTastiera), False)
                    End If
                End If

                If oOldNodesTo_INS.Count + oOldNodesTo_UPD.Count > 0 Then
                    RaiseEvent EventSaveNode(nContatoreOperazioniSave, nMaxNumeroOperazioniSave, String.Format("Inserimento/Modifica di {0} nodi", (oOldNodesTo_INS.Count + oOldNodesTo_UPD.Count).ToString), Nothing)
                End If

                ' The flag is reset before the save walk, so it reports failures of this save
                ' only.
                lSaveNodeFailed = False
                AddHandler NodeVisited, AddressOf SaveSingleNode
                Call VisitaAlbero()
                RemoveHandler NodeVisited, AddressOf SaveSingleNode

                ' The commit happens before the failure check, so the nodes that were written stay
                ' saved even when the method then reports an error.
                Connection.ExecuteNonQuery("commit", False)
                If lSaveNodeFailed Then Throw New Exception("Salvataggio nodi tastiera non completato")
                lRet = IdTastiera

                'Inizio Salvataggio Immagini Mobili
                Try
                    Dim oSaveImagesMobile As New ClassiArticolo.clsSaveImagesMobile
                    If oSaveImagesMobile.InitModeSaveImagesMobile(Connection) Then
                        If Not oSaveImagesMobile.TypeSave = clsSaveImagesMobile.DefTypeSaveImageMobile.Undefined Then
                            AddHandler oSaveImagesMobile.EventSavingImages, AddressOf CaptureInternalSaveImageMobileEvent
                            oSaveImagesMobile.Save(Connection, "PASSWORD_PLACEHOLDER", IdTastiera)
                            RemoveHandler oSaveImagesMobile.EventSavingImages, AddressOf CaptureInternalSaveImageMobileEvent
                        End If
                    End If
                Catch ex As Exception

                End Try
                'Fine Salvataggio Immagini Mobili
            End If
            NeedToSave = False
        Catch ex As Exception
            lRet = 0
            NeedToSave = True
        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Writes one line per node in walk order to the given file, deleting any existing file first.
    ''' Each line shows the parent's description (or "No Parent"), the node's description in angle
    ''' brackets and its child count, for example "No Parent &lt;Root&gt; child(2)".
    ''' </summary>
    Public Sub DebugTreeToFile(ByVal cFile As String)
        cDebugFile = cFile
        If System.IO.File.Exists(cDebugFile) Then
            System.IO.File.Delete(cDebugFile)
        End If
        AddHandler NodeVisited, AddressOf WriteNodeToFile
        Call VisitaAlbero()
        RemoveHandler NodeVisited, AddressOf WriteNodeToFile
    End Sub

    ''' <summary>
    ''' Path used by WriteNodeToFile; it is set by DebugTreeToFile just before its walk.
    ''' </summary>
    Private cDebugFile As String = ""

    Private Sub WriteNodeToFile(ByVal oNode As clsNodeTastiera)
        Dim cLine As String = ""

        If oNode.NodoPadre IsNot Nothing Then
            cLine = oNode.NodoPadre.Descr
        Else
            cLine = "No Parent"
        End If

        cLine &= " <" & oNode.Descr & ">"

        If oNode.NodeChilds IsNot Nothing AndAlso oNode.NodeChilds.Count > 0 Then
            cLine &= " child(" & oNode.NodeChilds.Count.ToString & ")"
        Else
            cLine &= " child(0)"
        End If

        System.IO.File.AppendAllText(cDebugFile, cLine & ControlChars.CrLf)
    End Sub

End Class
