' Shows an article's attached contents as tiles grouped by category and lets the user add, delete,
' reorder, rename and edit them against the database behind Connection. The constructor loads
' content types by extension, contents, categories, types, XML models and the base stylesheet
' model, then LoadContenuti shows one tile per category; double-clicking a category calls
' LoadContenutiCategoria to show its contents, and Back returns. Tiles raise MouseClickOrder when
' clicked in a 25-pixel edge strip, and CaptureTypeArrowOrder swaps Ordine with the neighbouring
' tile, saves both and reloads the view. Contents built from an XML model are rendered through
' XSLT into an HTML file shown in the side browser, and their thumbnails come from a second,
' invisible form that hosts its own WebBrowser. Every reload rebuilds the tiles, so event handlers
' are removed before the panel is cleared and added again once the new tiles exist.
Imports Priradex.Data

Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.mdlLibrary
Imports System.Drawing.Drawing2D

Imports ClassiArticolo.mdlBaseClasses
Imports ClassiInterfaccia

Public Class frmAltriContenutiArticolo
    Inherits frmBase
    ''' <summary>
    ''' Article whose contents are loaded, saved, renumbered and whose categories are reordered; set
    ''' once by the constructor and used in every save call.
    ''' </summary>
    Public IdArticolo As Long = 0
    ''' <summary>
    ''' Shared database connection passed to every static load and save helper on the content,
    ''' category, type and model classes.
    ''' </summary>
    Public Connection As IConnection = Nothing
    ''' <summary>
    ''' All contents of the article across every category; LoadContenuti groups it into the category
    ''' tiles, adding appends to it, and deleting removes from it and then reloads it from the
    ''' database.
    ''' </summary>
    Public Contenuti As List(Of clsContenutoArticolo) = Nothing
    ''' <summary>
    ''' Field initializers run before the constructor body, while Connection is still Nothing; the
    ''' constructor loads this list and Tipi again once Connection has been assigned.
    ''' </summary>
    Public Categorie As List(Of clsCategoriaContenutoArticolo) = clsCategoriaContenutoArticolo.GetListCategorieContenuto(Connection)
    Public Tipi As List(Of clsTipoContenutoArticolo) = clsTipoContenutoArticolo.GetListTipiContenuto(Connection)
    ''' <summary>
    ''' Models keyed by IdModello; preview, thumbnail and edit look a content's model up with Item,
    ''' which throws if the id is missing, so those paths run inside Try blocks.
    ''' </summary>
    Public ModelliXml As Dictionary(Of Long, clsModelloXmlArticolo)
    ''' <summary>
    ''' Nothing while the category level is shown, otherwise the tile of the opened category; it
    ''' decides the target of drops and of the add buttons, what Back does, and which branch of
    ''' CaptureTypeArrowOrder runs.
    ''' </summary>
    Private ItemCategoriaCorrente As clsItemContenuto = Nothing
    ''' <summary>
    ''' Content types keyed by file extension in upper case without the dot, so "report.pdf" is
    ''' looked up as "PDF"; files whose extension is not a key are refused.
    ''' </summary>
    Private EstensioniContentType As New Dictionary(Of String, clsContentTypeArticolo)

    ''' <summary>
    ''' Most recent thumbnail produced by CaptureBrowserDocumentCompleted; the same bitmap is also
    ''' handed to the tile being captured.
    ''' </summary>
    Private oLastBitMap As Bitmap = Nothing
    ''' <summary>
    ''' Tile whose thumbnail is being produced; CreatePreviewImage sets it before navigating so the
    ''' DocumentCompleted handler knows which tile receives the image.
    ''' </summary>
    Private oItemSelected As clsItemContenuto = Nothing


    ''' <summary>
    ''' Host form for the off-screen thumbnail browser; double buffering avoids flicker while the
    ''' page is drawn and captured.
    ''' </summary>
    Private Class clsFormPreview
        Inherits Form
        Public Sub New()
            MyClass.DoubleBuffered = True
        End Sub

    End Class
    ''' <summary>
    ''' Created by CheckInitFormPreviewBrowseToImage together with oBrowserToImage and released
    ''' together by CheckCloseFormPreviewBrowseToImage; Nothing means no capture session is open.
    ''' </summary>
    Private oFrmPreviewBrowser As clsFormPreview
    Private oBrowserToImage As WebBrowser = Nothing
    ''' <summary>
    ''' Only the first showing of the preview panel sets its width, so a width the user later drags
    ''' to is kept.
    ''' </summary>
    Private lFirstTimeShowBrowserPreview As Boolean = True


    ''' <summary>
    ''' Contiene il modello Zero con il css di base che viene aggiunto allo stile xslt standard
    ''' </summary>
    ''' <remarks></remarks>
    Private ModelloZeroConCss As clsModelloXmlArticolo = Nothing

    ''' <summary>
    ''' Flow panel that, when it holds no tiles, paints usage instructions centred across its client
    ''' area in large bold text.
    ''' </summary>
    Public Class clsFlowLayoutPanelContenuti
        Inherits FlowLayoutPanel

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            ' Instructions are drawn only for an empty panel; the form invalidates the panel on
            ' each control add and remove so this text appears and disappears with the tiles.
            If MyBase.Controls.Count = 0 Then
                Dim cText As String = "Aggiungere Categorie e Tipi di informazioni utilizzando i pulsanti in alto." & vbNewLine & _
                "Utilizzare il pulsante in basso ""Nuovi Contenuti"" o Trascinare i files dei contenuti nella categoria desiderata." & vbNewLine & _
                "In alternativa selezionare un modello predefinito e popolarlo con i dati relativi a questo prodotto."
                Dim OldStringFormat As New StringFormat
                OldStringFormat.Alignment = StringAlignment.Center
                OldStringFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString(cText, New Font("Tahoma", 18, FontStyle.Bold), Brushes.WhiteSmoke, MyBase.ClientRectangle, OldStringFormat)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' 200 by 200 tile for either a category or one content; TipoItem chooses the painting, which
    ''' mouse actions raise MouseClickOrder, and how the form reacts to clicks.
    ''' </summary>
    Public Class clsItemContenuto
        Inherits Panel

        ''' <summary>
        ''' Order carries the tile's current position: Contenuto.Ordine for a content tile,
        ''' Categoria.OrdineCategoria for a category tile.
        ''' </summary>
        Public Delegate Sub DelegateMouseClickOrder(ByVal Item As clsItemContenuto, ByVal TypeArrow As defTypeArrowOrder, ByVal Order As Integer)
        Public Event MouseClickOrder As DelegateMouseClickOrder

        Public Enum defTypeItemContenutiArticoli
            Categoria = 1
            Contenuto = 2
            ''' <summary>
            ''' ContenutoModificabile marks a content created from an XML model (non-zero
            ''' IdModello); only these get a rendered thumbnail, the preview panel and the model
            ''' editor on double-click.
            ''' </summary>
            ContenutoModificabile = 3
        End Enum

        ''' <summary>
        ''' The parameterless constructor leaves both Categoria and Contenuto as new empty objects
        ''' rather than Nothing, with TipoItem defaulting to Contenuto.
        ''' </summary>
        Public TipoItem As defTypeItemContenutiArticoli = defTypeItemContenutiArticoli.Contenuto
        Public Categoria As New clsCategoriaContenutoArticolo()
        Public Contenuto As New clsContenutoArticolo()
        Public Image As Bitmap = Nothing

        Private lSelezionato As Boolean


        Public Enum defTypeArrowOrder
            None
            Left
            Right
        End Enum
        Private nTypeArrowOrder As defTypeArrowOrder = defTypeArrowOrder.None
        ''' <summary>
        ''' Which edge arrow is painted; the setter repaints only when the value changes, so mouse
        ''' moves inside the same strip cause no repaint.
        ''' </summary>
        Public Property TypeArrowOrder() As defTypeArrowOrder
            Get
                Return nTypeArrowOrder
            End Get
            Set(ByVal value As defTypeArrowOrder)
                If MyClass.nTypeArrowOrder <> value Then
                    MyClass.nTypeArrowOrder = value
                    MyClass.Invalidate()
                End If
            End Set
        End Property
        ''' <summary>
        ''' For a category tile, the contents of that category, filled by LoadContenuti; its count
        ''' drives the label, the gold boxes, the hatched overlay and whether the arrows appear.
        ''' </summary>
        Public ListaContenuti As New List(Of clsContenutoArticolo)

        Public Sub New()
            MyBase.New()
            MyClass.BackColor = Color.Transparent
            MyClass.ForeColor = Color.WhiteSmoke
        End Sub
        Public Sub New(ByVal Categoria As clsCategoriaContenutoArticolo)
            MyBase.New()
            MyClass.BackColor = Color.Transparent
            MyClass.ForeColor = Color.WhiteSmoke
            MyClass.TipoItem = defTypeItemContenutiArticoli.Categoria
            MyClass.Categoria = Categoria
            MyClass.Size = New Size(200, 200)
        End Sub
        Public Sub New(ByVal Contenuto As clsContenutoArticolo)
            MyBase.New()
            MyClass.BackColor = Color.Transparent
            MyClass.ForeColor = Color.WhiteSmoke
            ' A content with IdModello 0 is a plain file content; any other model id makes the
            ' tile editable.
            MyClass.TipoItem = CType(IIf(Contenuto.IdModello = 0, defTypeItemContenutiArticoli.Contenuto, defTypeItemContenutiArticoli.ContenutoModificabile), defTypeItemContenutiArticoli)
            MyClass.Contenuto = Contenuto
            MyClass.Size = New Size(200, 200)
        End Sub

        Private Sub HandlerMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyClass.MouseMove
            ' Arrows appear for content tiles and for category tiles that hold at least one
            ' content; empty categories never show arrows.
            If (MyClass.TipoItem <> defTypeItemContenutiArticoli.Categoria AndAlso Not MyClass.Contenuto Is Nothing) OrElse (MyClass.TipoItem = defTypeItemContenutiArticoli.Categoria AndAlso Not MyClass.Categoria Is Nothing AndAlso Not ListaContenuti Is Nothing AndAlso ListaContenuti.Count > 0) Then
                ' Edge strips are 25 pixels wide: on a 200-pixel tile X from 0 to 25 gives Left, X
                ' from 175 up gives Right, anything between clears the arrow.
                If e.X <= 25 Then
                    MyClass.TypeArrowOrder = defTypeArrowOrder.Left
                ElseIf e.X >= MyClass.ClientRectangle.Width - 25 Then
                    MyClass.TypeArrowOrder = defTypeArrowOrder.Right
                Else
                    MyClass.TypeArrowOrder = defTypeArrowOrder.None
                End If
            Else
                MyClass.TypeArrowOrder = defTypeArrowOrder.None
            End If
        End Sub

        Private Sub HandlerMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyClass.MouseLeave
            MyClass.TypeArrowOrder = defTypeArrowOrder.None
        End Sub

        ''' <summary>
        ''' The arrow is recomputed from the click point without the eligibility test of the
        ''' mouse-move handler; the two raise conditions below apply it instead.
        ''' </summary>
        Private Sub HandlerMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyClass.MouseClick
            If e.X <= 25 Then
                MyClass.TypeArrowOrder = defTypeArrowOrder.Left
            ElseIf e.X >= MyClass.ClientRectangle.Width - 25 Then
                MyClass.TypeArrowOrder = defTypeArrowOrder.Right
            Else
                MyClass.TypeArrowOrder = defTypeArrowOrder.None
            End If
            ' Content tiles raise the event with their Ordine on a left click in either edge
            ' strip.
            If (e.Button = Windows.Forms.MouseButtons.Left) AndAlso MyClass.TypeArrowOrder <> defTypeArrowOrder.None AndAlso _
                MyClass.TipoItem <> defTypeItemContenutiArticoli.Categoria AndAlso Not Contenuto Is Nothing Then
                RaiseEvent MouseClickOrder(Me, MyClass.TypeArrowOrder, CType(Contenuto.Ordine, Integer))
            ElseIf (e.Button = Windows.Forms.MouseButtons.Left) AndAlso MyClass.TypeArrowOrder <> defTypeArrowOrder.None AndAlso _
                MyClass.TipoItem = defTypeItemContenutiArticoli.Categoria AndAlso Not MyClass.Categoria Is Nothing AndAlso Not ListaContenuti Is Nothing AndAlso ListaContenuti.Count > 0 Then
                RaiseEvent MouseClickOrder(Me, MyClass.TypeArrowOrder, CType(IIf(MyClass.TipoItem = defTypeItemContenutiArticoli.Categoria, Categoria.OrdineCategoria, Contenuto.Ordine), Integer))
            End If
        End Sub

        ''' <summary>
        ''' Selection is drawn as an orange border; the setter repaints on every assignment.
        ''' </summary>
        Public Property Selezionato() As Boolean
            Get
                Return lSelezionato
            End Get
            Set(ByVal value As Boolean)
                lSelezionato = value
                MyClass.Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Paints one of three layouts by TipoItem, then the border and any arrow; the whole
        ''' drawing sits in a Try with an empty Catch, so a failing step leaves a partly drawn tile
        ''' rather than an error.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Dim oForeBrush As New SolidBrush(MyClass.ForeColor)
            Try
                ' Area is inset by one pixel so the border rectangle stays inside the client area.
                Dim Area As New Rectangle(1, 1, MyClass.ClientRectangle.Width - 2, MyClass.ClientRectangle.Height - 2)
                If MyClass.TipoItem = defTypeItemContenutiArticoli.Categoria AndAlso Not MyClass.Categoria Is Nothing AndAlso MyClass.Categoria.DescCategoriaContenuto.Trim <> "" Then
                    Dim NewRect As New RectangleF(0, 0, MyClass.ClientRectangle.Width, MyClass.ClientRectangle.Height)
                    e.Graphics.FillRectangle(Brushes.DarkGray, NewRect)
                    e.Graphics.DrawImage(My.Resources.FolderBlack, New Rectangle(2, 2, Area.Width - 4, Area.Height - 4))
                    Dim OldStringFormat As New StringFormat
                    OldStringFormat.Alignment = StringAlignment.Center
                    OldStringFormat.LineAlignment = StringAlignment.Center
                    ' Label is the description plus, when the category holds contents, their count
                    ' on a second line, for example "Manuali" over "3".
                    Dim cText As String = Categoria.DescCategoriaContenuto & _
                    CType(IIf(ListaContenuti.Count > 0, vbNewLine & ListaContenuti.Count.ToString, ""), String)
                    e.Graphics.DrawString(cText, MyClass.Font, oForeBrush _
                                            , NewRect, OldStringFormat)
                    OldStringFormat.Dispose()
                    If ListaContenuti.Count > 0 Then
                        Dim x As Single = NewRect.X + 20
                        Dim w As Single = NewRect.Width - 40
                        Dim wBox As Single = 15
                        ' One gold square per content up to what fits: 15-pixel pitch across the
                        ' width less 40, so a 200-pixel tile gives 160 / 15 = 10.67, and 30
                        ' contents show CInt(10.67) = 11 squares while 5 contents show 5.
                        Dim nNumBox As Integer = CInt(Math.Min(w / wBox, ListaContenuti.Count))


                        For i As Integer = 1 To nNumBox
                            ' Squares are 10 pixels with a 5-pixel gap, placed 55 pixels above the
                            ' bottom edge (y = 145 on a 200-pixel tile).
                            e.Graphics.FillRectangle(Brushes.Gold, New RectangleF(x + ((i - 1) * wBox), NewRect.Height - wBox - 40, wBox - 5, wBox - 5))
                        Next
                    Else
                        ' Empty categories get a translucent diagonal cross-hatch over the whole
                        ' tile.
                        Using oHatchBrush As New HatchBrush(HatchStyle.DiagonalCross _
                                                                  , Color.FromArgb(100, Color.DarkGray) _
                                                                  , MyClass.BackColor)
                            e.Graphics.FillRectangle(oHatchBrush, NewRect)
                        End Using

                    End If
                ElseIf MyClass.TipoItem = defTypeItemContenutiArticoli.Contenuto AndAlso Not MyClass.Contenuto Is Nothing Then
                    Dim NewRect As New RectangleF(2, 2, MyClass.ClientRectangle.Width - 4, MyClass.ClientRectangle.Height - 4)
                    Dim OldStringFormat As New StringFormat
                    OldStringFormat.Alignment = StringAlignment.Near
                    OldStringFormat.LineAlignment = StringAlignment.Near
                    ' Header in the top-left corner shows order and id, for example "2 (ID 57)".
                    e.Graphics.DrawString(Contenuto.Ordine.ToString & " (ID " & Contenuto.IdContenuto.ToString & ")", MyClass.Font, oForeBrush, NewRect, OldStringFormat)

                    OldStringFormat.Alignment = StringAlignment.Center
                    OldStringFormat.LineAlignment = StringAlignment.Center
                    ' Type description and MIME type are joined with a line break placed only
                    ' between them, so either part alone appears without a leading blank line.
                    Dim cTextInfo As String = ""
                    If Not Contenuto.TipoContenuto Is Nothing Then
                        cTextInfo &= CType(IIf(cTextInfo.Trim = "", "", vbNewLine) + Contenuto.TipoContenuto.DescTipoContenuto, String)
                    End If
                    If Not Contenuto.ContentType Is Nothing Then
                        cTextInfo &= CType(IIf(cTextInfo.Trim = "", "", vbNewLine) + Contenuto.ContentType.ContentType, String)
                    End If
                    e.Graphics.DrawString(cTextInfo, MyClass.Font, oForeBrush, NewRect, OldStringFormat)
                    OldStringFormat.Dispose()
                ElseIf MyClass.TipoItem = defTypeItemContenutiArticoli.ContenutoModificabile AndAlso Not MyClass.Contenuto Is Nothing Then
                    Dim NewRect As New RectangleF(2, 2, MyClass.ClientRectangle.Width - 4, MyClass.ClientRectangle.Height - 4)
                    ' Thumbnail is drawn at (20, 20) and clipped to a box 40 pixels narrower than
                    ' the tile and 130 high; the 160 by 130 images from GetImageBrowser fill it
                    ' exactly on a 200-pixel tile.
                    If Not Me.Image Is Nothing Then
                        e.Graphics.SetClip(New Rectangle(20, 20, MyClass.ClientRectangle.Width - 40, 130))
                        e.Graphics.DrawImage(Image, 20, 20)
                        e.Graphics.ResetClip()
                    End If
                    Dim OldStringFormat As New StringFormat
                    OldStringFormat.Alignment = StringAlignment.Near
                    OldStringFormat.LineAlignment = StringAlignment.Near
                    e.Graphics.DrawString(Contenuto.Ordine.ToString & " (ID " & Contenuto.IdContenuto.ToString & ")", MyClass.Font, oForeBrush, NewRect, OldStringFormat)

                    OldStringFormat.Alignment = StringAlignment.Center
                    ' With a thumbnail the text moves to the bottom edge so it does not cover the
                    ' image.
                    If Not Image Is Nothing Then
                        OldStringFormat.LineAlignment = StringAlignment.Far
                    Else
                        OldStringFormat.LineAlignment = StringAlignment.Center
                    End If
                    Dim cTextInfo As String = ""
                    If Not Contenuto.TipoContenuto Is Nothing Then
                        cTextInfo &= CType(IIf(cTextInfo.Trim = "", "", vbNewLine) + Contenuto.TipoContenuto.DescTipoContenuto, String)
                    End If
                    If Not Contenuto.ContentType Is Nothing Then
                        cTextInfo &= CType(IIf(cTextInfo.Trim = "", "", vbNewLine) + Contenuto.ContentType.ContentType, String)
                    End If
                    e.Graphics.DrawString(cTextInfo, MyClass.Font, oForeBrush, NewRect, OldStringFormat)
                    OldStringFormat.Dispose()

                End If

                If Me.Selezionato Then
                    e.Graphics.DrawRectangle(Pens.Orange, Area)
                Else
                    e.Graphics.DrawRectangle(Pens.WhiteSmoke, Area)
                End If

                If MyClass.nTypeArrowOrder <> defTypeArrowOrder.None Then
                    ' Arrows are 50 by 50, vertically centred and 2 pixels from the edge: on a 200
                    ' by 200 tile the left arrow sits at (2, 75) and the right one at (148, 75).
                    Dim nCentroY As Integer = CInt(MyClass.ClientRectangle.Height / 2)
                    Dim nLato As Integer = 2
                    Dim pPoint As New Point
                    Dim oArrow As Image = Nothing
                    Dim nSizeArrow As New Size(50, 50)
                    If MyClass.nTypeArrowOrder = defTypeArrowOrder.Left Then
                        oArrow = My.Resources.arr_left
                        pPoint = New Point(nLato, CInt(nCentroY - (nSizeArrow.Height / 2)))
                    Else
                        oArrow = My.Resources.arr_right
                        pPoint = New Point(MyClass.ClientRectangle.Width - nSizeArrow.Width - nLato, CInt(nCentroY - (nSizeArrow.Height / 2)))
                    End If
                    e.Graphics.DrawImage(oArrow, pPoint.X, pPoint.Y, nSizeArrow.Width, nSizeArrow.Height)
                End If



            Catch ex As Exception

            End Try
            oForeBrush.Dispose()
        End Sub

    End Class


    ''' <summary>
    ''' Connection and IdArticolo must be assigned before any of the loads below, which all read
    ''' them.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal IdArticolo As Long)
        MyClass.InitializeComponent()

        MyClass.Connection = Connection
        MyClass.IdArticolo = IdArticolo

        ' The panel itself accepts drops as well as each tile; CaptureDragDrop tells the two apart
        ' by the sender's type.
        AddHandler pnlCategorie.DragEnter, AddressOf CaptureDragEnter
        AddHandler pnlCategorie.DragOver, AddressOf CaptureDragOver
        AddHandler pnlCategorie.DragDrop, AddressOf CaptureDragDrop
        MyBase.TopMost = False
        ' Every list is loaded before LoadContenuti, which needs Contenuti and Categorie to build
        ' the category tiles.
        EstensioniContentType = clsContentTypeArticolo.GetListaEstensioniContentType(Connection)
        Contenuti = clsContenutoArticolo.LoadContenutiArticolo(IdArticolo, Connection)
        Categorie = clsCategoriaContenutoArticolo.GetListCategorieContenuto(Connection)
        Tipi = clsTipoContenutoArticolo.GetListTipiContenuto(Connection)
        ModelliXml = clsModelloXmlArticolo.GetListaModelliXmlArticolo(Connection, True, False)
        ModelloZeroConCss = clsModelloXmlArticolo.GetModelloZero(Connection)

        btnAggiungiContenutoModificabile.Enabled = True

        Call Me.LoadContenuti()
    End Sub

    ''' <summary>
    ''' Rebuilds the category level: first the categories that hold contents, by OrdineCategoria,
    ''' then every other category in description order numbered after them, and finally attaches
    ''' each content to its category tile.
    ''' </summary>
    Private Sub LoadContenuti()
        HidePreviewPanel()
        ' Handlers are detached from the old tiles before the panel is cleared so the discarded
        ' tiles stop calling back into the form.
        Call RemoveHandlersContenuti()
        ItemCategoriaCorrente = Nothing
        Call RemoveHandlersContenuti()
        Me.pnlCategorie.Controls.Clear()
        btnBack.Enabled = False
        lblTitolo.Text = "Categorie dei Contenuti"
        Try
            ' Distinct categories of the contents, keyed by id; the first category object seen for
            ' each id is the one kept.
            Dim ListaCategorieUsed As New Dictionary(Of Long, clsCategoriaContenutoArticolo)
            Dim UsedListIdCategorie As New List(Of Long)
            Dim nLastOrder As Long = 0
            For Each Contenuto As clsContenutoArticolo In Contenuti
                If Not ListaCategorieUsed.ContainsKey(Contenuto.CategoriaContenuto.IdCategoriaContenuto) Then
                    ListaCategorieUsed.Add(Contenuto.CategoriaContenuto.IdCategoriaContenuto, Contenuto.CategoriaContenuto)
                End If
            Next
            ' Selection sort: each pass places the unplaced category with the smallest
            ' OrdineCategoria, so orders 3, 1, 2 produce tiles 1, 2, 3; the pass count equals the
            ' number of distinct categories.
            Do While UsedListIdCategorie.Count < ListaCategorieUsed.Count
                Dim CategoriaMinore As clsCategoriaContenutoArticolo = Nothing
                For Each kvp As KeyValuePair(Of Long, clsCategoriaContenutoArticolo) In ListaCategorieUsed
                    If Not UsedListIdCategorie.Contains(kvp.Value.IdCategoriaContenuto) Then
                        If (CategoriaMinore Is Nothing) OrElse (kvp.Value.OrdineCategoria < CategoriaMinore.OrdineCategoria) Then
                            CategoriaMinore = kvp.Value
                        End If
                    End If
                Next
                If Not CategoriaMinore Is Nothing Then
                    UsedListIdCategorie.Add(CategoriaMinore.IdCategoriaContenuto)
                    Dim NewItemCategoria As New clsItemContenuto(CategoriaMinore)
                    ToolTipContenuti.SetToolTip(NewItemCategoria, "Doppio Click per entrare nella categoria" & vbNewLine & _
                                                            "Click con il tasto destro per modificare la descrizione della categoria")
                    Me.pnlCategorie.Controls.Add(NewItemCategoria)
                    NewItemCategoria.BringToFront()
                    ' The flow panel lays tiles out by child index, so the index is set from the
                    ' order value.
                    Me.pnlCategorie.Controls.SetChildIndex(NewItemCategoria, CType(CategoriaMinore.OrdineCategoria, Integer))
                    ' nLastOrder ends as the highest order among used categories and seeds the
                    ' numbering of the unused ones below.
                    nLastOrder = CategoriaMinore.OrdineCategoria
                Else
                    Exit Do
                End If
            Loop
            ' Unused categories are placed alphabetically by description and renumbered in memory
            ' after the used ones: if the used ones end at 3, the rest get 4, 5 and so on; with no
            ' contents at all they start at 1.
            Do While UsedListIdCategorie.Count < Me.Categorie.Count
                Dim CategoriaMinore As clsCategoriaContenutoArticolo = Nothing
                For Each Categoria As clsCategoriaContenutoArticolo In Me.Categorie
                    If Not UsedListIdCategorie.Contains(Categoria.IdCategoriaContenuto) Then
                        If (CategoriaMinore Is Nothing) OrElse (Categoria.DescCategoriaContenuto < CategoriaMinore.DescCategoriaContenuto) Then
                            CategoriaMinore = Categoria
                        End If
                    End If
                Next
                If Not CategoriaMinore Is Nothing Then
                    nLastOrder += 1
                    CategoriaMinore.OrdineCategoria = nLastOrder
                    UsedListIdCategorie.Add(CategoriaMinore.IdCategoriaContenuto)
                    Dim NewItemCategoria As New clsItemContenuto(CategoriaMinore)
                    ToolTipContenuti.SetToolTip(NewItemCategoria, "Doppio Click per entrare nella categoria" & vbNewLine & _
                                                            "Click con il tasto destro per modificare la descrizione della categoria")
                    Me.pnlCategorie.Controls.Add(NewItemCategoria)
                    NewItemCategoria.BringToFront()
                    Me.pnlCategorie.Controls.SetChildIndex(NewItemCategoria, CType(CategoriaMinore.OrdineCategoria, Integer))
                Else
                    Exit Do
                End If
            Loop
            ' Every child is read as clsItemContenuto; each content is attached to the tile whose
            ' category id matches.
            For Each oItemContenuto As clsItemContenuto In Me.pnlCategorie.Controls
                For Each Contenuto As clsContenutoArticolo In Contenuti
                    If Contenuto.CategoriaContenuto.IdCategoriaContenuto = oItemContenuto.Categoria.IdCategoriaContenuto Then
                        oItemContenuto.ListaContenuti.Add(Contenuto)
                    End If
                Next
            Next

        Catch ex As Exception

        End Try
        ' Handlers are attached only now that the final set of tiles is in the panel.
        AddHandlerContenuti()
    End Sub

    ''' <summary>
    ''' Shows the contents of one category ordered by Ordine, rendering a thumbnail for each
    ''' model-based content through the hidden browser, and remembers the category in
    ''' ItemCategoriaCorrente so Back, add and reorder work on it.
    ''' </summary>
    Private Sub LoadContenutiCategoria(ByVal ItemCategoria As clsItemContenuto)
        HidePreviewPanel()
        RemoveHandlersContenuti()
        ItemCategoriaCorrente = ItemCategoria
        Me.pnlCategorie.Controls.Clear()
        btnBack.Enabled = True
        lblTitolo.Text = "Contenuti di " & ItemCategoria.Categoria.DescCategoriaContenuto
        Try

            ' Ids already placed; the outer loop runs once per content and each pass picks the
            ' unplaced one with the lowest Ordine, using -1 as the "none yet" marker, which
            ' assumes orders are not negative.
            Dim ListaContenutiUsed As New List(Of Long)
            For Each oContenuto As clsContenutoArticolo In ItemCategoria.ListaContenuti
                Dim nOrdineMIN As Long = -1
                Dim ContenutoOrdinatoMIN As clsContenutoArticolo = Nothing
                For Each oContenutoTmp As clsContenutoArticolo In ItemCategoria.ListaContenuti
                    If Not ListaContenutiUsed.Contains(oContenutoTmp.IdContenuto) Then
                        If nOrdineMIN = -1 OrElse nOrdineMIN > oContenutoTmp.Ordine Then
                            nOrdineMIN = oContenutoTmp.Ordine
                            ContenutoOrdinatoMIN = oContenutoTmp
                        End If
                    End If
                Next
                If Not ContenutoOrdinatoMIN Is Nothing Then
                    ListaContenutiUsed.Add(ContenutoOrdinatoMIN.IdContenuto)
                    Dim NewItemContenuto As New clsItemContenuto(ContenutoOrdinatoMIN)
                    Me.pnlCategorie.Controls.Add(NewItemContenuto)
                    NewItemContenuto.Visible = True
                    NewItemContenuto.BringToFront()
                    ' Child index is set from Ordine, so the flow order matches the content order
                    ' that CaptureTypeArrowOrder relies on when it scans for neighbours.
                    Me.pnlCategorie.Controls.SetChildIndex(NewItemContenuto, CType(ContenutoOrdinatoMIN.Ordine, Integer))
                    If NewItemContenuto.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.ContenutoModificabile Then
                        ' The hidden browser form is created only when the first editable content
                        ' is met, then reused for the rest of this reload.
                        CheckInitFormPreviewBrowseToImage()
                        ' Thumbnails are produced one after another on the UI thread; each may
                        ' wait up to 10 seconds for its page.
                        CreatePreviewImage(NewItemContenuto, oBrowserToImage)
                        NewItemContenuto.Invalidate()
                    End If
                Else
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
        ' The hidden form is closed once all tiles are built; it is recreated on the next reload
        ' that needs a thumbnail.
        CheckCloseFormPreviewBrowseToImage()
        AddHandlerContenuti()
    End Sub
    Private Sub CheckInitFormPreviewBrowseToImage()
        ' The form must be shown for the browser to render and for DrawToBitmap to capture it;
        ' opacity 0 keeps it invisible while it is 800 by 600 and centred on screen.
        If oFrmPreviewBrowser Is Nothing Then
            oFrmPreviewBrowser = New clsFormPreview
            oBrowserToImage = New WebBrowser

            oFrmPreviewBrowser.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            oFrmPreviewBrowser.StartPosition = FormStartPosition.CenterScreen
            oBrowserToImage.Dock = DockStyle.Fill
            oFrmPreviewBrowser.Controls.Add(oBrowserToImage)
            oFrmPreviewBrowser.Size = New Size(800, 600)
            oFrmPreviewBrowser.Opacity = 0.0
            oFrmPreviewBrowser.Show()
            ' Pumping messages lets the form and browser create their handles before the
            ' completion handler is attached.
            My.Application.DoEvents()
            AddHandler oBrowserToImage.DocumentCompleted, AddressOf CaptureBrowserDocumentCompleted
        End If
    End Sub

    ''' <summary>
    ''' Detaches the completion handler before disposing, so no capture runs against a released
    ''' browser.
    ''' </summary>
    Private Sub CheckCloseFormPreviewBrowseToImage()
        If Not oFrmPreviewBrowser Is Nothing Then
            RemoveHandler oBrowserToImage.DocumentCompleted, AddressOf CaptureBrowserDocumentCompleted
            oBrowserToImage.Dispose()
            oBrowserToImage = Nothing
            oFrmPreviewBrowser.Close()
            oFrmPreviewBrowser.Dispose()
            oFrmPreviewBrowser = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Sets the target tile, builds the XML to show (the stored content when it is non-empty,
    ''' otherwise the model's own XML), renders it with the model's XSL into the given browser, then
    ''' pumps messages until the page completes so CaptureBrowserDocumentCompleted can assign the
    ''' thumbnail.
    ''' </summary>
    Private Sub CreatePreviewImage(ByVal Item As clsItemContenuto, ByVal oBrowser As WebBrowser)
        oItemSelected = Item
        Try
            Dim oCurrentModello As clsModelloXmlArticolo = ModelliXml.Item(Item.Contenuto.IdModello)
            Dim cXml As String = oCurrentModello.Xml
            Dim aXml As Byte() = clsContenutoArticolo.LeggiContenuto(Item.Contenuto.IdContenuto, Connection)
            If Not aXml Is Nothing AndAlso aXml.Length > 0 Then
                ' Stored content is decoded as UTF-8 and replaces the model's sample XML.
                cXml = System.Text.Encoding.UTF8.GetString(aXml)
            End If

            Dim cXsl As String = oCurrentModello.Xsl

            Try
                Application.DoEvents()
                InitPreviewBrowser(cXml, cXsl, oBrowser)
                ' A page that never completes does not hold the form for more than 10 seconds.
                Dim dLimite As Date = Date.Now.AddSeconds(10)
                ' Waiting stops when the browser reports Complete or Uninitialized or when the
                ' 10-second limit passes; the completion handler runs during these DoEvents calls.
                Do While oBrowser.ReadyState <> WebBrowserReadyState.Complete AndAlso oBrowser.ReadyState <> WebBrowserReadyState.Uninitialized AndAlso Date.Now < dLimite
                    Application.DoEvents()
                Loop
            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs when the hidden browser finishes loading: repaints it, releases the tile's previous
    ''' thumbnail and assigns a freshly captured one.
    ''' </summary>
    Private Sub CaptureBrowserDocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        CType(sender, WebBrowser).Invalidate()
        CType(sender, WebBrowser).Refresh()

        If Not oItemSelected Is Nothing AndAlso Not oItemSelected.Image Is Nothing Then oItemSelected.Image.Dispose()
        CType(oItemSelected, clsItemContenuto).Image = Nothing

        ' GetImageBrowser returns Nothing on failure, in which case the tile is left without an
        ' image.
        oLastBitMap = GetImageBrowser()
        If Not oItemSelected Is Nothing Then
            oItemSelected.Image = oLastBitMap
        End If
    End Sub

    ''' <summary>
    ''' Captures the hidden preview form and scales it to a 160 by 130 thumbnail; any exception is
    ''' swallowed and Nothing is returned.
    ''' </summary>
    Public Function GetImageBrowser() As Bitmap
        Dim bBitmap As Bitmap = Nothing
        Try
            ' The capture target is 200 by 162, so no more than that area of the 800 by 600 form
            ' is kept before scaling.
            Dim oImageToOrigin As New Bitmap(200, 162)

            ' Layout, refresh and a message pump let the browser finish painting before the form
            ' is drawn to the bitmap.
            oBrowserToImage.PerformLayout()
            oBrowserToImage.Refresh()
            Application.DoEvents()
            oFrmPreviewBrowser.DrawToBitmap(oImageToOrigin, New Rectangle(0, 0, oFrmPreviewBrowser.Width, oFrmPreviewBrowser.Height))
            Dim oImageThumbBrowser As New Bitmap(160, 130)
            Dim g As Graphics = Graphics.FromImage(oImageThumbBrowser)
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.DrawImage(oImageToOrigin, 0, 0, oImageThumbBrowser.Width, oImageThumbBrowser.Height)
            ' A copy is returned so the intermediate bitmap and its Graphics can be disposed here.
            bBitmap = New Bitmap(oImageThumbBrowser)
            g.Dispose()
            oImageThumbBrowser.Dispose()
            oImageToOrigin.Dispose()
        Catch ex As Exception
        End Try
        Return bBitmap
    End Function

    ''' <summary>
    ''' Must run before the panel is cleared; the MouseClickOrder handler is removed with the
    ''' delegate instance stored in oDelegateMouseClickOrder, the one AddHandlerContenuti attached.
    ''' </summary>
    Private Sub RemoveHandlersContenuti()
        For Each oItemContenuto As clsItemContenuto In Me.pnlCategorie.Controls
            RemoveHandler oItemContenuto.MouseClick, AddressOf CaptureMouseClick
            RemoveHandler oItemContenuto.DoubleClick, AddressOf CaptureMouseDoubleClick
            RemoveHandler oItemContenuto.DragEnter, AddressOf CaptureDragEnter
            RemoveHandler oItemContenuto.DragOver, AddressOf CaptureDragOver
            RemoveHandler oItemContenuto.DragDrop, AddressOf CaptureDragDrop
            RemoveHandler oItemContenuto.MouseClickOrder, Me.oDelegateMouseClickOrder
        Next
    End Sub
    Private Sub AddHandlerContenuti()
        For Each oItemContenuto As clsItemContenuto In Me.pnlCategorie.Controls
            AddHandler oItemContenuto.MouseClick, AddressOf CaptureMouseClick
            AddHandler oItemContenuto.DoubleClick, AddressOf CaptureMouseDoubleClick
            AddHandler oItemContenuto.DragEnter, AddressOf CaptureDragEnter
            AddHandler oItemContenuto.DragOver, AddressOf CaptureDragOver
            AddHandler oItemContenuto.DragDrop, AddressOf CaptureDragDrop
            ' The stored delegate always targets CaptureTypeArrowOrder, so reassigning it for each
            ' tile keeps it usable by RemoveHandlersContenuti.
            Me.oDelegateMouseClickOrder = AddressOf Me.CaptureTypeArrowOrder
            AddHandler oItemContenuto.MouseClickOrder, Me.oDelegateMouseClickOrder
        Next
    End Sub
    Private oDelegateMouseClickOrder As clsItemContenuto.DelegateMouseClickOrder
    ''' <summary>
    ''' Swaps the clicked tile's order with its nearest neighbour in the arrow's direction, saves
    ''' both and reloads: contents when a category is open, categories at the top level.
    ''' </summary>
    Private Sub CaptureTypeArrowOrder(ByVal ItemEvent As clsItemContenuto, ByVal TypeArrow As clsItemContenuto.defTypeArrowOrder, ByVal Ordine As Long)
        If ItemEvent.TipoItem <> clsItemContenuto.defTypeItemContenutiArticoli.Categoria AndAlso Not Me.ItemCategoriaCorrente Is Nothing Then
            ' A category holding a single content has nothing to swap with.
            If Me.ItemCategoriaCorrente.ListaContenuti.Count > 1 Then
                Dim nOriginalOrderMaxMin As Long = -1
                Dim ContenutoDaSpostare As clsItemContenuto = Nothing
                Dim ContenutoSuccessivoDaScambiare As clsItemContenuto = Nothing
                ' Left takes the highest order below the clicked one, Right the lowest above it;
                ' with orders 1, 2, 3 a Left click on 3 swaps it with 2, and the scan stops as
                ' soon as both tiles are found.
                For Each Item As clsItemContenuto In Me.pnlCategorie.Controls
                    If Not Item.Contenuto Is Nothing AndAlso Item.Contenuto.Ordine = Ordine Then
                        ContenutoDaSpostare = Item
                    ElseIf Not Item.Contenuto Is Nothing AndAlso TypeArrow = clsItemContenuto.defTypeArrowOrder.Left AndAlso Item.Contenuto.Ordine < Ordine Then
                        If nOriginalOrderMaxMin = -1 OrElse Item.Contenuto.Ordine > nOriginalOrderMaxMin Then
                            nOriginalOrderMaxMin = Item.Contenuto.Ordine
                            ContenutoSuccessivoDaScambiare = Item
                        End If
                    ElseIf Not Item.Contenuto Is Nothing AndAlso TypeArrow = clsItemContenuto.defTypeArrowOrder.Right AndAlso Item.Contenuto.Ordine > Ordine Then
                        If nOriginalOrderMaxMin = -1 OrElse Item.Contenuto.Ordine < nOriginalOrderMaxMin Then
                            nOriginalOrderMaxMin = Item.Contenuto.Ordine
                            ContenutoSuccessivoDaScambiare = Item
                        End If
                    End If
                    If Not ContenutoDaSpostare Is Nothing AndAlso Not ContenutoSuccessivoDaScambiare Is Nothing Then
                        Exit For
                    End If
                Next
                If Not ContenutoDaSpostare Is Nothing AndAlso Not ContenutoSuccessivoDaScambiare Is Nothing Then
                    ' Orders are swapped in memory first, then each is saved; the view is reloaded
                    ' only when both saves succeed.
                    ContenutoDaSpostare.Contenuto.Ordine = ContenutoSuccessivoDaScambiare.Contenuto.Ordine
                    ContenutoSuccessivoDaScambiare.Contenuto.Ordine = Ordine
                    If clsContenutoArticolo.ChangeOrdineContenutoArticolo(ContenutoDaSpostare.Contenuto, Connection) Then
                        If clsContenutoArticolo.ChangeOrdineContenutoArticolo(ContenutoSuccessivoDaScambiare.Contenuto, Connection) Then
                            Call LoadContenutiCategoria(Me.ItemCategoriaCorrente)
                        End If
                    End If
                End If
            End If
        ElseIf ItemEvent.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.Categoria AndAlso Not ItemEvent.Categoria Is Nothing AndAlso Not ItemEvent.ListaContenuti Is Nothing AndAlso ItemEvent.ListaContenuti.Count > 0 Then
            ' Category reordering works the same way on OrdineCategoria and only for categories
            ' that hold contents.
            Dim nOriginalOrderMaxMin As Long = -1
            Dim CategoriaItemDaSpostare As clsItemContenuto = Nothing
            Dim CategoriaItemSuccessivoDaScambiare As clsItemContenuto = Nothing
            For Each Item As clsItemContenuto In Me.pnlCategorie.Controls
                If Not Item.Categoria Is Nothing AndAlso Item.Categoria.OrdineCategoria = Ordine Then
                    CategoriaItemDaSpostare = Item
                ElseIf Not Item.Categoria Is Nothing AndAlso TypeArrow = clsItemContenuto.defTypeArrowOrder.Left AndAlso Item.Categoria.OrdineCategoria < Ordine Then
                    If nOriginalOrderMaxMin = -1 OrElse Item.Categoria.OrdineCategoria > nOriginalOrderMaxMin Then
                        nOriginalOrderMaxMin = Item.Categoria.OrdineCategoria
                        CategoriaItemSuccessivoDaScambiare = Item
                    End If
                ElseIf Not Item.Contenuto Is Nothing AndAlso TypeArrow = clsItemContenuto.defTypeArrowOrder.Right AndAlso Item.Categoria.OrdineCategoria > Ordine Then
                    If nOriginalOrderMaxMin = -1 OrElse Item.Categoria.OrdineCategoria < nOriginalOrderMaxMin Then
                        nOriginalOrderMaxMin = Item.Categoria.OrdineCategoria
                        CategoriaItemSuccessivoDaScambiare = Item
                    End If
                End If
                If Not CategoriaItemDaSpostare Is Nothing AndAlso Not CategoriaItemSuccessivoDaScambiare Is Nothing Then
                    Exit For
                End If
            Next
            If Not CategoriaItemDaSpostare Is Nothing AndAlso Not CategoriaItemSuccessivoDaScambiare Is Nothing Then
                CategoriaItemDaSpostare.Categoria.OrdineCategoria = CategoriaItemSuccessivoDaScambiare.Categoria.OrdineCategoria
                CategoriaItemSuccessivoDaScambiare.Categoria.OrdineCategoria = Ordine
                ' Category orders are saved per article, then the category level is rebuilt.
                If clsContenutoArticolo.ChangeOrdineCategoriaArticolo(Me.IdArticolo, CategoriaItemDaSpostare.Categoria, Connection) Then
                    If clsContenutoArticolo.ChangeOrdineCategoriaArticolo(Me.IdArticolo, CategoriaItemSuccessivoDaScambiare.Categoria, Connection) Then
                        Call LoadContenuti()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects only the clicked tile, opens the preview for model-based contents, and on a right
    ''' click offers to rename the category or the content's type.
    ''' </summary>
    Private Sub CaptureMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' The preview panel is hidden first, so only a model-based content leaves it visible
            ' after the click.
            HidePreviewPanel()
            Dim Item As clsItemContenuto = CType(sender, clsItemContenuto)
            Item.Selezionato = True
            For Each ItemDeselect As clsItemContenuto In Me.pnlCategorie.Controls
                If Not Item.Equals(ItemDeselect) Then
                    ItemDeselect.Selezionato = False
                End If
            Next
            If Item.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.ContenutoModificabile Then
                ShowPreviewPanel(Item)
            End If
            If e.Button = Windows.Forms.MouseButtons.Right Then
                Dim cOperation As String = CStr(IIf(Item.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.Categoria, "Modifica Categoria", "Modifica Informazione"))
                ' For a content, the text edited is its type's description, so the rename applies
                ' to the type shared by every content of that type.
                Dim cValore As String = CStr(IIf(Item.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.Categoria, Item.Categoria.DescCategoriaContenuto, Item.Contenuto.TipoContenuto.DescTipoContenuto))
                ' GetText returns an empty string when the dialog is cancelled, so a blank result
                ' means no change.
                Dim cNewDesc As String = GetText(cOperation, cValore)
                If cNewDesc.Trim <> "" Then
                    If Item.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.Categoria Then
                        ' The category list is reloaded and the view rebuilt only when
                        ' CreateUpdateCategoria returns Nothing; the type branch likewise
                        ' refreshes Tipi only then.
                        If clsCategoriaContenutoArticolo.CreateUpdateCategoria(Connection, cNewDesc, Item.Categoria.IdCategoriaContenuto) Is Nothing Then
                            Me.Categorie = clsCategoriaContenutoArticolo.GetListCategorieContenuto(Connection)
                            Call LoadContenuti()
                        End If
                    Else
                        If clsTipoContenutoArticolo.CreateUpdateTipo(Connection, cNewDesc, Item.Contenuto.TipoContenuto.IdTipoContenuto) Is Nothing Then
                            Me.Tipi = clsTipoContenutoArticolo.GetListTipiContenuto(Connection)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Double-click opens a category, or for a model-based content opens the model editor on its
    ''' stored XML, saves the result and regenerates the preview and thumbnail.
    ''' </summary>
    Private Sub CaptureMouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim Item As clsItemContenuto = CType(sender, clsItemContenuto)
            If Item.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.Categoria Then
                Call LoadContenutiCategoria(Item)
            ElseIf Item.TipoItem = clsItemContenuto.defTypeItemContenutiArticoli.ContenutoModificabile Then
                Dim aContenuto As Byte() = clsContenutoArticolo.LeggiContenuto(Item.Contenuto.IdContenuto, Connection)
                ' Empty stored content makes the Substring below throw, and the outer Catch then
                ' ends the action without opening the editor.
                Dim cXmlContenuto As String = System.Text.Encoding.UTF8.GetString(aContenuto)
                Dim oModelloXml As clsModelloXmlArticolo = ModelliXml.Item(Item.Contenuto.IdModello)
                ' When the decoded text does not start with "<", one leading character is dropped,
                ' such as a byte-order mark kept by UTF-8 decoding.
                If cXmlContenuto.Substring(0, 1) <> "<" Then
                    cXmlContenuto = cXmlContenuto.Substring(1)
                End If

                Dim aNewXmlCurrentModello As Byte() = EditModello(oModelloXml, cXmlContenuto)
                If Not aNewXmlCurrentModello Is Nothing Then
                    ' The edited bytes are placed on the content only for the save and cleared
                    ' afterwards so the tile does not keep them.
                    Item.Contenuto.Contenuto = aNewXmlCurrentModello
                    If clsContenutoArticolo.SaveContenutoArticolo(IdArticolo, Item.Contenuto, Connection) Then
                        ShowPreviewPanel(Item)
                    Else
                        BoxMsgBox.Message("Errore nel salvataggio del contenuto.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                    End If
                    ' A single-tile capture session: open the hidden browser, render the new
                    ' thumbnail, close it.
                    CheckInitFormPreviewBrowseToImage()
                    CreatePreviewImage(Item, oBrowserToImage)
                    CheckCloseFormPreviewBrowseToImage()
                    Item.Contenuto.Contenuto = Nothing
                    Item.Invalidate()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Gestione drop sul panel"

    ''' <summary>
    ''' Only file lists and clsNodeListViewItem data get the Copy effect; text is parsed as a URI
    ''' with nothing done with the result, so the effect for text stays as it was.
    ''' </summary>
    Private Sub CaptureDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Cursor.Current = Cursors.Default
        If e.Data.GetDataPresent(GetType(System.String)) Then
            Try
                Dim cUrl As String = e.Data.GetData(GetType(System.String))
                Dim oUri As New System.Uri(cUrl)
            Catch ex As Exception
            End Try
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' Same rule as CaptureDragEnter, applied while the pointer moves.
    ''' </summary>
    Private Sub CaptureDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Cursor.Current = Cursors.Default
        If e.Data.GetDataPresent(GetType(System.String)) Then
            Try
                Dim cUrl As String = e.Data.GetData(GetType(System.String))
                Dim oUri As New System.Uri(cUrl)
            Catch ex As Exception
            End Try
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(clsNodeListViewItem)) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' Finds the target category for dropped files from the sender and the open category, asks once
    ''' for a content type and adds all the files to that category.
    ''' </summary>
    Private Sub CaptureDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Cursor.Current = Cursors.Default
        Try
            Dim ItemContenutoCategoria As clsItemContenuto = Nothing
            Dim ItemContenutoSender As clsItemContenuto = Nothing
            Dim FlowSender As FlowLayoutPanel = Nothing
            Try
                ItemContenutoSender = CType(sender, clsItemContenuto)
            Catch ex As Exception
                ItemContenutoSender = Nothing
            End Try
            If ItemContenutoSender Is Nothing Then
                Try
                    FlowSender = CType(sender, FlowLayoutPanel)
                Catch ex As Exception

                End Try
            End If

            ' Inside a category, files dropped on any tile go into the open category. At the
            ' category level ItemCategoriaCorrente is Nothing, and the files go into the category
            ' tile they are dropped on (the list receives the drop at the tile's point); a drop
            ' beside the tiles is ignored.
            If Not FlowSender Is Nothing Then
                ItemContenutoCategoria = Me.ItemCategoriaCorrente
                If ItemContenutoCategoria Is Nothing Then ItemContenutoCategoria = TryCast(FlowSender.GetChildAtPoint(FlowSender.PointToClient(New Point(e.X, e.Y))), clsItemContenuto)
            ElseIf Not ItemContenutoSender Is Nothing Then
                ItemContenutoCategoria = Me.ItemCategoriaCorrente
                If ItemContenutoCategoria Is Nothing Then ItemContenutoCategoria = ItemContenutoSender
            End If
            If Not ItemContenutoCategoria Is Nothing Then
                If e.Data.GetDataPresent(GetType(System.String)) Then
                    Try
                        Dim cUrl As String = e.Data.GetData(GetType(System.String))
                        Dim oUri As New System.Uri(cUrl)
                    Catch ex As Exception
                    End Try
                ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
                    ' With auto-conversion on, the file drop format yields the array of full
                    ' paths.
                    Dim aListOfFile As String() = CType(e.Data.GetData(DataFormats.FileDrop, True), String())
                    ' One type is chosen for the whole drop; cancelling the choice adds nothing.
                    Dim oTipo As clsTipoContenutoArticolo = SelezionaIlTipoContenuto()
                    If Not oTipo Is Nothing Then
                        AggiungiListaDiFile(aListOfFile, oTipo, ItemContenutoCategoria)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub
