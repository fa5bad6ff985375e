' Builds a tree of node objects, each filled from one row of the nodi_tastiera table and paired
' with a clsButtonNode that takes its colors, font, alignment, bounds and images from that row.
' InitNodo reads a node's row from one of three sources: a record set handed in by the caller,
' rows filtered from the loader's preloaded DataTable, or a parameterized query. It then resolves
' an article or a function from idarticolo. For container types it calls LoadNodiChilds, which
' builds each child through the record-set constructor, and that constructor calls InitNodo again,
' so the tree loads depth-first. Prices come from the article's current listino for the node's
' currency and listino type. SetAllNodiListino pushes a new pair down the tree, and shared flags
' on other classes decide how much of the tree and how many images get loaded.
Imports Priradex
Imports Priradex.Data
Imports Priradex.Data.oracle
Imports System.Data.SqlClient
Imports ClassiInterfaccia
Imports ClassiInterfaccia.PainterModule.CPainterModule
Imports ClassiArticolo.ClassiArticoli

''' <summary>
''' One node of the tree. It holds its own children in a Collection, a back reference to its parent,
''' the shared connection, and at most one article, category or function, depending on its type.
''' </summary>
Public Class clsNodeTastiera
    ''' <summary>
    ''' Shared by every instance and keyed by node description. NodoIsChangedToSave writes here each
    ''' time it is set, so two nodes with the same Descr share one entry and the last write wins.
    ''' </summary>
    Public Shared oDbgChg As New Dictionary(Of String, Boolean)

#Region "imports"

#End Region

#Region "enumerations"
    ''' <summary>
    ''' Only the public TypeActionOnSave field uses this enumeration; this class leaves that field
    ''' at Undefined.
    ''' </summary>
    Public Enum DefTypeActionOnSave
        Undefined
        Insert
        Update
    End Enum

    ''' <summary>
    ''' The numeric values match the codes stored in the tipo column, which InitNodo maps one to
    ''' one. Any stored code outside 0 to 4 leaves the node Undefined.
    ''' </summary>
    Public Enum DefTypeOfNodeTastiera
        Undefined = 0
        Categoria = 1
        SubMenu = 2
        Articolo = 3
        Funzione = 4
    End Enum
#End Region

#Region "delegates"
    ''' <summary>
    ''' Signature for NodeChildrenLoaded. The node passed in is the one whose row, and for container
    ''' types whose children, has just been loaded.
    ''' </summary>
    Public Delegate Sub NodeChildrenLoadedEventHandler(ByVal oNode As clsNodeTastiera)
#End Region

#Region "events"
    ''' <summary>
    ''' Raised at the end of a successful row read in InitNodo, after any child loading that
    ''' InitNodo started.
    ''' </summary>
    Public Event NodeChildrenLoaded As NodeChildrenLoadedEventHandler

#End Region

#Region "properties"

    ''' <summary>
    ''' Disposes the children recursively, then the category, the article and the image. Each step
    ''' has its own Try with an empty Catch, so a failure in one step is swallowed and the remaining
    ''' steps still run. Objects that another node shares through the copying constructor or CloneMe
    ''' are disposed for that node too.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not oNodiChilds Is Nothing Then
                For Each oNode As clsNodeTastiera In oNodiChilds
                    oNode.Dispose()
                Next
            End If
        Catch e As Exception
        End Try
        Try
            If Not oCategoria Is Nothing Then
                oCategoria.Dispose()
            End If
        Catch e As Exception
        End Try
        Try
            If Not oArticolo Is Nothing Then
                oArticolo.Dispose()
            End If
        Catch e As Exception
        End Try
        Try
            If Not oImageNodo Is Nothing Then
                oImageNodo.Dispose()
            End If
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Identifier of the tree this node belongs to. It is bound as :pIDTASTIERA in both queries and
    ''' passed to every child.
    ''' </summary>
    Private nIdTastiera As Long = 0
    ''' <summary>
    ''' This node's identifier within the tree. It is used as :pIDNODO when reading the node's own
    ''' row, as :pIDNODO_PADRE when reading its children, and as the child's key in the parent's
    ''' Collection.
    ''' </summary>
    Private nIdNodo As Long = 0
    Private cDescr As String = ""
    Private oFunzioneTastiera As clsFunzioneTastiera = Nothing
    ''' <summary>
    ''' Stays Nothing for the root. InitNodo tests it so that, when only the root is to be loaded,
    ''' only the root loads its children.
    ''' </summary>
    Private oNodoPadre As clsNodeTastiera = Nothing
    ''' <summary>
    ''' Children keyed by their IdNodo text. Reassigning it through NodeChilds or the copying
    ''' constructor replaces the instance, so the new one is shared with whoever supplied it.
    ''' </summary>
    Private oNodiChilds As New Collection
    Private oArticolo As clsArticolo = Nothing
    Private oCategoria As clsCategoriaArticolo = Nothing
    Private oButton As clsButtonNode = Nothing
    ''' <summary>
    ''' Location and size read back from the button right after the row's top, left, width and
    ''' height were applied. Later moves of the button do not change them.
    ''' </summary>
    Private oOriginalLocation As New Point
    Private oOriginalSize As New Size

    ''' <summary>
    ''' Every child built by LoadNodiChilds receives this same connection, so the whole tree shares
    ''' one IConnection.
    ''' </summary>
    Private oCon As IConnection = Nothing

    Private nTypeOfNodeTastiera As DefTypeOfNodeTastiera
    ''' <summary>
    ''' Set to True only once InitNodo has found and applied a row.
    ''' </summary>
    Private lNodeEnabled As Boolean = False

    ''' <summary>
    ''' The listino type and currency used for every price lookup on this node. SetNodoListino
    ''' changes them and children inherit them from the parent.
    ''' </summary>
    Private nIdTipoListino As Long = 0
    Private cIdValuta As String = ""
    Private nPrezzoCorrente As Decimal = 0
    ''' <summary>
    ''' Holds the price as it was before SetNodoListino last marked the values as changed, so
    ''' current and previous can be compared.
    ''' </summary>
    Private nPrezzoPrecedente As Decimal = 0

    Private oValuta As clsValuta = Nothing
    ''' <summary>
    ''' Becomes True when SetNodoListino sees a new currency or listino type. It is cleared only
    ''' after a price lookup has been attempted for an article node.
    ''' </summary>
    Private lValoriChanged As Boolean = False

    ''' <summary>
    ''' Pushed down to every descendant by the EditingTastiera setter and copied onto each child as
    ''' LoadNodiChilds creates it.
    ''' </summary>
    Private lEditingTastiera As Boolean = False

    Private oImageNodo As Image = Nothing
    Private oViewImageSize As New Size(0, 0)
    ''' <summary>
    ''' Stays Jpeg unless InitNodo reads a recognized image_format or the node is a function node
    ''' with an image, which forces Png.
    ''' </summary>
    Private oImageFormat As Drawing.Imaging.ImageFormat = Drawing.Imaging.ImageFormat.Jpeg


#End Region

#Region "constructors"

    ''' <summary>
    ''' Creates a node with a new IdNodo that takes its description, type, children, connection and
    ''' article from oNodo. It never reads the database. The children Collection and the article are
    ''' the same objects oNodo holds, so later changes or a Dispose on either node reach both.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal oNodo As clsNodeTastiera, ByVal NewIdNodo As Long, ByVal LoadingForEdit As Boolean)
        nIdTastiera = IdTastiera
        nIdNodo = NewIdNodo
        cDescr = oNodo.Descr
        nTypeOfNodeTastiera = oNodo.TypeOfNode

        lLoadingForEdit = LoadingForEdit

        oButton = New clsButtonNode(Me)
        oNodiChilds = oNodo.NodeChilds

        oCon = oNodo.Connection
        oArticolo = oNodo.Articolo
    End Sub

    ''' <summary>
    ''' Creates an in-memory node with no connection and no database read. The button is created
    ''' straight away because InitNodo never runs.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Descr As String, ByVal TypeOfNode As DefTypeOfNodeTastiera, ByVal LoadingForEdit As Boolean)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        cDescr = Descr
        nTypeOfNodeTastiera = TypeOfNode

        lLoadingForEdit = LoadingForEdit

        oButton = New clsButtonNode(Me)
    End Sub

    ''' <summary>
    ''' Loads the node entirely from the database. InitNodo gets no record set or loader, so it
    ''' always queries the row itself. The fallback button is needed only when no row was found,
    ''' because reading a row creates the button.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Connection As Priradex.Data.IConnection, ByVal LoadingForEdit As Boolean)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        oCon = Connection

        lLoadingForEdit = LoadingForEdit
        Me.InitNodo()
        If oButton Is Nothing Then
            oButton = New clsButtonNode(Me)
        End If
    End Sub

    ''' <summary>
    ''' Sets the listino type and currency before InitNodo, so the article price lookup inside
    ''' InitNodo already uses them. The optional loader lets InitNodo pick the row from the
    ''' preloaded table instead of querying.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Connection As Priradex.Data.IConnection, ByVal nIdTipoListino As Long, ByVal cIdValuta As String, ByVal LoadingForEdit As Boolean, Optional ByVal oLoader As clsTastieraLoaderTrack = Nothing)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        oCon = Connection
        Me.nIdTipoListino = nIdTipoListino
        Me.cIdValuta = cIdValuta

        lLoadingForEdit = LoadingForEdit

        Me.InitNodo(Nothing, oLoader)
        If oButton Is Nothing Then
            oButton = New clsButtonNode(Me)
        End If
    End Sub

    ''' <summary>
    ''' Builds a child under oNodoPadre and inherits its edit mode and connection. InitNodo runs
    ''' only when the parent has a connection. In that case the row's descr and tipo overwrite Descr
    ''' and TypeOfNode, so for example a row with idarticolo 7 turns the node into an Articolo node
    ''' whatever type was passed.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Descr As String, ByVal TypeOfNode As DefTypeOfNodeTastiera, ByVal oNodoPadre As clsNodeTastiera)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        cDescr = Descr
        Me.oNodoPadre = oNodoPadre
        nTypeOfNodeTastiera = TypeOfNode
        If Not Me.oNodoPadre Is Nothing Then
            lLoadingForEdit = Me.oNodoPadre.LoadingForEdit
        End If
        
        If Not Me.oNodoPadre Is Nothing AndAlso Not Me.oNodoPadre.Connection Is Nothing Then
            oCon = oNodoPadre.Connection
            Me.InitNodo()
        End If
        If oButton Is Nothing Then
            oButton = New clsButtonNode(Me)
        End If
    End Sub

    ''' <summary>
    ''' Builds a function node under oNodoPadre. The currency is the parent's when it is not blank
    ''' and "EUR" otherwise. When the parent has a connection, that value is then replaced by the
    ''' default currency and the row is read.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal FunzioneTastiera As clsFunzioneTastiera, ByVal oNodoPadre As clsNodeTastiera)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        Me.oNodoPadre = oNodoPadre
        nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Funzione

        cDescr = FunzioneTastiera.Descrizione
        oFunzioneTastiera = FunzioneTastiera

        If Not Me.oNodoPadre Is Nothing Then
            If Not Me.oNodoPadre.cIdValuta.Trim = "" Then
                cIdValuta = Me.oNodoPadre.cIdValuta
            Else
                cIdValuta = "EUR"
            End If

            lLoadingForEdit = Me.oNodoPadre.LoadingForEdit
        End If

        If Not Me.oNodoPadre Is Nothing AndAlso Not Me.oNodoPadre.Connection Is Nothing Then
            oCon = oNodoPadre.Connection
            ' The default currency fetched here overrides the one just inherited from the parent,
            ' so a connected parent's own currency does not carry over.
            cIdValuta = clsValuta.GetValutaDefault(oNodoPadre.Connection).IdValuta
            Me.InitNodo()
        End If

        ' This runs after InitNodo has cleared NodoIsChangedToSave. A function image that differs
        ' from the one InitNodo set therefore leaves the new node marked as changed.
        ImageNodo = oFunzioneTastiera.Image
        If oButton Is Nothing Then
            ' The image is copied onto the button only when the button is created here. When
            ' InitNodo already made the button, the ImageNodo setter above has already pushed the
            ' image into it.
            oButton = New clsButtonNode(Me)
            oButton.Image = oFunzioneTastiera.Image
        End If
    End Sub

    ''' <summary>
    ''' Builds a category node whose description comes from oCategoria. oCategoria must not be
    ''' Nothing, because its Descr is read straight away. InitNodo may still replace the description
    ''' and type from the stored row.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Descr As String, ByVal TypeOfNode As DefTypeOfNodeTastiera, ByVal oNodoPadre As clsNodeTastiera, ByVal oCategoria As clsCategoriaArticolo)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        Me.oNodoPadre = oNodoPadre
        nTypeOfNodeTastiera = TypeOfNode

        Me.oCategoria = oCategoria
        cDescr = Me.oCategoria.Descr

        If Not Me.oNodoPadre Is Nothing Then
            lLoadingForEdit = Me.oNodoPadre.LoadingForEdit
        End If
        ' Starts from "EUR" and is replaced by the default currency only when the parent has a
        ' connection.
        cIdValuta = "EUR"
        If Not Me.oNodoPadre Is Nothing AndAlso Not Me.oNodoPadre.Connection Is Nothing Then
            oCon = oNodoPadre.Connection
            cIdValuta = clsValuta.GetValutaDefault(oNodoPadre.Connection).IdValuta

            Me.InitNodo()
        End If
        If oButton Is Nothing Then
            oButton = New clsButtonNode(Me)
        End If
    End Sub

    ''' <summary>
    ''' Builds a node with an explicit image. A non-null Immagine is applied after InitNodo, so it
    ''' wins over any image stored in the row and marks the node as changed if it differs.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal Descr As String, ByVal TypeOfNode As DefTypeOfNodeTastiera, ByVal oNodoPadre As clsNodeTastiera, ByVal Immagine As Image)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        Me.oNodoPadre = oNodoPadre
        nTypeOfNodeTastiera = TypeOfNode

        cDescr = Descr

        If Not Me.oNodoPadre Is Nothing Then
            If Not Me.oNodoPadre.cIdValuta.Trim = "" Then
                cIdValuta = Me.oNodoPadre.cIdValuta
            Else
                cIdValuta = "EUR"
            End If

            lLoadingForEdit = Me.oNodoPadre.LoadingForEdit
        End If

        If Not Me.oNodoPadre Is Nothing AndAlso Not Me.oNodoPadre.Connection Is Nothing Then
            oCon = oNodoPadre.Connection
            cIdValuta = clsValuta.GetValutaDefault(oNodoPadre.Connection).IdValuta
            Me.InitNodo()
        End If
        If Not Immagine Is Nothing Then ImageNodo = Immagine
        If oButton Is Nothing Then
            oButton = New clsButtonNode(Me)
            oButton.Image = Immagine
        End If
    End Sub


    ''' <summary>
    ''' Used by LoadNodiChilds for each child row. InitNodo reads the record set's current row
    ''' directly and does not close the record set, because the parent is still iterating it.
    ''' </summary>
    Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal oNodoPadre As clsNodeTastiera, ByVal Connection As Priradex.Data.IConnection, ByVal oRSNode As IRecordSet, ByVal nIdTipoListino As Long, ByVal cIdValuta As String, Optional ByVal oLoader As clsTastieraLoaderTrack = Nothing)
        nIdTastiera = IdTastiera
        nIdNodo = IdNodo
        Me.oNodoPadre = oNodoPadre
        oCon = Connection
        Me.nIdTipoListino = nIdTipoListino
        Me.cIdValuta = cIdValuta

        If Not Me.oNodoPadre Is Nothing Then
            lLoadingForEdit = Me.oNodoPadre.LoadingForEdit
        End If

        Me.InitNodo(oRSNode, oLoader)
        If oButton Is Nothing Then
            oButton = New clsButtonNode(Me)
        End If
    End Sub

	''' <summary>
	''' Wraps an existing article without reading the node's row. oArticolo must not be Nothing,
	''' because its Descr is read at once. The type is forced to Articolo, and with a connected
	''' parent the listino type is forced to 0.
	''' </summary>
	Public Sub New(ByVal IdTastiera As Long, ByVal IdNodo As Long, ByVal oNodoPadre As clsNodeTastiera, ByVal oArticolo As clsArticolo)
		nIdTastiera = IdTastiera
		nIdNodo = IdNodo
		Me.oNodoPadre = oNodoPadre
		Me.oArticolo = oArticolo
		Me.cDescr = Me.oArticolo.Descr

		If Not Me.oNodoPadre Is Nothing Then
			lLoadingForEdit = Me.oNodoPadre.LoadingForEdit
			Me.oCon = Me.oNodoPadre.Connection
			Me.cIdValuta = clsValuta.GetValutaDefault(Me.oNodoPadre.Connection).IdValuta
		End If
		Me.nTypeOfNodeTastiera = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo
		' Connection here is this node's own property, so it is non-null only when the parent
		' supplied one. The default currency is fetched again and the listino type reset to 0.
		If Not Connection Is Nothing Then
			Me.cIdValuta = clsValuta.GetValutaDefault(Connection).IdValuta
			Me.nIdTipoListino = 0
		End If


		oButton = New clsButtonNode(Me)
		' With no parent connection the currency stays blank, so no clsValuta is made and
		' PrezzoCorrente stays 0.
		If Not Me.cIdValuta.Trim = "" Then
			If Not oArticolo Is Nothing Then
				oValuta = New clsValuta(cIdValuta, Connection)
				Dim oListino As clsListino = Me.oArticolo.GetCurrentListino(Me.nIdTipoListino, Me.cIdValuta)
				If Not oListino Is Nothing Then
					Me.nPrezzoCorrente = oListino.Lordo
				End If
			End If
		End If
	End Sub

#End Region
#Region "dbcalls"
    ''' <summary>
    ''' Copies the column layout of the preloaded table into a new record set, then imports the rows
    ''' matching this tree and node. For example, ids 5 and 12 give the filter "IDTASTIERA = 5 AND
    ''' IDNODO = 12". It returns Nothing when no row matches or anything throws, and that sends
    ''' InitNodo back to querying the database.
    ''' </summary>
    Private Function ExtractRSFromDataTablePerIdNodo(ByVal oTable As DataTable, ByVal nIdTastiera As Long, ByVal nIdNodo As Long) As IRecordSet
        Dim retObj As New CRecordSetOracle
        Dim oRows As DataRow()
        Try
            oRows = oTable.Select((String.Format("IDTASTIERA = {0} AND IDNODO = {1}", nIdTastiera, nIdNodo)))
            For Each oCol As DataColumn In oTable.Columns
                retObj.Columns.Add(New DataColumn(oCol.ColumnName, oCol.DataType))
            Next
            For Each oRow In oRows
                retObj.ImportRow(oRow)
            Next
            If retObj.RecordCount = 0 Then retObj = Nothing
        Catch ex As Exception
            retObj = Nothing
        End Try
        Return retObj

    End Function

    ''' <summary>
    ''' Reads the node's row and applies it to the node and a new button, then loads children for
    ''' container types. It returns True once a row has been applied. It returns False when the
    ''' connection cannot be opened, no row exists, or an exception occurs.
    ''' </summary>
    Private Function InitNodo(Optional ByVal oRS As IRecordSet = Nothing, Optional ByVal oLoader As clsTastieraLoaderTrack = Nothing) As Boolean
        Dim lRet As Boolean = False

        Dim cFont As String = ""
        Dim iSize As Long = 0
        Dim lBold As Boolean = False
        Dim lUnderline As Boolean = False
        Dim lItalic As Boolean = False

        Dim lExecEnd As Boolean = False

        clsTastiera.LogLoadingTastiera("InitNodo INIZIO", Nothing)

        Try
            ' If the connection is still not open after Open, the whole body is skipped and the
            ' method returns False. The changed flag is still reset at the end.
            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If

            If Me.Connection.State = ConnectionState.Open Then
                Dim cSQL As String = ""
                cSQL = "select"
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
                ' In edit mode the full image column is read. Otherwise, if images are enabled,
                ' small_image is preferred and image is the fallback. With images disabled a null
                ' is selected, so no image data is fetched.
                If lLoadingForEdit Then
                    cSQL &= " image,"
                Else
                    If clsFlagLoadImageTastiera.LoadImageTastiera Then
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
                cSQL &= " from nodi_tastiera where idtastiera = :pIDTASTIERA and idnodo = :pIDNODO"


                ' Picks the row source in order: the caller's record set, then the loader's
                ' preloaded table, then a direct query. lExecEnd marks the caller-owned record set
                ' so it is left open at the end.
                If oRS Is Nothing Then
                    If Not oLoader Is Nothing AndAlso Not oLoader.TableFullNodiTastieraLoad Is Nothing Then
                        oRS = Me.ExtractRSFromDataTablePerIdNodo(oLoader.TableFullNodiTastieraLoad, Me.IdTastiera, Me.IdNodo)
                        ' A node missing from the preloaded table is still looked up in the
                        ' database with the same parameters.
                        If oRS Is Nothing Then
                            Dim oPars As New clsParameters
                            oPars.Add(":pIDTASTIERA", Me.IdTastiera)
                            oPars.Add(":pIDNODO", Me.IdNodo)

                            oRS = Me.Connection.ExecuteQuery(cSQL, oPars)
                        End If
                    Else
                        Dim oPars As New clsParameters
                        oPars.Add(":pIDTASTIERA", Me.IdTastiera)
                        oPars.Add(":pIDNODO", Me.IdNodo)

                        oRS = Me.Connection.ExecuteQuery(cSQL, oPars)
                    End If
                Else
                    lExecEnd = True

                End If
                ' At EOF nothing is applied, no button is created and lRet stays False. The
                ' constructors then create a default button.
                If Not oRS.EOF Then

                    If Not oRS.Fields("descr").IsNull Then
                        cDescr = oRS.Fields("descr").Value.ToString()
                    End If

                    ' The type is reset before reading tipo, so a null or unknown code ends as
                    ' Undefined rather than keeping the value passed to the constructor.
                    Me.nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Undefined
                    If Not oRS.Fields("tipo").IsNull Then
                        Select Case oRS.Fields("tipo").Value
                            Case 0
                                nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Undefined
                            Case 1
                                nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Categoria
                            Case 2
                                nTypeOfNodeTastiera = DefTypeOfNodeTastiera.SubMenu
                            Case 3
                                nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Articolo
                            Case 4
                                nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Funzione
                        End Select
                    End If

                    If Not oRS.Fields("idarticolo").IsNull Then
                        If oRS.Fields("idarticolo").Value > 0 Then
                            ' For function nodes idarticolo holds a function id. It is turned into
                            ' a function code through the catalog instead of loading an article.
                            If nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Funzione Then
                                oFunzioneTastiera = New clsFunzioneTastiera(clsCatalogoFunzioniEvBox.GetCodiceFunzioneFromId(CLng(oRS.Fields("idarticolo").Value)))
                            Else
								' The shared image-loading flag is saved here so the Finally block
								' can restore it after the edit-mode article load.
								Dim lOldflagLoadImage As Boolean = clsLoadArticoloImage.LoadArticoloImage

								' In edit mode the shared article-loading flags are reset and most
								' article sections are switched off. PROPRIETA stays on because
								' the description below needs the properties, LISTINI follows its
								' own flag, and image loading is forced on.
								If LoadingForEdit Then
									clsArticolo.FlagsLoadArticolo_RESET()

									clsArticolo.FlagsLoadArticolo_SET("TIPO_CAUSALE", False)
									clsArticolo.FlagsLoadArticolo_SET("VARIANTI", False)
									clsArticolo.FlagsLoadArticolo_SET("IDPRINT", False)
									clsArticolo.FlagsLoadArticolo_SET("SCONTRINI_CORTESIA", False)
									clsArticolo.FlagsLoadArticolo_SET("FLAG_BILANCIA", False)
									clsArticolo.FlagsLoadArticolo_SET("FLAGS_GIACENZA", False)
									clsArticolo.FlagsLoadArticolo_SET("FILIALI", False)
									clsArticolo.FlagsLoadArticolo_SET("CODICI_SCONTO", False)
									clsArticolo.FlagsLoadArticolo_SET("DECODE_ARTICOLO", False)
									clsArticolo.FlagsLoadArticolo_SET("LISTINI", clsFlagLoadImageTastiera.LoadListiniArticoliEditingTastiera)
                                    clsArticolo.FlagsLoadArticolo_SET("PROPRIETA", True)
                                    clsArticolo.FlagsLoadArticolo_SET("CATEGORIA_FULL", False)

									clsLoadArticoloImage.LoadArticoloImage = True
								End If

								' If the article constructor throws, the error is swallowed and
								' oArticolo keeps its earlier value, which is Nothing for nodes
								' built from a record set. The Finally block restores the shared
								' flags even in that case, so other loads are not left with the
								' restricted settings.
								Try
									oArticolo = New clsArticolo(CLng(oRS.Fields("idarticolo").Value), Me.Connection)
								Catch ex As Exception

								Finally
									If LoadingForEdit Then
										clsArticolo.FlagsLoadArticolo_RESET()
										clsLoadArticoloImage.LoadArticoloImage = lOldflagLoadImage
									End If
								End Try
                                If Not oArticolo Is Nothing Then
                                cDescr = oArticolo.Descr

                                Try
                                    ' The article's property descriptions are appended after its
                                    ' description, for example "Pizza" with properties "Large"
                                    ' becomes "Pizza Large". Any failure here keeps the plain
                                    ' article description.
                                    Dim cAllProp As String = oArticolo.GetDescAllProprietaArticoli()
                                    If Not cAllProp.Trim = "" Then
                                        cDescr &= " " & cAllProp
                                    End If
                                Catch ex As Exception

                                End Try

                                ' Any idarticolo above zero on a non-function node makes it an
                                ' article node, whatever the tipo column said, once the article has loaded.
                                nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Articolo

                                ' With a blank currency the price is not looked up and
                                ' PrezzoCorrente keeps its current value. When the article has no
                                ' listino for this type and currency, the value is also left
                                ' untouched.
                                If Not cIdValuta.Trim = "" Then
                                    oValuta = New clsValuta(cIdValuta, Me.Connection)
                                    Dim oListino As clsListino = Me.oArticolo.GetCurrentListino(Me.nIdTipoListino, Me.cIdValuta)
                                    If Not oListino Is Nothing Then
                                        Me.nPrezzoCorrente = oListino.Lordo
                                    End If
                                End If
                                End If
                            End If
                        End If
                    End If

                    ' A fresh button is made for every row read, so later settings always start
                    ' from the button's defaults.
                    oButton = New clsButtonNode(Me)

                    If Not oRS.Fields("autosize").IsNull Then
                        ' Flags are stored as numbers, and only 1 counts as True.
                        oButton.AutoSize = (oRS.Fields("autosize").Value = 1)
                    End If

                    If Not oRS.Fields("backcolor").IsNull Then
                        ' Colors are stored as a single ARGB integer.
                        oButton.BackColor = Color.FromArgb(CInt(oRS.Fields("backcolor").Value))
                    End If

                    If Not oRS.Fields("forecolor").IsNull Then
                        oButton.ForeColor = Color.FromArgb(CInt(oRS.Fields("forecolor").Value))
                    End If
                    ' The font values are reset before each read so that a missing column falls
                    ' back to defaults: no font, size 0, no styles.
                    cFont = ""
                    iSize = 0
                    lBold = False
                    lUnderline = False
                    lItalic = False
                    ' A font is built only when a non-blank name is stored. Without one the button
                    ' keeps its default font and the stored size and style flags are ignored.
                    If Not oRS.Fields("font_name").IsNull AndAlso Not oRS.Fields("font_name").Value.ToString.Trim = "" Then
                        cFont = oRS.Fields("font_name").Value.ToString()
                    End If
                    If Not oRS.Fields("font_size").IsNull AndAlso oRS.Fields("font_size").Value > 0 Then
                        iSize = CLng(oRS.Fields("font_size").Value)
                    End If
                    If Not oRS.Fields("font_bold").IsNull Then
                        lBold = (oRS.Fields("font_bold").Value = 1)
                    End If

                    If Not oRS.Fields("font_underline").IsNull Then
                        lUnderline = (oRS.Fields("font_underline").Value = 1)
                    End If

                    If Not oRS.Fields("font_italic").IsNull Then
                        lItalic = (oRS.Fields("font_italic").Value = 1)
                    End If

                    If Not cFont.Trim = "" Then
                        ' A stored size that is null or not positive becomes the system menu font
                        ' size, rounded to a whole number because iSize is a Long.
                        If iSize = 0 Then
                            iSize = SystemInformation.MenuFont.Size
                        End If

                        ' Each style flag set adds its FontStyle. With no flag set the font is
                        ' Regular.
                        If lBold Then
                            If lUnderline Then
                                If lItalic Then
                                    ' All three flags set gives Bold Or Underline Or Italic. For
                                    ' example, bold 1, underline 0 and italic 1 takes the Bold Or
                                    ' Italic branch.
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Bold Or FontStyle.Underline Or FontStyle.Italic)
                                Else
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Bold Or FontStyle.Underline)
                                End If
                            Else
                                If lItalic Then
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Bold Or FontStyle.Italic)
                                Else
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Bold)
                                End If
                            End If
                        Else
                            If lUnderline Then
                                If lItalic Then
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Underline Or FontStyle.Italic)
                                Else
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Underline)
                                End If
                            Else
                                If lItalic Then
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Italic)
                                Else
                                    oButton.Font = New Drawing.Font(cFont, iSize, FontStyle.Regular)
                                End If
                            End If
                        End If
                    End If

                    ' Alignments are applied only when positive, so a stored 0 keeps the button's
                    ' default. text_image_relation below is applied whenever it is not null, 0
                    ' included.
                    If Not oRS.Fields("text_align").IsNull AndAlso oRS.Fields("text_align").Value > 0 Then
                        oButton.TextAlign = CInt(oRS.Fields("text_align").Value)
                    End If

                    If Not oRS.Fields("image_align").IsNull AndAlso oRS.Fields("image_align").Value > 0 Then
                        oButton.ImageAlign = CInt(oRS.Fields("image_align").Value)
                    End If

                    If Not oRS.Fields("text_image_relation").IsNull Then
                        oButton.TextImageRelation = CInt(oRS.Fields("text_image_relation").Value)
                    End If

                    ' Each bound is applied only when positive. A node stored at top 0 or left 0
                    ' therefore keeps whatever position the new button starts with.
                    If Not oRS.Fields("top").IsNull AndAlso oRS.Fields("top").Value > 0 Then
                        oButton.Top = oRS.Fields("top").Value
                    End If

                    If Not oRS.Fields("left").IsNull AndAlso oRS.Fields("left").Value > 0 Then
                        oButton.Left = oRS.Fields("left").Value
                    End If

                    If Not oRS.Fields("width").IsNull AndAlso oRS.Fields("width").Value > 0 Then
                        oButton.Width = oRS.Fields("width").Value
                    End If

                    If Not oRS.Fields("height").IsNull AndAlso oRS.Fields("height").Value > 0 Then
                        oButton.Height = oRS.Fields("height").Value
                    End If

                    ' The original bounds are captured here, after the row's bounds are applied
                    ' and before anything else moves the button.
                    oOriginalLocation = oButton.Location
                    oOriginalSize = oButton.Size

                    ' A function node takes its function's image. Otherwise the image depends on
                    ' the shared image flag and the row's blob. When the blob is null on an
                    ' article node, the article's own image is used in edit mode or when only a
                    ' single node is being loaded.
                    If nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Funzione AndAlso Not oFunzioneTastiera Is Nothing Then
                        ImageNodo = oFunzioneTastiera.Image
                    Else
                        If clsFlagLoadImageTastiera.LoadImageTastiera Then
                            If Not oRS.Fields("image").IsNull Then
                                ' A blob that cannot be decoded yields Nothing, and the node then
                                ' has no image.
                                ImageNodo = GetImageFromFieldBlob(oRS.Fields("image"))
                            Else
                                ImageNodo = Nothing

                                If nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Articolo AndAlso Not Me.Articolo Is Nothing Then
                                    If lLoadingForEdit Then
                                        ImageNodo = Me.Articolo.Image
                                    Else
                                        If clsFlagLoadOnlyRootTastiera.LoadOnlySingleNodeTastiera Then
                                            ImageNodo = Me.Articolo.Image
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ImageNodo = Nothing
                        End If

                    End If

                    ' Function nodes with an image always use Png and the image's own size. Other
                    ' nodes read image_format and image_width/image_height from the row.
                    If Me.nTypeOfNodeTastiera = DefTypeOfNodeTastiera.Funzione AndAlso Not Me.oFunzioneTastiera Is Nothing Then
                        If Not Me.oFunzioneTastiera.Image Is Nothing Then
                            ImageFormat = Drawing.Imaging.ImageFormat.Png
                            ViewImageSize = Me.oFunzioneTastiera.Image.Size
                        End If

                    Else
                        If oRS.Fields("image_format").IsNull Then
                            ImageFormat = Drawing.Imaging.ImageFormat.Jpeg
                        Else
                            ' The stored text is compared with each standard format's ToString
                            ' text. An unrecognized value leaves ImageFormat as it was, which is
                            ' Jpeg by default.
                            Select Case oRS.Fields("image_format").Value.ToString
                                Case Drawing.Imaging.ImageFormat.Bmp.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Bmp
                                Case Drawing.Imaging.ImageFormat.Emf.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Emf
                                Case Drawing.Imaging.ImageFormat.Exif.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Exif
                                Case Drawing.Imaging.ImageFormat.Gif.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Gif
                                Case Drawing.Imaging.ImageFormat.Icon.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Icon
                                Case Drawing.Imaging.ImageFormat.Jpeg.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Jpeg
                                Case Drawing.Imaging.ImageFormat.Png.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Png
                                Case Drawing.Imaging.ImageFormat.Tiff.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Tiff
                                Case Drawing.Imaging.ImageFormat.Wmf.ToString
                                    ImageFormat = Drawing.Imaging.ImageFormat.Wmf
                            End Select

                        End If
                        ' The view size is set only when both width and height are stored. If
                        ' either is null the earlier size is kept.
                        If Not oRS.Fields("image_width").IsNull AndAlso Not oRS.Fields("image_height").IsNull Then
                            ViewImageSize = New Size(oRS.Fields("image_width").Value, oRS.Fields("image_height").Value)
                        End If

                    End If

                    ' The button receives the view size and format that were just decided, for
                    ' both function and row-based nodes.
                    If Not oButton Is Nothing Then
                        oButton.ViewImageSize = ViewImageSize
                        oButton.ImageFormat = ImageFormat
                    End If

                    If Not oRS.Fields("background_image").IsNull Then
                        oButton.BackgroundImage = GetImageFromFieldBlob(oRS.Fields("background_image"))
                    End If

                    If Not oRS.Fields("background_image_layout").IsNull Then
                        oButton.BackgroundImageLayout = CInt(oRS.Fields("background_image_layout").Value)
                    End If

                    ' Success is recorded before child loading, because LoadNodiChilds handles its
                    ' own errors. Only an exception escaping to this method's Catch turns the
                    ' result back to False.
                    lRet = True

                    If Not oRS.Fields("grid_width").IsNull Then
                        ' The parent's LoadNodiChilds overwrites this value with the row's
                        ' grid_width, with null read as 0, once the child is constructed.
                        nGridWidth = oRS.Fields("grid_width").Value
                    End If

                    ' Categoria, SubMenu and Undefined nodes can hold children. Nothing is loaded
                    ' below them in single-node mode. In root-only mode just the parentless root
                    ' loads its children, so its children skip loading grandchildren. In normal
                    ' mode every container loads its children recursively.
                    If Me.TypeOfNode = DefTypeOfNodeTastiera.Categoria Or Me.TypeOfNode = DefTypeOfNodeTastiera.SubMenu Or Me.TypeOfNode = DefTypeOfNodeTastiera.Undefined Then
                        If Not clsFlagLoadOnlyRootTastiera.LoadOnlySingleNodeTastiera Then
                            If clsFlagLoadOnlyRootTastiera.LoadOnlyRootTastiera Then
                                ' In root-only mode the button is set Freezed before the root
                                ' test. Only the root's branch sets it back to False, so non-root
                                ' containers keep Freezed set to True.
                                Me.Button.Freezed = True
                                If Me.NodoPadre Is Nothing Then
                                    Me.Button.LoadingChild = True
                                    Me.LoadNodiChilds(oLoader)
                                    Me.Button.LoadingChild = False
                                    Me.Button.Freezed = False
                                End If
                            Else
                                Me.LoadNodiChilds(oLoader)
                            End If
                        End If
                        lNodeEnabled = True
                        RaiseEvent NodeChildrenLoaded(Me)
                        If Not oLoader Is Nothing Then
                            ' The loader is notified only after this node's children have been
                            ' built. Children therefore reach CaptureNodeAdded before their
                            ' parent.
                            oLoader.CaptureNodeAdded(Me)
                        End If
                    Else
                        lNodeEnabled = True
                        RaiseEvent NodeChildrenLoaded(Me)
                        If Not oLoader Is Nothing Then
                            oLoader.CaptureNodeAdded(Me)
                        End If
                    End If


                End If
                ' Only a record set this method opened or extracted is closed. A caller's record
                ' set stays open so the parent's loop can continue.
                If Not lExecEnd Then
                    oRS.Close()
                End If

            End If

        Catch ex As Exception
            ' Errors are logged and shown to the user in a message box. They are not rethrown, and
            ' the method returns False.
            clsTastiera.LogLoadingTastiera("InitNodo ERROR", ex)
            MsgBox(ex.ToString)
            lRet = False
        End Try

        ' Setting the image and view size during loading marks the node as changed. This reset
        ' makes a freshly loaded node start out unchanged.
        Me.NodoIsChangedToSave = False
        clsTastiera.LogLoadingTastiera("InitNodo FINE", Nothing)
        Return lRet
    End Function


    Dim lNodoIsChangedToSave As Boolean = False

    ''' <summary>
    ''' The getter returns only this node's flag. The setter also mirrors the value into the shared
    ''' oDbgChg entry for the current description.
    ''' </summary>
    Public Property NodoIsChangedToSave() As Boolean
        Get
            Return lNodoIsChangedToSave
        End Get
        Set(ByVal value As Boolean)
            lNodoIsChangedToSave = value
            If Not oDbgChg.ContainsKey(cDescr) Then
                oDbgChg.Add(cDescr, value)
            Else
                oDbgChg(cDescr) = value
            End If
        End Set
    End Property

    Public ReadOnly Property IdTipoListino() As Long
        Get
            Return nIdTipoListino
        End Get
    End Property

    ''' <summary>
    ''' An identical image (by Equals) or a null replacing null changes nothing. Otherwise the new
    ''' image is stored, the node is marked changed, and any existing button gets the image and is
    ''' invalidated. Clearing a set image with Nothing counts as a change.
    ''' </summary>
    Public Property ImageNodo() As Image
        Get
            Return oImageNodo
        End Get
        Set(ByVal value As Image)
            If Not oImageNodo Is Nothing Then
                If Not value Is Nothing Then
                    If Not oImageNodo.Equals(value) Then
                        oImageNodo = value
                        Me.NodoIsChangedToSave = True
                        If Not oButton Is Nothing Then
                            Me.Button.Image = oImageNodo
                            oButton.Invalidate()
                        End If
                    End If
                Else
                    oImageNodo = value
                    Me.NodoIsChangedToSave = True
                    If Not oButton Is Nothing Then
                        Me.Button.Image = oImageNodo
                        oButton.Invalidate()
                    End If
                End If
            Else
                If Not value Is Nothing Then
                    oImageNodo = value
                    Me.NodoIsChangedToSave = True
                    If Not oButton Is Nothing Then
                        Me.Button.Image = oImageNodo
                        oButton.Invalidate()
                    End If
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Chooses between full and small images and restricts the article load in InitNodo. Children
    ''' built from a parent copy it from the parent.
    ''' </summary>
    Dim lLoadingForEdit As Boolean = False

    Public Property LoadingForEdit() As Boolean
        Get
            Return lLoadingForEdit
        End Get
        Set(ByVal Value As Boolean)
            lLoadingForEdit = Value
        End Set
    End Property

    ''' <summary>
    ''' Casts the field value to a byte array and decodes it through a MemoryStream. Any failure,
    ''' such as a null value, a non-byte value or bytes that do not decode, returns Nothing. The
    ''' stream is left open, which Image.FromStream requires for as long as the image is in use.
    ''' </summary>
    Private Function GetImageFromFieldBlob(ByVal Field As Priradex.Data.IFieldParameter) As Image
        Dim oImage As Image = Nothing
        Try
            Dim oBytes As Byte() = Field.Value
            oImage = Image.FromStream(New IO.MemoryStream(oBytes))
        Catch ex As Exception
            oImage = Nothing
        End Try
        Return oImage
    End Function

    ''' <summary>
    ''' Shared form of the same decoding for callers that have no node instance, with the same
    ''' result of Nothing on failure.
    ''' </summary>
    Public Shared Function GetImageNodoFromFieldBlockExt(ByVal Field As Priradex.Data.IFieldParameter) As Image
        Dim oImage As Image = Nothing
        Try
            Dim oBytes As Byte() = Field.Value
            oImage = Image.FromStream(New IO.MemoryStream(oBytes))
        Catch ex As Exception
            oImage = Nothing
        End Try
        Return oImage
    End Function

    ''' <summary>
    ''' Filters the preloaded table by parent instead of by node. The sort it applies (tipo, then
    ''' idnodo) differs from the query's order (tipo, top, left), so children can come out in a
    ''' different order depending on the source.
    ''' </summary>
    Private Function ExtractRSFromDataTablePerIdNodo_Padre(ByVal oTable As DataTable, ByVal nIdTastiera As Long, ByVal nIdNodoPadre As Long) As IRecordSet
        Dim retObj As New CRecordSetOracle
        Dim oRows As DataRow()
        Try
            oRows = oTable.Select((String.Format("IDTASTIERA = {0} AND IDNODO_PADRE = {1}", nIdTastiera, nIdNodoPadre)), "IDTASTIERA,IDNODO_PADRE, TIPO, IDNODO")
            For Each oCol As DataColumn In oTable.Columns
                retObj.Columns.Add(New DataColumn(oCol.ColumnName, oCol.DataType))
            Next
            For Each oRow In oRows
                retObj.ImportRow(oRow)
            Next
            If retObj.RecordCount = 0 Then retObj = Nothing
        Catch ex As Exception
            retObj = Nothing
        End Try
        Return retObj

    End Function

    ''' <summary>
    ''' Rebuilds this node's children from the database or the loader's table. Errors are logged and
    ''' not rethrown.
    ''' </summary>
    Public Function LoadNodiChilds(Optional ByVal oLoader As clsTastieraLoaderTrack = Nothing) As Boolean

        Dim cSQL As String = ""

        clsTastiera.LogLoadingTastiera("LoadNodiChilds INIZIO", Nothing)

        ' The children are cleared before anything else, so a failed or stopped reload leaves
        ' fewer children, or none.
        Me.NodeChilds.Clear()
        Try

            If Me.Connection.State <> ConnectionState.Open Then
                Me.Connection.Open()
            End If

            If Me.Connection.State = ConnectionState.Open Then
                cSQL = "select"
                cSQL &= " idtastiera,"
                cSQL &= " idnodo,"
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
                ' Unlike InitNodo, the image columns here do not depend on the shared image flag.
                ' Outside edit mode, nvl(small_image,image) is always read.
                If lLoadingForEdit Then
                    cSQL &= " image,"
                Else
                    cSQL &= " nvl(small_image,image) as image,"
                End If
                cSQL &= " image_format,"
                cSQL &= " image_width,"
                cSQL &= " image_height,"
                cSQL &= " background_image,"
                cSQL &= " background_image_layout,"
                ' grid_width is returned as 0 when null because the loop assigns it straight to
                ' each child's GridWidth.
                cSQL &= " nvl(grid_width,0) as grid_width"
                cSQL &= " from nodi_tastiera "
                cSQL &= " where "
                cSQL &= " idtastiera = :pIDTASTIERA"
                cSQL &= " and "
                cSQL &= " idnodo_padre = :pIDNODO_PADRE"
                cSQL &= " order by"
                ' Children come back grouped by type and then by vertical and horizontal position.
                cSQL &= " idnodo_padre, tipo, top, left"

                Dim oPars As New clsParameters
                oPars.Add(":pIDTASTIERA", Me.IdTastiera)
                oPars.Add(":pIDNODO_PADRE", Me.IdNodo)

                clsTastiera.LogLoadingTastiera("LoadNodiChilds test1 clsStopThreadTastiera.StopThreads " & clsStopThreadTastiera.StopThreads.ToString, Nothing)


                clsTastiera.LogLoadingTastiera("LoadNodiChilds PARAMETRI IdTastiera = " & IdTastiera.ToString & " IdNodo = " & IdNodo.ToString, Nothing)
                clsTastiera.LogLoadingTastiera("LoadNodiChilds QUERY " & cSQL, Nothing)

                Dim oRSChild As IRecordSet = Nothing
                ' Number of query attempts left. The preloaded table sets it to 0 when it has rows
                ' for this parent. Otherwise up to 3 attempts are made, each after a 100 ms pause,
                ' so two failures followed by a success cost about 300 ms of waiting.
                Dim lMinuteriaCount As Long = 3

                If Not oLoader Is Nothing AndAlso Not oLoader.TableFullNodiTastieraLoad Is Nothing Then
                    Try
                        oRSChild = Me.ExtractRSFromDataTablePerIdNodo_Padre(oLoader.TableFullNodiTastieraLoad, Me.IdTastiera, Me.IdNodo)
                        If Not oRSChild Is Nothing Then
                            lMinuteriaCount = 0
                        End If
                    Catch ex As Exception

                    End Try

                End If

                ' Each failed attempt is logged and counts down. When all three fail, oRSChild
                ' stays Nothing and the node ends with no children.
                While lMinuteriaCount > 0
                    Try
                        Threading.Thread.Sleep(100)
                        oRSChild = Me.Connection.ExecuteQuery(cSQL, oPars)
                        lMinuteriaCount = 0
                    Catch ex As Exception
                        clsTastiera.LogLoadingTastiera("LoadNodiChilds TryQuery", ex)
                        oRSChild = Nothing
                        lMinuteriaCount -= 1
                    End Try
                End While


                If Not oRSChild Is Nothing Then
                    clsTastiera.LogLoadingTastiera("LoadNodiChilds test2 clsStopThreadTastiera.StopThreads " & clsStopThreadTastiera.StopThreads.ToString, Nothing)

                    clsTastiera.LogLoadingTastiera("LoadNodiChilds oRSChild.EOF " & oRSChild.EOF.ToString, Nothing)

                    If Not oRSChild.EOF Then
                        If Not clsStopThreadTastiera.StopThreads Then
                            clsTastiera.LogLoadingTastiera("LoadNodiChilds test3 clsStopThreadTastiera.StopThreads " & clsStopThreadTastiera.StopThreads.ToString, Nothing)
                            ' The shared stop flag is checked before each row. Setting it during a
                            ' load leaves only the children built so far.
                            While (Not oRSChild.EOF) AndAlso (Not clsStopThreadTastiera.StopThreads)
                                ' idtastiera goes through its text form before conversion, so the
                                ' same code works whatever numeric type the source column has.
                                Dim nCIdTastiera As Long = CLng(oRSChild.Fields("idtastiera").Value.ToString())
                                Dim nCIdNodo As Long = oRSChild.Fields("idnodo").Value
                                ' The child's constructor runs InitNodo on this row, including its
                                ' own child loading, before the next row is read. The parent's
                                ' currency and listino type are passed down.
                                Dim oNewNode As New clsNodeTastiera(nCIdTastiera, nCIdNodo, Me, Me.Connection, oRSChild, nIdTipoListino, cIdValuta, oLoader)
                                oNewNode.GridWidth = oRSChild.Fields("grid_width").Value
                                oNewNode.EditingTastiera = Me.EditingTastiera
                                ' Children are keyed by IdNodo text. A repeated id makes
                                ' Collection.Add throw, which ends the loop in the outer Catch
                                ' with only the earlier children kept.
                                Me.NodeChilds.Add(oNewNode, oNewNode.IdNodo.ToString())
                                oRSChild.MoveNext()

                                clsTastiera.LogLoadingTastiera("LoadNodiChilds test4 clsStopThreadTastiera.StopThreads " & clsStopThreadTastiera.StopThreads.ToString, Nothing)

                            End While
                        End If
                    End If
                    oRSChild.Close()
                End If
            End If

        Catch ex As Exception
            ' The ids and the query text are logged with the exception to identify which parent
            ' failed.
            clsTastiera.LogLoadingTastiera("LoadNodiChilds ERR IdTastiera = " & Me.IdTastiera.ToString & " IdNodo = " & Me.IdNodo.ToString, Nothing)
            clsTastiera.LogLoadingTastiera("LoadNodiChilds ERR query " & cSQL, Nothing)
            clsTastiera.LogLoadingTastiera("LoadNodiChilds ERR eccezione", ex)

        End Try
        clsTastiera.LogLoadingTastiera("LoadNodiChilds FINE", Nothing)
    End Function

#End Region


#Region "methods"

    ''' <summary>
    ''' Compares the new currency and listino type with the current ones and records any change.
    ''' When values changed, the current price becomes the previous one, and for an article node a
    ''' new price is looked up at DataOra. For example, EUR type 1 at 2.50 switched to EUR type 2
    ''' priced 3.00 gives previous 2.50 and current 3.00.
    ''' </summary>
    Public Sub SetNodoListino(ByVal cIdValuta As String, ByVal nTipoListino As Long, Optional ByVal DataOra As Date = Nothing, Optional ByVal ReloadListiniArticolo As Boolean = False)
        Dim lGetListino As Boolean = False

        If Not Me.cIdValuta = cIdValuta Then
            lGetListino = True

            Me.cIdValuta = cIdValuta
            ' The clsValuta is rebuilt only when the currency code actually changes.
            oValuta = New clsValuta(Me.cIdValuta, Me.Connection)
            ValoriChanged = True
        End If

        If Not nIdTipoListino = nTipoListino Then
            lGetListino = True

            nIdTipoListino = nTipoListino
            ValoriChanged = True
        End If

        ' A True left over from an earlier call on a node without an article also counts, so such
        ' a node copies its price into PrezzoPrecedente on every call.
        If ValoriChanged Then
            nPrezzoPrecedente = nPrezzoCorrente
        End If

        ' The lookup needs an article and a non-blank currency, plus a change or an explicit
        ' reload request. Only then is ValoriChanged cleared.
        If Not Me.oArticolo Is Nothing AndAlso (lGetListino Or ValoriChanged Or ReloadListiniArticolo) AndAlso Not Me.cIdValuta.Trim = "" Then
            ValoriChanged = False

            If ReloadListiniArticolo Then
                ' Reloads the article's listini, passing True only when the listino type is 1.
                Me.oArticolo.LoadListiniArticolo(Me.nIdTipoListino = 1)
            End If

            Dim oListino As clsListino = Me.oArticolo.GetCurrentListino(Me.nIdTipoListino, Me.cIdValuta, DataOra)
            ' When no listino matches, the old price stays. After a change, previous and current
            ' then hold the same value.
            If Not oListino Is Nothing Then
                nPrezzoCorrente = oListino.Lordo
            End If

            If Not Button Is Nothing Then
                Button.Invalidate()
            End If
        End If
    End Sub

    Public Property ValoriChanged() As Boolean
        Get
            Return lValoriChanged
        End Get
        Set(ByVal Value As Boolean)
            lValoriChanged = Value
        End Set
    End Property


    ''' <summary>
    ''' Applies the same currency and listino type to this node first, then to each child
    ''' recursively, so the whole subtree is updated depth-first.
    ''' </summary>
    Public Sub SetAllNodiListino(ByVal cIdvaluta As String, ByVal nTipoListino As Long, Optional ByVal DataOra As Date = Nothing, Optional ByVal ReloadListiniArticolo As Boolean = False)
        Me.SetNodoListino(cIdvaluta, nTipoListino, DataOra, ReloadListiniArticolo)

        For Each oNodeObj As clsNodeTastiera In Me.NodeChilds
            oNodeObj.SetAllNodiListino(cIdvaluta, nTipoListino, DataOra, ReloadListiniArticolo)
        Next
    End Sub

    Public Property IdTastiera() As Long
        Get
            Return nIdTastiera
        End Get
        Set(ByVal Value As Long)
            nIdTastiera = Value
        End Set
    End Property

    Public Property IdNodo() As Long
        Get
            Return nIdNodo
        End Get
        Set(ByVal Value As Long)
            nIdNodo = Value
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

    Public Property Connection() As IConnection
        Get
            Return oCon
        End Get
        Set(ByVal Value As IConnection)
            oCon = Value
        End Set
    End Property

    Public Property NodoPadre() As clsNodeTastiera
        Get
            Return oNodoPadre
        End Get
        Set(ByVal Value As clsNodeTastiera)
            oNodoPadre = Value
        End Set
    End Property

    ''' <summary>
    ''' Dispose, CountAllNodes, EditingTastiera and SetAllNodiListino all walk this Collection.
    ''' Replacing it changes which subtree those operations reach.
    ''' </summary>
    Public Property NodeChilds() As Collection
        Get
            Return oNodiChilds
        End Get
        Set(ByVal Value As Collection)
            oNodiChilds = Value
        End Set
    End Property

    Public Property Articolo() As clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal Value As clsArticolo)
            oArticolo = Value
        End Set
    End Property

    Public Property Categoria() As clsCategoriaArticolo
        Get
            Return oCategoria
        End Get
        Set(ByVal Value As clsCategoriaArticolo)
            oCategoria = Value
        End Set
    End Property

    Public Property Button() As clsButtonNode
        Get
            Return oButton
        End Get
        Set(ByVal Value As clsButtonNode)
            oButton = Value
        End Set
    End Property


    ''' <summary>
    ''' InitNodo overwrites this from the row's tipo and article, and its value decides whether
    ''' children are loaded.
    ''' </summary>
    Public Property TypeOfNode() As DefTypeOfNodeTastiera
        Get
            Return nTypeOfNodeTastiera
        End Get
        Set(ByVal Value As DefTypeOfNodeTastiera)
            nTypeOfNodeTastiera = Value
        End Set
    End Property


    Public ReadOnly Property PrezzoCorrente As Decimal
        Get
            Return nPrezzoCorrente
        End Get
    End Property

    ''' <summary>
    ''' Changes the current price directly, without moving the old value into PrezzoPrecedente and
    ''' without invalidating the button.
    ''' </summary>
    Public Sub SetPrezzoCorrente(ByVal Value As Decimal)
        nPrezzoCorrente = Value
    End Sub

    Public ReadOnly Property PrezzoPrecedente As Decimal
        Get
            Return nPrezzoPrecedente
        End Get
    End Property

    Public Property Valuta() As clsValuta
        Get
            Return oValuta
        End Get
        Set(ByVal Value As clsValuta)
            oValuta = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting it invalidates this node's button and then sets the same value on every descendant
    ''' recursively.
    ''' </summary>
    Public Property EditingTastiera() As Boolean
        Get
            Return lEditingTastiera
        End Get
        Set(ByVal Value As Boolean)
            lEditingTastiera = Value
            If Not Button Is Nothing Then
                Button.Invalidate()
            End If
            For Each oNodeObj As clsNodeTastiera In Me.NodeChilds
                oNodeObj.EditingTastiera = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Only a different size marks the node as changed and invalidates the button. Assigning an
    ''' equal size leaves both untouched.
    ''' </summary>
    Public Property ViewImageSize() As Size
        Get
            Return oViewImageSize
        End Get
        Set(ByVal Value As Size)
            If Not oViewImageSize.Equals(Value) Then
                oViewImageSize = Value
                NodoIsChangedToSave = True
                If Not Button Is Nothing Then
                    Button.Invalidate()
                End If
            Else
                oViewImageSize = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Changing the format neither marks the node as changed nor redraws the button.
    ''' </summary>
    Public Property ImageFormat() As Drawing.Imaging.ImageFormat
        Get
            Return oImageFormat
        End Get
        Set(ByVal Value As Drawing.Imaging.ImageFormat)
            oImageFormat = Value
        End Set
    End Property

    Public ReadOnly Property OriginalLocation() As Point
        Get
            Return oOriginalLocation
        End Get
    End Property

    Public ReadOnly Property OriginalSize() As Size
        Get
            Return oOriginalSize
        End Get
    End Property

    Dim nGridWidth As Single = 0

    ''' <summary>
    ''' InitNodo sets it from the row, and the parent's LoadNodiChilds sets it again from the same
    ''' row, with null as 0.
    ''' </summary>
    Public Property GridWidth() As Single
        Get
            Return nGridWidth
        End Get
        Set(ByVal Value As Single)
            nGridWidth = Value
        End Set
    End Property

    Public Property FunzioneTastiera() As clsFunzioneTastiera
        Get
            Return oFunzioneTastiera
        End Get
        Set(ByVal Value As clsFunzioneTastiera)
            oFunzioneTastiera = Value
        End Set
    End Property

    ''' <summary>
    ''' Public field that this class never sets. It stays Undefined unless other code assigns it.
    ''' </summary>
    Public TypeActionOnSave As DefTypeActionOnSave = DefTypeActionOnSave.Undefined

    ''' <summary>
    ''' Counts this node plus all descendants recursively. A root with 2 children, each holding 3
    ''' leaves, gives 1 + 2 × (1 + 3) = 9.
    ''' </summary>
    Public Function CountAllNodes() As Long
        Dim nRet As Long = 1
        If Not oNodiChilds Is Nothing Then
            For Each oNodeObj As clsNodeTastiera In oNodiChilds
                nRet += oNodeObj.CountAllNodes
            Next
        End If
        Return nRet
    End Function

    ''' <summary>
    ''' MemberwiseClone copies the value fields but shares every object reference with the original:
    ''' children Collection, parent, button, article, category, image and connection.
    ''' </summary>
    Public Function CloneMe() As clsNodeTastiera
        CloneMe = Me.MemberwiseClone
    End Function

#End Region

End Class