#End Region


    ''' <summary>
    ''' Gives every bottom button the same width: a 600-pixel panel with 10 pixels of horizontal
    ''' padding and 5 buttons gives 118 each; with no buttons the division yields infinity, CInt
    ''' throws and the Catch leaves widths unchanged.
    ''' </summary>
    Private Sub pnlBotButtons_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlBotButtons.SizeChanged
        Try
            Dim nWidthButton As Integer = CInt((pnlBotButtons.Width - pnlBotButtons.Padding.Horizontal) / pnlBotButtons.Controls.Count)
            For Each oControl As Control In pnlBotButtons.Controls
                oControl.Width = nWidthButton
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        ' Setting DialogResult closes the form when it is shown modally and tells the caller the
        ' outcome.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Deletes the selected content tiles, renumbers the remaining contents of the open category,
    ''' reorders categories and reloads everything from the database; selected category tiles are
    ''' skipped.
    ''' </summary>
    Private Sub btnElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        ' Selected tiles are collected first so the deletion loop does not read the panel's
        ' controls while work is done per tile.
        Dim _col As New Collection
        For Each oItem As clsItemContenuto In Me.pnlCategorie.Controls
            If oItem.Selezionato Then
                _col.Add(oItem)
            End If
        Next
        ' When every tile is deleted the category is empty, so the view returns to the category
        ' level.
        Dim bAllItemSelected As Boolean = _col.Count = Me.pnlCategorie.Controls.Count
        For Each oItem As clsItemContenuto In _col
            ' Only reachable inside an open category, because at the top level every tile is a
            ' category and the condition short-circuits before ItemCategoriaCorrente is used.
            If oItem.TipoItem <> clsItemContenuto.defTypeItemContenutiArticoli.Categoria AndAlso clsContenutoArticolo.EliminaContenuto(oItem.Contenuto.IdContenuto, Connection) Then
                Dim nOriginalOrder As Long = 0
                Dim nIdOrdered As New List(Of Long)
                ItemCategoriaCorrente.ListaContenuti.Remove(oItem.Contenuto)
                Contenuti.Remove(oItem.Contenuto)
                ' After each deletion the open category's remaining contents are renumbered from 1
                ' by ascending Ordine and each is saved, so orders 1, 2, 4 become 1, 2, 3.
                For Each oContenuto As clsContenutoArticolo In Contenuti
                    Dim nOrdineMIN As Long = -1
                    Dim ContenutoOrdinatoMIN As clsContenutoArticolo = Nothing
                    For Each oContenutoTmp As clsContenutoArticolo In Contenuti
                        If oContenutoTmp.CategoriaContenuto.IdCategoriaContenuto = ItemCategoriaCorrente.Categoria.IdCategoriaContenuto Then
                            If Not nIdOrdered.Contains(oContenutoTmp.IdContenuto) Then
                                If nOrdineMIN = -1 OrElse oContenutoTmp.Ordine < nOrdineMIN Then
                                    ContenutoOrdinatoMIN = oContenutoTmp
                                    nOrdineMIN = oContenutoTmp.Ordine
                                End If
                            End If
                        End If
                    Next
                    If Not ContenutoOrdinatoMIN Is Nothing Then
                        nOriginalOrder += 1
                        nIdOrdered.Add(ContenutoOrdinatoMIN.IdContenuto)
                        ContenutoOrdinatoMIN.Ordine = nOriginalOrder
                        clsContenutoArticolo.ChangeOrdineContenutoArticolo(ContenutoOrdinatoMIN, Connection)
                    Else
                        Exit For
                    End If
                Next
            End If
        Next
        ' Categories are reordered in the database and Contenuti is reloaded, so the in-memory
        ' list matches what was stored.
        clsContenutoArticolo.ReorderCategorie(Me.IdArticolo, Connection)
        Contenuti = clsContenutoArticolo.LoadContenutiArticolo(Me.IdArticolo, Connection)
        If bAllItemSelected OrElse ItemCategoriaCorrente Is Nothing Then
            Call LoadContenuti()
        Else
            Call LoadContenutiCategoria(ItemCategoriaCorrente)
        End If
    End Sub

    ''' <summary>
    ''' Adds files chosen in a file dialog to the open category; at the top level it only asks the
    ''' user to select a category.
    ''' </summary>
    Private Sub btnAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAggiungi.Click
        If Not ItemCategoriaCorrente Is Nothing Then
            OpenFileDialog.Title = "Selezionare i files di contenuto"
            OpenFileDialog.Filter = "Tutti i Files (*.*)|*.*"
            OpenFileDialog.FilterIndex = 1
            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim AlistFileSelected As String() = Nothing
                ' FileNames also covers a single selection; FileName is a fallback for an empty
                ' array.
                If OpenFileDialog.FileNames.Length > 0 Then
                    AlistFileSelected = OpenFileDialog.FileNames
                ElseIf OpenFileDialog.FileName.Trim <> "" Then
                    AlistFileSelected = New String() {OpenFileDialog.FileName}
                End If
                If Not AlistFileSelected Is Nothing AndAlso AlistFileSelected.Length > 0 Then
                    Dim oTipo As clsTipoContenutoArticolo = SelezionaIlTipoContenuto()
                    If Not oTipo Is Nothing Then
                        AggiungiListaDiFile(AlistFileSelected, oTipo, Me.ItemCategoriaCorrente)
                    End If
                End If
            End If
        Else
            BoxMsgBox.Message("Selezionare prima una categoria.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Call LoadContenuti()
    End Sub

    ''' <summary>
    ''' Offers the content types in a menu keyed by id text plus a cancel entry keyed "0"; returns
    ''' the matching type, or Nothing on cancel or when no id matches.
    ''' </summary>
    Private Function SelezionaIlTipoContenuto() As clsTipoContenutoArticolo
        Dim ReturnTipo As clsTipoContenutoArticolo = Nothing
        Dim oBoxMsgBoxOptionMenu As frmBoxMenu.BoxMsgBoxOptionMenu
        Dim _col As New Collection
        For Each Tipo As clsTipoContenutoArticolo In Me.Tipi
            oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu(Tipo.DescTipoContenuto, Tipo.IdTipoContenuto.ToString)
            _col.Add(oBoxMsgBoxOptionMenu)
        Next
        oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("ABBANDONA", "0")
        _col.Add(oBoxMsgBoxOptionMenu)


        Dim oFrmBoxMenu As New frmBoxMenu
        Dim cTipoSelezionato As String = oFrmBoxMenu.MsgBoxMenu(False, "Selezione il tipo di informazione:", "", _col, False, Nothing, Nothing)
        oFrmBoxMenu.Close()
        oFrmBoxMenu.Dispose()
        ' A type whose id is 0 shares the cancel key and is never returned.
        If cTipoSelezionato <> "0" Then
            For Each TipoContenuto As clsTipoContenutoArticolo In Me.Tipi
                If TipoContenuto.IdTipoContenuto.ToString.Trim = cTipoSelezionato Then
                    ReturnTipo = TipoContenuto
                    Exit For
                End If
            Next
        End If
        Return ReturnTipo
    End Function
    ''' <summary>
    ''' Saves each file as a new content of the given type in the given category and reloads that
    ''' category after each saved file; files whose extension is not in EstensioniContentType are
    ''' reported and skipped.
    ''' </summary>
    Private Sub AggiungiListaDiFile(ByVal aList As String(), ByVal oTipo As clsTipoContenutoArticolo, ByVal oItemCategoria As clsItemContenuto)
        For Each cFile As String In aList
            Dim oInfoFile As New System.IO.FileInfo(cFile)
            If MyClass.EstensioniContentType.ContainsKey(oInfoFile.Extension.Trim.ToUpper.Replace(".", "")) Then
                Dim oNewContenuto As New clsContenutoArticolo(Me.IdArticolo, 0, 0)
                ' The new order is one past the category's highest order in Contenuti; because
                ' each saved content joins Contenuti, a batch after an existing maximum of 3 gets
                ' 4, 5 and so on.
                oNewContenuto.Ordine = GetNewOrdineContenuto(oItemCategoria.Categoria)
                oNewContenuto.Contenuto = System.IO.File.ReadAllBytes(cFile)
                oNewContenuto.TipoContenuto = oTipo
                oNewContenuto.ContentType = MyClass.EstensioniContentType.Item(oInfoFile.Extension.Trim.ToUpper.Replace(".", ""))
                ' The content gets a new category object carrying the category's id and
                ' description.
                oNewContenuto.CategoriaContenuto = New clsCategoriaContenutoArticolo(oItemCategoria.Categoria.IdCategoriaContenuto, oItemCategoria.Categoria.DescCategoriaContenuto)
                If clsContenutoArticolo.SaveContenutoArticolo(Me.IdArticolo, oNewContenuto, Connection) Then
                    ' File bytes are released once saved; later reads go through LeggiContenuto.
                    oNewContenuto.Contenuto = Nothing
                    MyClass.Contenuti.Add(oNewContenuto)
                    oItemCategoria.ListaContenuti.Add(oNewContenuto)
                    Call LoadContenutiCategoria(oItemCategoria)
                Else
                    BoxMsgBox.Message("Errore nel salvataggio del nuovo contenuto.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End If
            Else
                BoxMsgBox.Message("Il file" & vbNewLine & cFile & vbNewLine & "non è tra quelli riconosciuti.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If
        Next
        ' Categories are reordered once, after the whole list has been processed.
        clsContenutoArticolo.ReorderCategorie(Me.IdArticolo, Connection)
    End Sub
    ''' <summary>
    ''' Builds a small modal text-entry dialog in code and returns the edited text on OK, or an
    ''' empty string on Abort or close, which callers treat as cancel.
    ''' </summary>
    Private Function GetText(ByVal Title As String, ByVal cValue As String)
        Dim cReturn As String = ""
        Dim oFrm As New frmBase
        Dim oPnlMain As New Panel
        Dim OLblTitle As New clsLabel
        Dim otxtDesc As New TextBox
        Dim oPnlBottom As New Panel
        Dim oBtnOK As New clsBoxButton
        Dim oBtnExit As New clsBoxButton

        oFrm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        oFrm.TopMost = True
        oFrm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        OLblTitle.Text = Title
        OLblTitle.ForeColor = Color.WhiteSmoke
        OLblTitle.AutoSize = False
        OLblTitle.TextAlign = ContentAlignment.MiddleCenter
        OLblTitle.Dock = DockStyle.Fill
        otxtDesc.Dock = DockStyle.Bottom
        otxtDesc.Text = cValue
        oPnlMain.Controls.Add(OLblTitle)
        oPnlMain.Controls.Add(otxtDesc)

        oBtnOK.BorderStyle = clsBoxButton.DefBorderStyle.Hard
        oBtnOK.Text = "OK"
        oBtnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        oBtnOK.Dock = DockStyle.Fill

        oBtnExit.BorderStyle = clsBoxButton.DefBorderStyle.Hard
        oBtnExit.Text = "Abbandona"
        oBtnExit.DialogResult = System.Windows.Forms.DialogResult.Abort
        oBtnExit.Dock = DockStyle.Left

        oPnlBottom.Controls.Add(oBtnOK)
        oPnlBottom.Controls.Add(oBtnExit)

        oPnlMain.Dock = DockStyle.Fill
        oPnlBottom.Dock = DockStyle.Bottom
        oFrm.Controls.Add(oPnlMain)
        oFrm.Controls.Add(oPnlBottom)

        oPnlMain.Padding = New Padding(4)
        oPnlBottom.Padding = New Padding(4)

        oFrm.Size = New Size(300, 200)
        oPnlBottom.Height = 100
        ' The Abort button is docked left and given half of the bottom panel's inner width; OK
        ' fills the rest.
        oBtnExit.Width = CInt((oPnlBottom.Width - oPnlBottom.Padding.Horizontal) / 2)

        OLblTitle.Font = New System.Drawing.Font(oFrm.Font, System.Drawing.FontStyle.Bold)
        oBtnOK.Font = New System.Drawing.Font(oFrm.Font, System.Drawing.FontStyle.Bold)
        oBtnExit.Font = New System.Drawing.Font(oFrm.Font, System.Drawing.FontStyle.Bold)

        oPnlMain.BringToFront()

        AddHandler oFrm.Shown, AddressOf CaptureShownEdit
        ' The text box travels in Tag so CaptureShownEdit can focus it and select its text once
        ' the dialog appears.
        oFrm.Tag = otxtDesc
        If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            cReturn = otxtDesc.Text
        End If
        RemoveHandler oFrm.Shown, AddressOf CaptureShownEdit
        oFrm.Close()
        oFrm.Dispose()
        Return cReturn
    End Function

    ''' <summary>
    ''' Puts focus in the dialog's text box and selects its contents, so typing replaces the current
    ''' value.
    ''' </summary>
    Private Sub CaptureShownEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            CType(CType(sender, frmBase).Tag, TextBox).Focus()
            CType(CType(sender, frmBase).Tag, TextBox).SelectAll()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates a category with id 0; the list and view are refreshed only when the helper returns
    ''' Nothing.
    ''' </summary>
    Private Sub btnEditNewCAT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditNewCAT.Click
        Dim cNewDesc As String = GetText("Nuova Categoria", "")
        If cNewDesc.Trim <> "" Then
            If clsCategoriaContenutoArticolo.CreateUpdateCategoria(Connection, cNewDesc, 0) Is Nothing Then
                Me.Categorie = clsCategoriaContenutoArticolo.GetListCategorieContenuto(Connection)
                Call LoadContenuti()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a content type; Tipi is refreshed for the next type menu, the tiles are left as they
    ''' are.
    ''' </summary>
    Private Sub btnEditNewTIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditNewTIP.Click
        Dim cNewDesc As String = GetText("Nuova Informazione", "")
        If cNewDesc.Trim <> "" Then
            If clsTipoContenutoArticolo.CreateUpdateTipo(Connection, cNewDesc, 0) Is Nothing Then
                Me.Tipi = clsTipoContenutoArticolo.GetListTipiContenuto(Connection)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Offers the XML models for a new editable content in the open category, or a configuration
    ''' submenu for the base stylesheet and for loading or updating models.
    ''' </summary>
    Private Sub btnAggiungiContenutoModificabile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAggiungiContenutoModificabile.Click
        If Not ItemCategoriaCorrente Is Nothing Then
            Dim oBoxMsgBoxOptionMenu As frmBoxMenu.BoxMsgBoxOptionMenu
            Dim OptionSelected As String
            Dim _col As New Collection
            For Each oModello As clsModelloXmlArticolo In ModelliXml.Values
                ' Each model's menu key is its IdModello, which is matched back below by comparing
                ' it with the id as text.
                oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu(oModello.Descrizione, oModello.IdModello)
                _col.Add(oBoxMsgBoxOptionMenu)
            Next
            oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Configurazione", "_CONFIG", My.Resources.running_process_48)
            _col.Add(oBoxMsgBoxOptionMenu)
            oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "_EXIT", My.Resources.close_48)
            _col.Add(oBoxMsgBoxOptionMenu)

            Dim oFrmMenuModelli As New frmBoxMenu
            OptionSelected = oFrmMenuModelli.MsgBoxMenu(False, "Modelli", "", _col, True, Nothing, Nothing)
            oFrmMenuModelli.Close()
            oFrmMenuModelli.Dispose()


            ' Any key other than the two specials is taken as a model id; the editor opens on an
            ' empty XML, then a type is chosen, and only a confirmed edit and a chosen type create
            ' the content.
            If OptionSelected <> "_EXIT" AndAlso OptionSelected <> "_CONFIG" Then
                Dim oModelloSelected As clsModelloXmlArticolo = Nothing
                For Each oModello As KeyValuePair(Of Long, clsModelloXmlArticolo) In ModelliXml
                    If oModello.Value.IdModello.ToString = OptionSelected Then
                        oModelloSelected = oModello.Value
                    End If
                Next
                If Not oModelloSelected Is Nothing Then
                    Dim aXmlNewModello As Byte() = EditModello(oModelloSelected, "")
                    If Not aXmlNewModello Is Nothing Then
                        Dim oTipo As clsTipoContenutoArticolo = SelezionaIlTipoContenuto()
                        If Not oTipo Is Nothing Then
                            Dim oNewContenuto As New clsContenutoArticolo(Me.IdArticolo, 0, 0)
                            oNewContenuto.IdModello = oModelloSelected.IdModello
                            oNewContenuto.Ordine = GetNewOrdineContenuto(ItemCategoriaCorrente.Categoria)
                            oNewContenuto.Contenuto = aXmlNewModello
                            oNewContenuto.TipoContenuto = oTipo
                            ' Model-based contents are stored with the "xml" content type;
                            ' IdModello set above is what makes their tiles editable.
                            oNewContenuto.ContentType = New clsContentTypeArticolo("xml", "", "")
                            oNewContenuto.CategoriaContenuto = New clsCategoriaContenutoArticolo(ItemCategoriaCorrente.Categoria.IdCategoriaContenuto, ItemCategoriaCorrente.Categoria.DescCategoriaContenuto)
                            If clsContenutoArticolo.SaveContenutoArticolo(Me.IdArticolo, oNewContenuto, Connection) Then
                                oNewContenuto.Contenuto = Nothing
                                clsContenutoArticolo.ReorderCategorie(Me.IdArticolo, Connection)
                                MyClass.Contenuti.Add(oNewContenuto)
                                ItemCategoriaCorrente.ListaContenuti.Add(oNewContenuto)
                                Call LoadContenutiCategoria(ItemCategoriaCorrente)
                            End If
                        End If
                    End If
                End If
            Else
                If OptionSelected = "_CONFIG" Then
                    _col = New Collection
                    oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Carica Foglio di Stile di base", "_CONFIG_CSS", My.Resources.running_process_48)
                    _col.Add(oBoxMsgBoxOptionMenu)
                    oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Carica Nuovo Modello", "_CONFIG_NEW_XML", My.Resources.running_process_48)
                    _col.Add(oBoxMsgBoxOptionMenu)
                    oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Modifica Modello esistente", "_CONFIG_UPD_XML", My.Resources.running_process_48)
                    _col.Add(oBoxMsgBoxOptionMenu)
                    oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "_EXIT", My.Resources.close_48)
                    _col.Add(oBoxMsgBoxOptionMenu)

                    Dim oFrmMenuConfig As New frmBoxMenu
                    OptionSelected = oFrmMenuConfig.MsgBoxMenu(False, "Modelli", "", _col, True, Nothing, Nothing)
                    oFrmMenuConfig.Close()
                    oFrmMenuConfig.Dispose()
                    If OptionSelected = "_CONFIG_CSS" Then
                        OpenFileDialog.Title = "Selezionare un file .css per il foglio di stile base"
                        OpenFileDialog.Filter = "Foglio di stile (*.css)|*.css"
                        OpenFileDialog.FilterIndex = 1
                        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK AndAlso OpenFileDialog.FileName.Trim <> "" AndAlso System.IO.File.Exists(OpenFileDialog.FileName) Then
                            ' The base stylesheet is stored as model 0 with no XML and the CSS
                            ' file's bytes; ModelloZeroConCss is reloaded so previews and the
                            ' editor pick it up.
                            If clsModelloXmlArticolo.InsertUpdateModello(0, "CSS DI BASE", Nothing, System.IO.File.ReadAllBytes(OpenFileDialog.FileName), Connection) Then
                                MyClass.ModelloZeroConCss = clsModelloXmlArticolo.GetModelloZero(Connection)
                            End If
                        End If
                    ElseIf OptionSelected = "_CONFIG_NEW_XML" OrElse OptionSelected = "_CONFIG_UPD_XML" Then
                        ' -1 means insert a new model; the update path replaces it with the id
                        ' chosen from the menu.
                        Dim nIdModello As Long = -1
                        Dim cFileXmlToImport As String = ""
                        Dim cFileXsltToImport As String = ""

                        OpenFileDialog.Title = "Selezionare un file di modello .xml"
                        OpenFileDialog.Filter = "File xml (*.xml)|*.xml"
                        OpenFileDialog.FilterIndex = 1
                        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK AndAlso OpenFileDialog.FileName.Trim <> "" AndAlso System.IO.File.Exists(OpenFileDialog.FileName) Then
                            cFileXmlToImport = OpenFileDialog.FileName
                        End If
                        If cFileXmlToImport.Trim <> "" Then
                            OpenFileDialog.Title = "Selezionare un file di layout modello .xsl"
                            OpenFileDialog.Filter = "File xml (*.xsl)|*.xsl"
                            OpenFileDialog.FilterIndex = 1
                            If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK AndAlso OpenFileDialog.FileName.Trim <> "" AndAlso System.IO.File.Exists(OpenFileDialog.FileName) Then
                                cFileXsltToImport = OpenFileDialog.FileName
                            End If
                        End If

                        ' A model needs both an XML file and an XSL file; if either dialog is
                        ' cancelled nothing is saved.
                        If cFileXmlToImport.Trim <> "" AndAlso cFileXsltToImport.Trim <> "" Then
                            Dim cDesc As String = ""
                            If OptionSelected = "_CONFIG_UPD_XML" Then
                                _col = New Collection
                                For Each Modello As clsModelloXmlArticolo In MyClass.ModelliXml.Values
                                    oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu(Modello.Descrizione, Modello.IdModello)
                                    _col.Add(oBoxMsgBoxOptionMenu)
                                Next
                                oBoxMsgBoxOptionMenu = New frmBoxMenu.BoxMsgBoxOptionMenu("Chiudi", "_EXIT", My.Resources.close_48)
                                _col.Add(oBoxMsgBoxOptionMenu)
                                Dim oFrmMenuModifica As New frmBoxMenu
                                OptionSelected = oFrmMenuModifica.MsgBoxMenu(False, "Seleziona il modello da modificare", "", _col, True, Nothing, Nothing)
                                oFrmMenuModifica.Close()
                                oFrmMenuModifica.Dispose()
                                ' Choosing "Chiudi" or a key that is not a number leaves the
                                ' description empty, so the save below does not run.
                                If OptionSelected.Trim.Trim <> "_EXIT" AndAlso Long.TryParse(OptionSelected, nIdModello) Then
                                    cDesc = MyClass.ModelliXml.Item(nIdModello).Descrizione
                                    cDesc = GetText("Inserire una descrizione del modello", cDesc)
                                End If
                            Else
                                cDesc = GetText("Inserire una descrizione del modello", cDesc)
                            End If
                            If cDesc.Trim <> "" Then
                                If clsModelloXmlArticolo.InsertUpdateModello(nIdModello, cDesc, System.IO.File.ReadAllBytes(cFileXmlToImport), System.IO.File.ReadAllBytes(cFileXsltToImport), Connection) Then
                                    ' The model list is reloaded so the new or changed model
                                    ' appears in the next menu.
                                    MyClass.ModelliXml = clsModelloXmlArticolo.GetListaModelliXmlArticolo(Connection, True, False)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Else
            BoxMsgBox.Message("Selezionare prima una categoria.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

    End Sub
    ''' <summary>
    ''' Highest Ordine among the category's contents in Contenuti, plus one; a category with no
    ''' contents gets 1.
    ''' </summary>
    Public Function GetNewOrdineContenuto(ByVal Categoria As clsCategoriaContenutoArticolo) As Long
        Dim nNewOrdineContenuto As Long = 0
        For Each Contenuto As clsContenutoArticolo In Contenuti
            If Contenuto.CategoriaContenuto.IdCategoriaContenuto = Categoria.IdCategoriaContenuto Then
                If Contenuto.Ordine > nNewOrdineContenuto Then
                    nNewOrdineContenuto = Contenuto.Ordine
                End If
            End If
        Next
        nNewOrdineContenuto += 1
        Return nNewOrdineContenuto
    End Function

    ''' <summary>
    ''' Repainting on add and remove keeps the empty-panel instructions in step with the tiles.
    ''' </summary>
    Private Sub pnlCategorie_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles pnlCategorie.ControlAdded
        pnlCategorie.Invalidate()
    End Sub

    Private Sub pnlCategorie_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles pnlCategorie.ControlRemoved
        pnlCategorie.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the model editor with the model, the starting XML and the base stylesheet text (empty
    ''' when there is none); returns the editor's buffer on OK, otherwise Nothing.
    ''' </summary>
    Private Function EditModello(ByVal oModello As clsModelloXmlArticolo, ByVal cXml As String) As Byte()
        Dim ReturnValue As Byte() = Nothing
        Dim frm As New frmEditModelliXmlXsl(oModello, cXml, If(MyClass.ModelloZeroConCss IsNot Nothing, MyClass.ModelloZeroConCss.Xsl, ""))
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ReturnValue = frm.Buffer
        End If
        frm.Close()
        frm.Dispose()
        Return ReturnValue
    End Function

#Region "Gestione Browser"
    ''' <summary>
    ''' Hides the side browser and its splitter together.
    ''' </summary>
    Private Sub HidePreviewPanel()
        SplitterFrameBrowser.Visible = False
        pnlBrowser.Visible = False
    End Sub
    ''' <summary>
    ''' Shows the side browser for a content and renders it through the same model lookup and XML
    ''' choice as CreatePreviewImage.
    ''' </summary>
    Private Sub ShowPreviewPanel(ByVal Item As clsItemContenuto)
        If Not Item Is Nothing AndAlso Not Item.Contenuto Is Nothing Then
            SplitterFrameBrowser.Visible = True
            pnlBrowser.Visible = True
            If lFirstTimeShowBrowserPreview Then
                lFirstTimeShowBrowserPreview = False
                ' First showing splits the parent in half: with a 1000-pixel parent and a 4-pixel
                ' splitter the panel gets 498 pixels.
                pnlBrowser.Width = CInt((pnlBrowser.Parent.Width - SplitterFrameBrowser.Width) / 2)
            End If
            Dim oNewXml As clsModelloXmlArticolo = ModelliXml.Item(Item.Contenuto.IdModello)
            Dim cXml As String = oNewXml.Xml
            Dim aXml As Byte() = clsContenutoArticolo.LeggiContenuto(Item.Contenuto.IdContenuto, Connection)
            If Not aXml Is Nothing AndAlso aXml.Length > 0 Then
                cXml = System.Text.Encoding.UTF8.GetString(aXml)
            End If
            Dim cXsl As String = oNewXml.Xsl
            InitPreviewBrowser(cXml, cXsl, Browser)
        End If
    End Sub
    ''' <summary>
    ''' Writes the XML to buffer_preview.xml in the application folder, transforms it with the XSL
    ''' into buffer_preview.html, appends the base stylesheet text and navigates the browser there;
    ''' any failure is swallowed and the browser keeps its previous page.
    ''' </summary>
    Private Sub InitPreviewBrowser(ByVal cXml As String, ByVal cXsl As String, ByVal oBrowser As WebBrowser)
        Try
            ' Side preview and thumbnails share these two file names, so each render overwrites
            ' the last; the calls run one at a time on the UI thread.
            Dim cNameFileXml As String = My.Application.Info.DirectoryPath & "\buffer_preview.xml"
            Dim cNameFile As String = My.Application.Info.DirectoryPath & "\buffer_preview.html"
            Dim writer As System.IO.StreamWriter = System.IO.File.CreateText(cNameFileXml)
            writer.Write(cXml)
            writer.Flush()
            writer.Close()

            Dim xslt As New System.Xml.Xsl.XslCompiledTransform
            ' The XSL and the XML are both parsed from UTF-8 bytes of their strings.
            Dim xmlReaderXSL As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(cXsl)))
            xslt.Load(xmlReaderXSL)

            Dim xmlReaderXML As System.Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(cXml)))
            Dim xpathDoc As New System.Xml.XPath.XPathDocument(xmlReaderXML)
            Dim XmlWriter As New System.Xml.XmlTextWriter(cNameFile, System.Text.Encoding.UTF8)


            xslt.Transform(xpathDoc, Nothing, XmlWriter)
            xmlReaderXML.Close()
            XmlWriter.Flush()
            XmlWriter.Close()
            If Not MyClass.ModelloZeroConCss Is Nothing AndAlso Not MyClass.ModelloZeroConCss.Xsl Is Nothing AndAlso ModelloZeroConCss.Xsl.Trim <> "" Then
                ' The base stylesheet is appended as raw text after the transformed output, so
                ' every preview carries it.
                System.IO.File.AppendAllText(cNameFile, vbNewLine & ModelloZeroConCss.Xsl)
            End If
            ' Navigate returns before the page loads; CreatePreviewImage waits on ReadyState,
            ' while the side panel simply shows the page when it arrives.
            oBrowser.Navigate(cNameFile)
            If Not oFrmPreviewBrowser Is Nothing Then
                oFrmPreviewBrowser.Refresh()
                My.Application.DoEvents()
            End If
            oBrowser.PerformLayout()
            oBrowser.Refresh()
            My.Application.DoEvents()
        Catch ex As Exception

        End Try


    End Sub
#End Region

End Class
