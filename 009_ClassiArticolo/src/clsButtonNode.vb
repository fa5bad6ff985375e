' A WinForms Button subclass that draws one keyboard-node key entirely by itself. It wraps a
' clsNodeTastiera and reads the key's text, image, image format and grid width from that node,
' writing text and grid width back to it. Mouse and enabled-state handlers keep a private
' push-button state. Setters for selection, freeze, loading and drag flags call Invalidate so that
' OnPaint redraws. OnPaint lays out a rounded border and then either the fitted image or the
' word-wrapped text, followed by overlays for selection, unsaved edits, unsellable articles,
' prices, loading and freeze. While the node is being edited, changes to location, size, font or
' fore colour mark it as needing a save.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Linq
Imports Priradex.Data
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms
''' <summary>
''' OnPaint never calls MyBase.OnPaint, so every visible pixel of the key comes from the drawing
''' code below. The base Button only supplies events, focus, ImageAlign/TextAlign values and the
''' stored Image.
''' </summary>
Public Class clsButtonNode
    Inherits Button

    ''' <summary>
    ''' Raised only by SetImageButton. Assigning the Image property directly changes the picture
    ''' without raising this event.
    ''' </summary>
    Public Event ImageChanged(oButton As ClassiArticolo.clsButtonNode)

#Region "private"
    ''' <summary>
    ''' Backing node for Text, GridWidth, image and price data. It stays Nothing when the
    ''' parameterless constructor is used, so every reader checks it first.
    ''' </summary>
    Private oNodo As clsNodeTastiera
    ''' <summary>
    ''' Drawn as a highlight frame in OnPaint, but only when the node's type is Categoria.
    ''' </summary>
    Private lLastSelected As Boolean = False
    ''' <summary>
    ''' Current visual state. It is written only through MyPushButtonState, whose setter forces
    ''' Disabled while the control is disabled, and it selects the highlight border colour when
    ''' painting.
    ''' </summary>
    Private oMyPushButtonState As PushButtonState = PushButtonState.Normal
    ''' <summary>
    ''' When True, OnPaint draws a 5-pixel hatched frame along all four edges.
    ''' </summary>
    Private lMultiSelected As Boolean = False
    ''' <summary>
    ''' When True, OnPaint draws a solid yellow 5-pixel frame, using the same geometry as the
    ''' multi-selection frame.
    ''' </summary>
    Private lDragEnterOtherNodes As Boolean = False
    ''' <summary>
    ''' Size at which the image was last drawn. OnPaint rewrites it after fitting the image and
    ''' resets it to 0x0 when there is no image; InitButtonProperties seeds it from the node.
    ''' </summary>
    Private oViewImageSize As New System.Drawing.Size(0, 0)
    ''' <summary>
    ''' Defaults to Jpeg and is replaced by the node's format in InitButtonProperties when the node
    ''' has an image. It is only stored here and never used while painting.
    ''' </summary>
    Private oImageFormat As System.Drawing.Imaging.ImageFormat = Imaging.ImageFormat.Jpeg
    ''' <summary>
    ''' When True, OnPaint finishes with a translucent dark-gray wash over the whole key.
    ''' </summary>
    Private lFreezedButton As Boolean = False
    ''' <summary>
    ''' When True, OnPaint draws a centred refresh icon over the key.
    ''' </summary>
    Private lLoadingChild As Boolean = False
    ''' <summary>
    ''' A zero SizeF (the default) means "no scaling". OnPaint compares against New SizeF before
    ''' scaling the font and the image's logical size.
    ''' </summary>
    Private oScaleFactor As New SizeF
    Private lDrawInternal As Boolean = False

    ''' <summary>
    ''' Holds one word of the caption plus an Added flag. The word-wrap loop in OnPaint uses the
    ''' flag so that each word is placed on exactly one row, in order.
    ''' </summary>
    Private Class clsTextLine
        Public Line As String = ""
        Public Added As Boolean = False
        Public Sub New(Line As String)
            Me.Line = Line
            Added = False
        End Sub
    End Class

    ''' <summary>
    ''' Definisce gli stati per lo stile del button
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum DefVisualInternalStyle
        ''' <summary>
        ''' Default style, giving the light-to-dark top gradient in PaintAsBoxButton.
        ''' </summary>
        Raised = 1
        ''' <summary>
        ''' Selects the dark gradient in PaintAsBoxButton, the same way a Pressed state does.
        ''' </summary>
        Sunken = 2
    End Enum

    ''' <summary>
    ''' Read only by PaintAsBoxButton, where Sunken swaps the gradient colours.
    ''' </summary>
    Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised
    ''' <summary>
    ''' When True, both paint routines draw the border in the highlight colour whatever the mouse
    ''' state is.
    ''' </summary>
    Private lLastPressed As Boolean = False
#End Region

#Region "Basic"
    ''' <summary>
    ''' Shared setup called by every constructor. The 40x40 minimum set here is replaced by 50x20 in
    ''' InitButtonProperties whenever a node is supplied.
    ''' </summary>
    Private Sub BaseSettings()
        Me.AllowDrop = True
        ' Any resize changes ClientRectangle, which the whole layout in OnPaint is computed from,
        ' so ResizeRedraw forces a full repaint.
        Me.MinimumSize = New System.Drawing.Size(40, 40)
        Me.ResizeRedraw = True
        Me.Font = New Drawing.Font("Tahoma", 9, FontStyle.Bold)
        Me.UseVisualStyleBackColor = True
        Me.UseCompatibleTextRendering = True 'Questo serve per disegnare il testo esattamente quello che è scritto senza & come Mnemonic
        Me.BackColor = SystemColors.Control
    End Sub

    ''' <summary>
    ''' Builds a key with no node. Text then always reads as "" and text assignments are dropped,
    ''' because the Text property stores its value only in the node.
    ''' </summary>
    Public Sub New()
        BaseSettings()
    End Sub

    ''' <summary>
    ''' The node must be assigned before InitButtonProperties, because that method copies the
    ''' caption, tag and image from it.
    ''' </summary>
    Public Sub New(oNodo As clsNodeTastiera)
        Me.oNodo = oNodo
        BaseSettings()

        InitButtonProperties()
    End Sub

    ''' <summary>
    ''' Loads the node from the keyboard and node ids through the given connection. LoadingForEdit
    ''' is passed straight to clsNodeTastiera and is not kept here.
    ''' </summary>
    Public Sub New(IdTastiera As Long, IdNodo As Long,
                   Connection As Priradex.Data.IConnection, LoadingForEdit As Boolean)
        oNodo = New clsNodeTastiera(IdTastiera, IdNodo, Connection, LoadingForEdit)
        BaseSettings()
        InitButtonProperties()
    End Sub

#End Region

#Region "Property"
    ''' <summary>
    ''' Changing the flag invalidates the control so that the gray freeze overlay appears or
    ''' disappears at the next paint.
    ''' </summary>
    Public Property Freezed As Boolean
        Get
            Return lFreezedButton
        End Get
        Set(value As Boolean)
            lFreezedButton = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Changing the flag invalidates the control so that the refresh icon drawn at the end of
    ''' OnPaint appears or disappears.
    ''' </summary>
    Public Property LoadingChild As Boolean
        Get
            Return lLoadingChild
        End Get
        Set(value As Boolean)
            lLoadingChild = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Copies node data into the control after BaseSettings has run. The order matters: setting
    ''' MinimumSize can enlarge the control and fire SizeChanged, which marks an edited node as
    ''' changed. The reset at the end of this method clears that flag.
    ''' </summary>
    Private Sub InitButtonProperties()
        If oNodo IsNot Nothing Then
            ' The Text setter writes Descr straight back into the node and then invalidates, so
            ' this mainly triggers a repaint with the node's caption.
            Me.Text = oNodo.Descr
        End If
        Me.MinimumSize = New System.Drawing.Size(50, 20)
        If oNodo IsNot Nothing Then
            ' Tag encodes the node id with a "B" prefix; for example, node 42 gives "B42".
            Me.Tag = "B" & oNodo.IdNodo.ToString
            If oNodo.ImageNodo IsNot Nothing Then
                Me.Image = oNodo.ImageNodo
                ' ViewImageSize and ImageFormat are taken from the node only when it has an image.
                ' Otherwise they keep their current values, and OnPaint resets ViewImageSize to
                ' 0x0.
                Me.ViewImageSize = oNodo.ViewImageSize
                Me.ImageFormat = oNodo.ImageFormat
            Else
                Me.Image = Nothing
            End If
            ' While the keyboard is being edited, this clears any change flag raised by the
            ' assignments above, so a freshly loaded key does not show the unsaved-changes
            ' diskette.
            If oNodo.EditingTastiera Then
                oNodo.NodoIsChangedToSave = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Assigns the image and then notifies listeners through ImageChanged. Any exception is
    ''' swallowed, and if the assignment throws, the event is not raised.
    ''' </summary>
    Public Sub SetImageButton(Image As System.Drawing.Image)
        Try

            Me.Image = Image


            RaiseEvent ImageChanged(Me)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shadows, rather than overrides, the base property. Callers holding a clsButtonNode reference
    ''' go through this accessor, while Button-typed references reach Button.Image directly; both
    ''' share the same storage.
    ''' </summary>
    Public Shadows Property Image As System.Drawing.Image
        Get
            Return MyBase.Image
        End Get
        Set(value As System.Drawing.Image)
            MyBase.Image = value
        End Set
    End Property

    ''' <summary>
    ''' Swapping the node does not refresh Text, Image or Tag and does not invalidate.
    ''' InitButtonProperties is the only place that copies node data into the control.
    ''' </summary>
    Public Property Node As ClassiArticolo.clsNodeTastiera
        Get
            Return oNodo
        End Get
        Set(value As ClassiArticolo.clsNodeTastiera)
            oNodo = value
        End Set
    End Property

    ''' <summary>
    ''' The caption lives in the node's Descr, not in the control. With no node, the getter returns
    ''' "" and the setter only triggers a repaint.
    ''' </summary>
    Public Overrides Property Text As String
        Get
            Dim lMyValue As String = ""
            If (Me.Node IsNot Nothing) Then
                lMyValue = Me.Node.Descr
            End If
            Return lMyValue
        End Get
        Set(value As String)
            If (Me.Node IsNot Nothing) Then
                Me.Node.Descr = value
            End If
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting the flag invalidates so that the Categoria highlight frame is redrawn.
    ''' </summary>
    Public Property LastSelected As Boolean
        Get
            Return lLastSelected
        End Get
        Set(value As Boolean)
            lLastSelected = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Setting the flag invalidates so that the hatched selection frame is redrawn.
    ''' </summary>
    Public Property MultiSelected As Boolean
        Get
            Return lMultiSelected
        End Get
        Set(value As Boolean)
            lMultiSelected = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting the flag invalidates so that the yellow drop-target frame is redrawn.
    ''' </summary>
    Public Property DragEnterNodes As Boolean
        Get
            Return lDragEnterOtherNodes
        End Get
        Set(value As Boolean)
            lDragEnterOtherNodes = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Unlike the flag properties, this setter does not invalidate, because OnPaint itself writes
    ''' the drawn size here during painting.
    ''' </summary>
    Public Property ViewImageSize As System.Drawing.Size
        Get
            Return oViewImageSize
        End Get
        Set(value As System.Drawing.Size)
            oViewImageSize = value
        End Set
    End Property
    Public Property ImageFormat As System.Drawing.Imaging.ImageFormat
        Get
            Return oImageFormat
        End Get
        Set(value As System.Drawing.Imaging.ImageFormat)
            oImageFormat = value
        End Set
    End Property


    ''' <summary>
    ''' Forwards to the node's GridWidth. It reads 0 and ignores writes when there is no node.
    ''' </summary>
    Public Property GridWidth As Single
        Get
            Dim lValue As Single = 0
            If oNodo IsNot Nothing Then
                lValue = oNodo.GridWidth
            End If
            Return lValue
        End Get
        Set(value As Single)
            If oNodo IsNot Nothing Then
                oNodo.GridWidth = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only Width scales the font in OnPaint, while Width and Height separately scale the image's
    ''' logical size. Setting a value does not repaint.
    ''' </summary>
    Public Property ScaleFactor As SizeF
        Get
            Return oScaleFactor
        End Get
        Set(value As SizeF)
            oScaleFactor = value
        End Set
    End Property

#End Region

#Region "Manage Color"
    ''' <summary>
    ''' Private visual state used by both paint routines to choose the border colour.
    ''' </summary>
    Private Property MyPushButtonState() As PushButtonState
        Get
            Return oMyPushButtonState
        End Get
        Set(value As PushButtonState)
            ' While the control is disabled, any requested state is stored as Disabled, so mouse
            ' moves or clicks cannot make a disabled key look hot or pressed.
            If (Me.Enabled) Then
                oMyPushButtonState = value
            Else
                oMyPushButtonState = PushButtonState.Disabled
            End If
        End Set

    End Property

    ''' <summary>
    ''' Fires on every move, including moves made while the button is held, so a Pressed state set
    ''' on MouseDown is replaced by Hot as soon as the mouse moves.
    ''' </summary>
    Private Sub MyMouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Me.MyPushButtonState = PushButtonState.Hot
    End Sub

    Private Sub MyMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.MyPushButtonState = PushButtonState.Normal
    End Sub

    ''' <summary>
    ''' Pressed stays until the next MouseMove or MouseLeave. Nothing in the shown code resets it on
    ''' MouseUp.
    ''' </summary>
    Private Sub MyMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        MyPushButtonState = PushButtonState.Pressed
    End Sub


    ''' <summary>
    ''' The base call comes first so that EnabledChanged subscribers run before the state is
    ''' updated. The state is then reset to Normal or Disabled to match the new Enabled value.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If (Me.Enabled = False) Then
            MyPushButtonState = PushButtonState.Disabled
        Else
            MyPushButtonState = PushButtonState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Paints the whole key in layers. First come a black background, a rounded border and a
    ''' BackColor fill. Then comes either the fitted image with its caption strip below, or the
    ''' word-wrapped caption. After that come the selection and drag frames, the edit-mode marks,
    ''' the article-state and price overlays, and finally the loading icon and the freeze wash.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        ' The whole client area is filled black first, so the corners outside the rounded shape
        ' stay black.
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)

        Dim lView3DSize As Integer = 3
        Dim lInternal3DSize As Integer = 2
        Dim lMargin As Integer = 3
        ' MyRectangle is reused. It starts as the client area minus one pixel and is later
        ' replaced by the inner drawing area.
        Dim MyRectangle As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        Dim Roundness As Single = 10


        Dim Rect2 As New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim EndX As Single = CSng(Me.ClientRectangle.Width - 1)
        Dim EndY As Single = CSng(Me.ClientRectangle.Height - 1)
        Dim mOffset As Single = 3
        ' Inset of 3 pixels per side, shifted one pixel down-right. For a 100x60 key, MyRectangle
        ' is (0,0,99,59), so this gives (4,4,93,53).
        Dim mRectangle As New Rectangle(MyRectangle.X + mOffset + 1, MyRectangle.Y + mOffset + 1, MyRectangle.Width - (mOffset * 2), MyRectangle.Height - (mOffset * 2))
        'Chiaro / Scuro
        Dim ColorUp As Color
        Dim ColorDown As Color


        Dim MyColor As Color
        ' The highlight colour is used while the key is hot, pressed or flagged by lLastPressed;
        ' otherwise the border is gray.
        If (Me.MyPushButtonState = PushButtonState.Hot) Or (lLastPressed) Or (Me.MyPushButtonState = PushButtonState.Pressed) Then
            MyColor = Color.FromArgb(255, 248, 180, 48)
        Else
            MyColor = Color.Gray
        End If
        ' The border is built from four 90-degree arcs of diameter Roundness (radius 5) joined by
        ' four straight lines along the inset rectangle's edges.
        Using lBorderPen As New Pen(MyColor)
            pevent.Graphics.DrawArc(lBorderPen, mRectangle.X, mRectangle.Y, Roundness, Roundness, 180, 90) ' top left corner 
            pevent.Graphics.DrawLine(lBorderPen, mRectangle.X + Roundness / 2, mRectangle.Y, mRectangle.X + mRectangle.Width - Roundness / 2 - 1, mRectangle.Y) 'Top
            pevent.Graphics.DrawArc(lBorderPen, mRectangle.X + mRectangle.Width - Roundness - 1, mRectangle.Y, Roundness, Roundness, 0, -90) ' top right corner 
            pevent.Graphics.DrawLine(lBorderPen, mRectangle.X + mRectangle.Width - 1, mRectangle.Y + Roundness / 2, mRectangle.X + mRectangle.Width - 1, mRectangle.Y + mRectangle.Height - Roundness / 2)  ' right
            pevent.Graphics.DrawArc(lBorderPen, mRectangle.X, mRectangle.Y + mRectangle.Height - Roundness - 1, Roundness, Roundness, 90, 90) ' bottom left corner 
            pevent.Graphics.DrawLine(lBorderPen, mRectangle.X + Roundness / 2, mRectangle.Y + mRectangle.Height - 1, mRectangle.X + mRectangle.Width - Roundness / 2 - 1, mRectangle.Y + mRectangle.Height - 1) ' bottom
            pevent.Graphics.DrawArc(lBorderPen, mRectangle.X + mRectangle.Width - Roundness - 1, mRectangle.Y + mRectangle.Height - Roundness - 1, Roundness, Roundness, 0, 90)
            pevent.Graphics.DrawLine(lBorderPen, mRectangle.X, mRectangle.Y + Roundness / 2, mRectangle.X, mRectangle.Y + mRectangle.Height - Roundness / 2 - 1) 'left
        End Using


        ' The fill shape is the union of four corner pies and two crossing rectangles. With
        ' Winding fill, overlapping pieces still fill once, giving a rounded rectangle painted in
        ' BackColor inside the border.
        Dim gp = New Drawing2D.GraphicsPath()
        gp.FillMode = Drawing2D.FillMode.Winding
        gp.AddPie(mRectangle.X, mRectangle.Y, Roundness, Roundness, 180, 90)
        gp.AddPie(mRectangle.X + mRectangle.Width - Roundness - 1, mRectangle.Y, Roundness, Roundness, 0, -90)
        gp.AddPie(mRectangle.X, mRectangle.Y + mRectangle.Height - Roundness - 1, Roundness, Roundness, 90, 90)
        gp.AddPie(mRectangle.X + mRectangle.Width - Roundness - 1, mRectangle.Y + mRectangle.Height - Roundness - 1, Roundness, Roundness, 0, 90)
        gp.AddRectangle(New Rectangle(mRectangle.X, mRectangle.Y + (Roundness / 2), mRectangle.Width - 1, mRectangle.Height - Roundness))
        gp.AddRectangle(New Rectangle(mRectangle.X + (Roundness / 2), mRectangle.Y, mRectangle.Width - Roundness + 1, mRectangle.Height - 1))
        gp.AddPie(mRectangle.X + mRectangle.Width - Roundness - 1, mRectangle.Y, Roundness, Roundness, 0, -90)
        pevent.Graphics.FillPath(New SolidBrush(Me.BackColor), gp)

        'Tornando a quello di prima con r Ma diventa tutto nostro 
        'Quindi visto che stiamo trattando solo internal usiamo tutto
        MyRectangle = New Rectangle(mRectangle.X, mRectangle.Y, mRectangle.Width, mRectangle.Height)

        'Ottengo però il rettangolo che ha all'interno il bordo con la forma lasciata stile Top per poi andare a mettere alcune cose
        'questo dovrebbe andare bene per poterci mettere senza appesantire l'immagine una volta caricata
        'come sfondo l'immagine che ha lo stesso angolo
        ''''''''''''''Print 3D
        Dim lTextFont As System.Drawing.Font = Me.Font
        ' Only ScaleFactor.Width scales the font; for example, 9pt at a factor of 1.5 becomes
        ' 13.5pt. A font created here is disposed at the end of OnPaint.
        If oScaleFactor <> New SizeF Then
            lTextFont = New Drawing.Font(Me.Font.FontFamily, lTextFont.Size * oScaleFactor.Width, lTextFont.Style)
        End If

        ' The caption measured on one line. Its height is used as the row height for wrapped text
        ' and for the caption strip under an image.
        Dim lTextSize As SizeF = pevent.Graphics.MeasureString(Me.Text, lTextFont)
        Dim lNodeTextHeight As Integer = lTextSize.Height

        ' Height of a single "0", used as the height of one text line and of the price strip when
        ' there is no image.
        Dim lCharSize As SizeF = pevent.Graphics.MeasureString("0", lTextFont)
        Dim lTextHeight As Integer = lCharSize.Height

        Dim lNodeTextWidth As Integer = lTextSize.Width

        Dim oImageRectangle As New Rectangle
        Dim oTextRectangle As New Rectangle
        ' With an image, oImageRectangle is actually the caption strip at the bottom, one text row
        ' tall. Without an image, it spans the area above and oTextRectangle is the bottom strip
        ' where the price is drawn. For a 93x53 inner area, an image and 14-pixel text, the strip
        ' is (6,40,89,14).
        If Me.Image IsNot Nothing Then
            oImageRectangle = New Rectangle(MyRectangle.Left + lInternal3DSize, MyRectangle.Top + MyRectangle.Height - lNodeTextHeight - lMargin, _
                                          MyRectangle.Width - (lInternal3DSize * 2), lNodeTextHeight)
        Else
            oImageRectangle = New Rectangle(MyRectangle.Left + lInternal3DSize, MyRectangle.Top + lMargin, _
                                          MyRectangle.Width - (lInternal3DSize * 2), MyRectangle.Height - (lMargin * 2) - lTextHeight)
            oTextRectangle = New Rectangle(MyRectangle.Left + lInternal3DSize, MyRectangle.Top + MyRectangle.Height - lTextHeight - lMargin, _
                                         MyRectangle.Width - (lInternal3DSize * 2), lTextHeight)
        End If

        ' Width left for the image or wrapped text. An Articolo key with an image also gives up
        ' one text height on the right for the rotated price; for example, 93-6-14-2 gives 71.
        If oNodo IsNot Nothing Then
            If oNodo.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Articolo Then
                If (Me.Image IsNot Nothing) Then
                    MyRectangle.Width = mRectangle.Width - (lView3DSize * 2) - lTextHeight - lInternal3DSize
                Else
                    MyRectangle.Width = mRectangle.Width - (lView3DSize * 2) - lInternal3DSize
                End If
            Else
                MyRectangle.Width = mRectangle.Width - (lView3DSize * 2) - lInternal3DSize
                If Not LoadingChild AndAlso Not Freezed AndAlso lDrawInternal Then
                    If Me.Image Is Nothing Then
                    End If
                End If
            End If
        Else
            MyRectangle.Width = mRectangle.Width - (lView3DSize * 2) - lInternal3DSize
            If Not LoadingChild AndAlso Not Freezed AndAlso lDrawInternal Then
                Dim lViewImage As Image = Me.Image
                If lViewImage IsNot Nothing Then
                End If
            End If
        End If
        ' Height is reduced by the 3D border, the caption row and the margin; for example,
        ' 53-6-14-3 gives 30.
        MyRectangle.Height = mRectangle.Height - (lView3DSize * 2) - lNodeTextHeight - lMargin


        ' Moves the content area inside the 3D border of the inset rectangle.
        MyRectangle.X = lView3DSize + mRectangle.X
        MyRectangle.Y = lView3DSize + mRectangle.Y


        If Me.Image Is Nothing Then
            ' With no image there is no drawn size, so it is recorded as 0x0.
            Me.ViewImageSize = New Size(0, 0)
        Else
            Try
                Dim lDTTRImage As System.Drawing.Image = Me.Image
                Dim lDrawImage As Boolean = False

                ' lDrawImage is True only when the node's function has an image and that image
                ' Equals the one on the key. This chooses the square-clamp layout below instead of
                ' the aspect fit.
                If Not oNodo Is Nothing Then
                    If Not oNodo.FunzioneTastiera Is Nothing Then
                        If Not oNodo.FunzioneTastiera.Image Is Nothing Then
                            Dim lTempImageDataType = Me.Image
                            Dim lImageFunction = oNodo.FunzioneTastiera.Image
                            lDrawImage = lImageFunction.Equals(lTempImageDataType)
                        End If
                    End If
                End If
                ' When scaling applies, a blank bitmap of the scaled size is created only so that
                ' its width and height serve as the image's logical size. It is disposed right
                ' after those are read.
                If ScaleFactor <> New SizeF Then
                    lDTTRImage = New Bitmap(CInt(lDTTRImage.Width * ScaleFactor.Width), CInt(lDTTRImage.Height * ScaleFactor.Height), pevent.Graphics)
                End If


                Dim lOrgImageWidth As Integer = lDTTRImage.Width
                Dim lOrgImageHeight As Integer = lDTTRImage.Height
                If lDTTRImage IsNot Me.Image Then lDTTRImage.Dispose()

                Dim lImageWidth As Integer = MyRectangle.Width
                Dim lImageHeight As Integer = MyRectangle.Height

                Dim lDrawWidth As Integer = 0
                Dim lDrawHeight As Integer = 0
                ' Both ratios are computed through Double and then converted to Decimal. A content
                ' area with zero or negative height makes the conversion throw, and the Catch
                ' below then skips drawing the image for this paint.
                Dim lViewRatio As Decimal = (lOrgImageWidth / lOrgImageHeight)
                Dim lButtonRatio As Decimal = (lImageWidth / lImageHeight)
                Dim lX As Integer = 0
                Dim lY As Integer = 0
                ' The function-image layout clamps to the area without keeping the aspect ratio.
                ' For example, a 64x64 image in a 71x30 area has width 71 ≥ 64 and height 30 < 64,
                ' so it is drawn at 30x30. A 128x128 image in the same area is stretched to 71x30.
                If lDrawImage Then
                    If lImageWidth < lOrgImageWidth Then
                        If lImageHeight < lOrgImageHeight Then
                            lDrawWidth = lImageWidth
                            lDrawHeight = lImageHeight
                        Else
                            lDrawWidth = lImageWidth
                            lDrawHeight = lImageWidth
                        End If
                    Else
                        If lImageHeight < lOrgImageHeight Then
                            lDrawWidth = lImageHeight
                            lDrawHeight = lImageHeight
                        Else
                            lDrawWidth = lOrgImageWidth
                            lDrawHeight = lOrgImageHeight
                        End If

                    End If
                    ' Any leftover space is split evenly so that the image is centred. CInt rounds
                    ' halves to even, so the offset can be half a pixel off-centre.
                    If lDrawWidth < lImageWidth Then
                        lX = CInt((lImageWidth - lDrawWidth) / 2)
                    End If
                    If lDrawHeight < lImageHeight Then
                        lY = CInt((lImageHeight - lDrawHeight) / 2)
                    End If
                    pevent.Graphics.DrawImage(Me.Image, lX + MyRectangle.X, lY + MyRectangle.Y, lDrawWidth, lDrawHeight)

                    ' Stores the drawn size only when it changed, so other code can read the size
                    ' actually shown.
                    If Me.ViewImageSize.Width <> lDrawWidth OrElse Me.ViewImageSize.Height <> lDrawHeight Then
                        Me.ViewImageSize = New System.Drawing.Size(lDrawWidth, lDrawHeight)
                    End If
                Else
                    ' Aspect-fit layout that scales both up and down. For example, a 200x100 image
                    ' (ratio 2) in a 71x30 area (ratio about 2.37) is limited by height: it is
                    ' drawn 30 high and 200*30/100 = 60 wide, with lX = CInt(5.5) = 6.
                    If lViewRatio > lButtonRatio Then
                        lDrawWidth = lImageWidth
                        lDrawHeight = CInt((lOrgImageHeight * lDrawWidth) / lOrgImageWidth)
                    ElseIf lViewRatio < lButtonRatio Then
                        lDrawHeight = lImageHeight
                        lDrawWidth = CInt((lOrgImageWidth * lDrawHeight) / lOrgImageHeight)
                    Else
                        lDrawHeight = lImageHeight
                        lDrawWidth = lImageWidth
                    End If
                    If lDrawWidth < lImageWidth Then
                        lX = CInt((lImageWidth - lDrawWidth) / 2)
                    End If
                    If lDrawHeight < lImageHeight Then
                        lY = CInt((lImageHeight - lDrawHeight) / 2)
                    End If
                    pevent.Graphics.DrawImage(Me.Image, lX + MyRectangle.X, lY + MyRectangle.Y, lDrawWidth, lDrawHeight)

                    If Me.ViewImageSize.Width <> lDrawWidth OrElse Me.ViewImageSize.Height <> lDrawHeight Then
                        Me.ViewImageSize = New System.Drawing.Size(lDrawWidth, lDrawHeight)
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        If Me.Image IsNot Nothing Then
            ' A caption narrower than the strip is centred horizontally at the strip's top. An
            ' exact fit is drawn into the strip rectangle as it is.
            If lNodeTextWidth < oImageRectangle.Width Then
                pevent.Graphics.DrawString(Me.Text, lTextFont, New SolidBrush(Me.ForeColor), oImageRectangle.Left + ((oImageRectangle.Width - lNodeTextWidth) / 2), oImageRectangle.Top)
            ElseIf lNodeTextWidth = oImageRectangle.Width Then
                pevent.Graphics.DrawString(Me.Text, lTextFont, New SolidBrush(Me.ForeColor), oImageRectangle)
            Else
                Dim lNodeText As String = Me.Text
                Dim n As Integer = 0
                ' Shortens the caption one character at a time from the end and re-measures it
                ' with "..." added, stopping once it fits or every character has been tried. The
                ' first pass (n=0) measures the full caption plus "...".
                While lNodeTextWidth > oImageRectangle.Width And n < Me.Text.Length
                    lNodeText = Me.Text.Substring(0, Me.Text.Length - n) + "..."
                    lTextSize = pevent.Graphics.MeasureString(lNodeText, lTextFont)
                    lNodeTextWidth = lTextSize.Width
                    n += 1
                End While
                ' In this truncated branch only, a disabled key draws its caption at half alpha
                ' (128) of the fore colour.
                If Me.Enabled Then
                    pevent.Graphics.DrawString(lNodeText, lTextFont, New SolidBrush(Me.ForeColor), oImageRectangle)
                Else
                    pevent.Graphics.DrawString(lNodeText, lTextFont, New SolidBrush(Color.FromArgb(128, Me.ForeColor.R, Me.ForeColor.G, Me.ForeColor.B)), oImageRectangle)
                End If

            End If
        Else

            Dim lNodeText As String = Me.Text
            Dim lSplit() As String
            ' A caption without spaces gets a trailing space so that Split returns the word plus
            ' an empty entry. An empty caption gives two empty entries, which the wrap loop still
            ' handles.
            If lNodeText.Contains(" ") Then
                lSplit = lNodeText.Split(" ")
            Else
                lSplit = (lNodeText & " ").Split(" ")
            End If
            Dim lMyString As String
            Dim MyTL As clsTextLine
            Dim lTextLines As New Collection
            Dim lRowText As New Collection
            Dim lAdded As Boolean = False
            ' Greedy word wrap. Each outer pass builds one row by taking, in order, the words not
            ' yet placed, appending them while the trimmed row stays narrower than mRectangle. The
            ' first word of a row is always accepted even if it is too wide, so no word is lost. A
            ' pass that finds no unplaced word ends the loop.
            For Each lMyString In lSplit
                MyTL = New clsTextLine(lMyString)
                lTextLines.Add(MyTL)
            Next
            For Each MyTL In lTextLines
                lNodeText = ""
                lAdded = False
                For Each MyTL2 As clsTextLine In lTextLines
                    If Not MyTL2.Added Then
                        lAdded = True
                        ' Measures the candidate row with a single space between words and no
                        ' leading space, even though the stored row text keeps a leading space
                        ' from the append below.
                        lTextSize = pevent.Graphics.MeasureString(lNodeText.Trim & IIf(lNodeText.Trim = "", "", " ") & MyTL2.Line.Trim, lTextFont)
                        If lTextSize.Width >= mRectangle.Width AndAlso lNodeText.Trim <> "" Then
                            ' Stopping at the first word that does not fit keeps the words in
                            ' order; shorter later words are not pulled forward onto this row.
                            Exit For
                        Else
                            MyTL2.Added = True
                            lNodeText &= " " & MyTL2.Line
                        End If
                    End If
                Next
                If lAdded Then
                    lRowText.Add(lNodeText)
                Else
                    Exit For
                End If
            Next
            ' When the rows are taller than the content area, rows are dropped from the end until
            ' they fit. Collection is 1-based, so index Count is the last row. The last kept row
            ' then gets "..."; if that makes it too wide, its last three characters are replaced
            ' by "..." instead.
            If lNodeTextHeight * lRowText.Count > MyRectangle.Height Then
                While lRowText.Count > 0 And (lNodeTextHeight * lRowText.Count > MyRectangle.Height)
                    lRowText.Remove(lRowText.Count)
                End While
                If lRowText.Count > 0 Then
                    lNodeText = lRowText(lRowText.Count)
                    lTextSize = pevent.Graphics.MeasureString(lNodeText & "...", lTextFont)
                    If lTextSize.Width <= mRectangle.Width Then
                        lRowText.Remove(lRowText.Count)
                        lRowText.Add(lNodeText & "...")
                    Else
                        lRowText.Remove(lRowText.Count)
                        lRowText.Add(lNodeText.Substring(0, lNodeText.Length - 3) & "...")
                    End If
                End If
            End If
            lNodeText = ""
            ' Centres the block of rows vertically. For example, Y=7, a height of 30, 14-pixel
            ' rows and 2 rows give a first row top of 7 + (30-28)/2 = 8.
            Dim lTextTopPosition As Single = MyRectangle.Y + (MyRectangle.Height - (lNodeTextHeight * lRowText.Count)) / 2
            For Each lMyString In lRowText
                ' Each row is centred horizontally by its own measured width, which includes the
                ' leading space kept in the row text.
                pevent.Graphics.DrawString(lMyString, lTextFont, New SolidBrush(Me.ForeColor), MyRectangle.X + ((MyRectangle.Width - pevent.Graphics.MeasureString(lMyString, lTextFont).Width) / 2), lTextTopPosition)
                lTextTopPosition += lNodeTextHeight
            Next
            ' Outlines the text area with the fore colour, so every key without an image shows a
            ' framed caption area.
            pevent.Graphics.DrawRectangle(New Pen(Me.ForeColor), MyRectangle)

        End If
        ' A Categoria key that was selected last gets a highlight frame just inside the control
        ' edge, sized from the inset rectangle.
        If oNodo IsNot Nothing Then
            If Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Categoria Then
                If Me.LastSelected Then
                    pevent.Graphics.DrawRectangle(New Pen(System.Drawing.Color.FromArgb(255, 248, 180, 48)), 1, 1, mRectangle.Width - 2, mRectangle.Height - 2)
                End If
            End If
        End If

        ' The frame is built from four 5-pixel strips along the edges. The bottom strip's height
        ' runs past the control, and drawing outside the client area is clipped.
        If Me.MultiSelected Then
            Dim lstRect(0 To 3) As System.Drawing.Rectangle
            lstRect(0) = New Rectangle(0, 0, Me.ClientRectangle.Width, 5)
            lstRect(1) = New Rectangle(0, Me.ClientRectangle.Height - 5, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
            lstRect(2) = New Rectangle(0, 0, 5, Me.ClientRectangle.Height)
            lstRect(3) = New Rectangle(Me.ClientRectangle.Width - 5, 0, 5, Me.ClientRectangle.Height)
            Dim lBorderPath As New System.Drawing.Drawing2D.GraphicsPath
            lBorderPath.FillMode = Drawing.Drawing2D.FillMode.Winding
            lBorderPath.AddRectangles(lstRect)

            ' A 50 percent hatch of WhiteSmoke over a transparent background, so the key's drawing
            ' shows through the frame.
            pevent.Graphics.FillPath(New System.Drawing.Drawing2D.HatchBrush(HatchStyle.Percent50, Color.WhiteSmoke, Color.Transparent), lBorderPath)
        End If
        If lDragEnterOtherNodes Then
            Dim lstRect(0 To 3) As System.Drawing.Rectangle
            lstRect(0) = New Rectangle(0, 0, Me.ClientRectangle.Width, 5)
            lstRect(1) = New Rectangle(0, Me.ClientRectangle.Height - 5, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
            lstRect(2) = New Rectangle(0, 0, 5, Me.ClientRectangle.Height)
            lstRect(3) = New Rectangle(Me.ClientRectangle.Width - 5, 0, 5, Me.ClientRectangle.Height)
            Dim lBorderPath As New System.Drawing.Drawing2D.GraphicsPath
            lBorderPath.FillMode = Drawing.Drawing2D.FillMode.Winding
            lBorderPath.AddRectangles(lstRect)

            ' Percent90 with yellow in both the foreground and the background gives a solid yellow
            ' frame.
            pevent.Graphics.FillPath(New System.Drawing.Drawing2D.HatchBrush(HatchStyle.Percent90, Color.Yellow, Color.Yellow), lBorderPath)
        End If

        If oNodo IsNot Nothing Then
            ' In edit mode, gray top and left lines are drawn along the key's edges. A diskette
            ' icon is drawn when the node is flagged as changed.
            If oNodo.EditingTastiera Then
                pevent.Graphics.DrawLine(Pens.Gray, 0, 0, 0, Me.ClientRectangle.Height)
                pevent.Graphics.DrawLine(Pens.Gray, 0, 0, Me.ClientRectangle.Width, 0)
                Try
                    If oNodo.NodoIsChangedToSave Then
                        Dim lDimension As Integer = 0
                        ' The icon side is one sixth of the shorter client side, capped at 48. For
                        ' example, a 100x60 key gets 60/6 = 10 pixels.
                        If Me.ClientRectangle.Height < Me.ClientRectangle.Width Then
                            lDimension = CInt(Me.ClientRectangle.Height / 6)
                        Else
                            lDimension = CInt(Me.ClientRectangle.Width / 6)
                        End If
                        If lDimension > 48 Then
                            lDimension = 48
                        End If
                        ' Each My.Resources access creates a new Bitmap, so disposing it here does
                        ' not affect later paints.
                        Using lDiskette As System.Drawing.Image = My.Resources.diskette_48
                            pevent.Graphics.DrawImage(lDiskette, New Rectangle(MyRectangle.Left, MyRectangle.Top, lDimension, lDimension))
                        End Using
                    End If
                Catch ex As Exception

                End Try
            End If
            ' Article keys get a state marker and a price label. Each part has its own Try, so a
            ' failure in one does not stop the others.
            If Not oNodo.Articolo Is Nothing Then
                Try


                    Try
                        If oNodo.EditingTastiera Then
                            Try
                                If Not oNodo.Articolo Is Nothing Then
                                    ' In edit mode the marker appears when the article is not
                                    ' saleable or not enabled; outside edit mode it depends only
                                    ' on ReadyToSale.
                                    If Not oNodo.Articolo.Vendibile OrElse Not oNodo.Articolo.Enable Then
                                        Dim lImage As System.Drawing.Bitmap = My.Resources.ArticoloDeleted
                                        ' A marker larger than the key is stretched to the client
                                        ' area minus a 1-pixel margin. Otherwise it is centred at
                                        ' its natural size.
                                        If (lImage.Width > Me.ClientRectangle.Width OrElse lImage.Height > Me.ClientRectangle.Height) Then
                                            pevent.Graphics.DrawImage(lImage, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
                                        Else
                                            Dim X As Single = (Me.ClientRectangle.Width - lImage.Width) / 2
                                            Dim Y As Single = (Me.ClientRectangle.Height - lImage.Height) / 2
                                            pevent.Graphics.DrawImage(lImage, X, Y)
                                        End If
                                        lImage.Dispose()
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            If Not oNodo.Articolo.ReadyToSale Then
                                Dim lImage As System.Drawing.Bitmap = My.Resources.ArticoloDeleted
                                If (lImage.Width > Me.ClientRectangle.Width OrElse lImage.Height > Me.ClientRectangle.Height) Then
                                    pevent.Graphics.DrawImage(lImage, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
                                Else
                                    Dim X As Single = (Me.ClientRectangle.Width - lImage.Width) / 2
                                    Dim Y As Single = (Me.ClientRectangle.Height - lImage.Height) / 2
                                    pevent.Graphics.DrawImage(lImage, X, Y)
                                End If
                                lImage.Dispose()

                            End If

                        End If
                    Catch ex As Exception

                    End Try
                    ' With an image, the price is drawn rotated -90 degrees so that it reads
                    ' upwards in the right-hand column reserved earlier. After rotation, a point
                    ' (x,y) lands at device (y,-x). For example, Top 4, Height 53, text 14 and
                    ' margin 3 give x = -32 and y = 81, so the text starts 32 pixels down at
                    ' device x 81.
                    If Image IsNot Nothing Then
                        pevent.Graphics.RotateTransform(-90)
                        If (oNodo.Valuta IsNot Nothing AndAlso oNodo.PrezzoCorrente <> 0) Then
                            ' Any price-list type other than 1 is formatted with thousands
                            ' separators and two decimals under the current culture; for example,
                            ' 1234.5 shows as "1,234.50" in an English culture. Type 1 uses the
                            ' plain ToString value.
                            If (oNodo.IdTipoListino <> 1) Then
                                pevent.Graphics.DrawString(Format(oNodo.PrezzoCorrente, "#,##0.00") & " " & oNodo.Valuta.Simbolo, lTextFont, New SolidBrush(Me.ForeColor), mRectangle.Top - mRectangle.Height + lNodeTextHeight + lMargin, mRectangle.Left + mRectangle.Width - lInternal3DSize - lNodeTextHeight)
                            Else
                                pevent.Graphics.DrawString(oNodo.PrezzoCorrente.ToString & " " & oNodo.Valuta.Simbolo, lTextFont, New SolidBrush(Me.ForeColor), mRectangle.Top - mRectangle.Height + lNodeTextHeight + lMargin, mRectangle.Left + mRectangle.Width - lInternal3DSize - lNodeTextHeight)
                            End If
                        Else
                            ' With no currency or a zero price, a fixed zero-price label is drawn
                            ' instead.
                            pevent.Graphics.DrawString(" 0,00 €", lTextFont, New SolidBrush(Me.ForeColor), mRectangle.Top - mRectangle.Height + lNodeTextHeight + lMargin, mRectangle.Left + mRectangle.Width - lInternal3DSize - lNodeTextHeight)
                        End If
                        ' Resets the transform so that the loading icon and the freeze overlay
                        ' that follow are drawn unrotated.
                        pevent.Graphics.ResetTransform()

                    Else
                        ' Without an image, the price goes at the top-left of the bottom strip
                        ' computed earlier, below the wrapped caption.
                        If (oNodo.Valuta IsNot Nothing AndAlso oNodo.PrezzoCorrente <> 0) Then
                            If (oNodo.IdTipoListino <> 1) Then
                                pevent.Graphics.DrawString(Format(oNodo.PrezzoCorrente, "#,##0.00") & " " & oNodo.Valuta.Simbolo, lTextFont, New SolidBrush(Me.ForeColor), oTextRectangle.X, oTextRectangle.Y)
                            Else
                                pevent.Graphics.DrawString(oNodo.PrezzoCorrente.ToString & " " & oNodo.Valuta.Simbolo, lTextFont, New SolidBrush(Me.ForeColor), oTextRectangle.X, oTextRectangle.Y)
                            End If

                        Else
                            pevent.Graphics.DrawString(" 0,00 €", lTextFont, New SolidBrush(Me.ForeColor), oTextRectangle.X, oTextRectangle.Y)
                        End If

                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        ' The refresh icon's side is the smallest of half the client width, half the client height
        ' and the icon's own size, and the icon is centred. For example, a 100x60 key with a
        ' 128-pixel icon gets a 30x30 icon at (35,15).
        If LoadingChild Then
            pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Dim lRefresh As System.Drawing.Image
            lRefresh = My.Resources.refresh_128
            Dim lWidth = CSng(Math.Min(Math.Min(Math.Min(Me.ClientRectangle.Width / 2, Me.ClientRectangle.Height / 2), lRefresh.Width), lRefresh.Height))
            Dim lImageSize As New Size(lWidth, lWidth)
            Dim lImagePosition As New Point((Me.ClientRectangle.Width - lImageSize.Width) / 2, (Me.ClientRectangle.Height - lImageSize.Height) / 2)
            pevent.Graphics.DrawImage(lRefresh, lImagePosition.X, lImagePosition.Y, lImageSize.Width, lImageSize.Height)
            lRefresh.Dispose()

        End If

        If Freezed Then
            Dim lColor As Color = Color.DarkGray

            ' Alpha 80 keeps the frozen key's content visible under the gray wash, which is
            ' painted last so that it covers every other layer.
            Dim lNewColor = Color.FromArgb(80, lColor.R, lColor.G, lColor.B)
            Dim lBrush As New SolidBrush(lNewColor)
            pevent.Graphics.FillRectangle(lBrush, Me.ClientRectangle)
        End If
        ' Disposes only a font created for scaling; Me.Font belongs to the control.
        If lTextFont IsNot Me.Font Then
            lTextFont.Dispose()
        End If

    End Sub
#End Region

#Region "Other"
    ''' <summary>
    ''' Alternative look: clips to a rounded path, fills the top and bottom halves with opposing
    ''' vertical gradients, draws a border, then the image and the text placed by ImageAlign and
    ''' TextAlign. The text is drawn in Orange when enabled and OrangeRed when disabled.
    ''' </summary>
    Private Sub PaintAsBoxButton(ByVal pevent As System.Windows.Forms.PaintEventArgs)


        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        pevent.Graphics.FillRectangle(Brushes.Black, Me.ClientRectangle)
        Dim MyRectangle As New Rectangle(0, 0, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)

        '''''' RECT WITH ROUND EDGES

        Dim Roundness As Single = 10


        Dim Rect2 As New Rectangle(1, 1, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim EndX As Single = CSng(Me.ClientRectangle.Width - 1)
        Dim EndY As Single = CSng(Me.ClientRectangle.Height - 1)


        ' Rounded outline built on Rect2, which starts at (1,1). The right and bottom edges use
        ' the rectangle's width and height as coordinates.
        Dim Shape As New Drawing2D.GraphicsPath
        Shape.AddLine(Rect2.X + Roundness / 2, Rect2.Y, Rect2.Width - Roundness / 2 - 1, Rect2.Y) 'Top
        Shape.AddArc(Rect2.Width - Roundness - 1, Rect2.Y, Roundness, Roundness, 0, -90) ' top right corner 
        Shape.AddLine(Rect2.Width - 1, Rect2.Y + Roundness / 2, Rect2.Width - 1, Rect2.Height - Roundness / 2)  ' right
        Shape.AddArc(Rect2.Width - Roundness - 1, Rect2.Height - Roundness - 1, Roundness, Roundness, 0, 90) 'bottom right
        Shape.AddLine(Rect2.Width - Roundness / 2 - 1, Rect2.Height - 1, Rect2.X + Roundness / 2, Rect2.Height - 1) ' bottom
        Shape.AddArc(Rect2.X, Rect2.Height - Roundness - 1, Roundness, Roundness, 90, 90) ' bottom left corner
        Shape.AddLine(Rect2.X, Rect2.Height - Roundness / 2 - 1, Rect2.X, Rect2.Y + Roundness / 2) 'left
        Shape.AddArc(Rect2.X, Rect2.Y, Roundness, Roundness, 180, 90) ' top left corner 
        Shape.CloseFigure()
        ' From here on all drawing is confined to the rounded shape; MyRectangle is rebuilt from
        ' the clip bounds.
        pevent.Graphics.SetClip(Shape)

        'Ma qui non posso accedere a tutto il background della form e porca puttana


        MyRectangle = New Rectangle(pevent.Graphics.ClipBounds.X, pevent.Graphics.ClipBounds.Y, pevent.Graphics.ClipBounds.Width + 1, pevent.Graphics.ClipBounds.Height + 1)
        Dim MyPen As Pen = Pens.White
        ' Chiaro / Scuro
        Dim ColorUp As Color
        Dim ColorDown As Color

        Dim mRectangle As New Rectangle(MyRectangle.Left + 1, MyRectangle.Top + 1, MyRectangle.Width - 1, MyRectangle.Height - 1)
        Dim DownRectangle As New Rectangle(0, 0, 0, 0)
        ' A Sunken style or a Pressed state swaps the gradients to near-black, giving the key a
        ' pushed-in look.
        Dim PressedOrSunken As Boolean = (nVisualInternalStyle = DefVisualInternalStyle.Sunken) Or (Me.MyPushButtonState = PushButtonState.Pressed)

        If PressedOrSunken = False Then 'Original
            ColorUp = Color.FromArgb(255, 136, 136, 136)
            ColorDown = Color.FromArgb(255, 100, 100, 100)
            DownRectangle = New Rectangle(mRectangle.Left, mRectangle.Top, mRectangle.Width, Int(mRectangle.Height / 2))
        Else
            ColorUp = Color.FromArgb(255, 2, 2, 2)
            ColorDown = Color.FromArgb(255, 10, 10, 10)
            DownRectangle = New Rectangle(mRectangle.Left, mRectangle.Top, mRectangle.Width, Int(mRectangle.Height / 2))
        End If
        ' A gradient brush cannot be built on an empty rectangle, so very small keys are clamped
        ' to 1 pixel.
        If DownRectangle.Width <= 0 Then DownRectangle.Width = 1
        If DownRectangle.Height <= 0 Then DownRectangle.Height = 1

        Dim MyBrush As New Drawing2D.LinearGradientBrush(DownRectangle, ColorUp, ColorDown, Drawing.Drawing2D.LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(MyBrush, DownRectangle)


        'Qui corregge il problema al contrario non si accoda per essere trasparente tra i due colori chiaro scuro scuro chiaro stessa mattonella inversa
        If PressedOrSunken = False Then 'Original
            ColorUp = Color.FromArgb(255, 10, 10, 10)
            ColorDown = Color.FromArgb(255, 2, 2, 2)
        Else
            ColorUp = Color.FromArgb(255, 100, 100, 100)
            ColorDown = Color.FromArgb(255, 136, 136, 136)
        End If

        If PressedOrSunken = False Then 'Original
            ' The bottom half starts where the top half ends and is one pixel taller, covering odd
            ' heights. For example, a height of 51 gives a top half of 25 and a bottom half from
            ' 25 with a height of 26.
            DownRectangle = New Rectangle(mRectangle.Left, mRectangle.Top + Int(mRectangle.Height / 2), mRectangle.Width, Int(mRectangle.Height / 2) + 1)
        Else
            DownRectangle = New Rectangle(mRectangle.Left, mRectangle.Top + Int(mRectangle.Height / 2), mRectangle.Width, Int(mRectangle.Height / 2) + 1)
        End If

        If DownRectangle.Width <= 0 Then DownRectangle.Width = 1
        If DownRectangle.Height <= 0 Then DownRectangle.Height = 1

        MyBrush = New Drawing2D.LinearGradientBrush(DownRectangle, ColorUp, ColorDown, Drawing.Drawing2D.LinearGradientMode.Vertical)
        pevent.Graphics.FillRectangle(MyBrush, DownRectangle)

        pevent.Graphics.DrawRectangle(New Pen(Color.Black), 0, 0, MyRectangle.Width, MyRectangle.Height)

        Dim MyColor As Color = Nothing

        ' Same highlight rule as OnPaint: the highlight colour when hot, pressed or lLastPressed,
        ' otherwise DimGray.
        If (Me.MyPushButtonState = PushButtonState.Hot) Or (lLastPressed) Or (Me.MyPushButtonState = PushButtonState.Pressed) Then
            MyColor = Color.FromArgb(255, 248, 180, 48)
            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.X, MyRectangle.Y, Roundness, Roundness, 180, 90) ' top left corner 
            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.X, MyRectangle.Y, Roundness, Roundness, 180, 90) ' top left corner 


            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.X + Roundness / 2, MyRectangle.Y, MyRectangle.Width - Roundness / 2 - 1, MyRectangle.Y) 'Top

            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.Width - Roundness - 1, MyRectangle.Y, Roundness, Roundness, 0, -90) ' top right corner 
            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.Width - 1, MyRectangle.Y + Roundness / 2, MyRectangle.Width - 1, MyRectangle.Height - Roundness / 2)  ' right

            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.X, MyRectangle.Height - Roundness - 1, Roundness, Roundness, 90, 90) ' bottom left corner 
            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.X + Roundness / 2, MyRectangle.Height - 1, MyRectangle.Width - Roundness / 2 - 1, MyRectangle.Height - 1) ' bottom
            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.Width - Roundness - 1, MyRectangle.Height - Roundness - 1, Roundness, Roundness, 0, 90)


            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.X, MyRectangle.Y + Roundness / 2, MyRectangle.X, MyRectangle.Height - Roundness / 2 - 1) 'left
        Else
            MyColor = Color.DimGray
            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.X, MyRectangle.Y, Roundness, Roundness, 180, 90) ' top left corner 
            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.X, MyRectangle.Y, Roundness, Roundness, 180, 90) ' top left corner 


            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.X + Roundness / 2, MyRectangle.Y, MyRectangle.Width - Roundness / 2 - 1, MyRectangle.Y) 'Top

            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.Width - Roundness - 1, MyRectangle.Y, Roundness, Roundness, 0, -90) ' top right corner 
            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.Width - 1, MyRectangle.Y + Roundness / 2, MyRectangle.Width - 1, MyRectangle.Height - Roundness / 2)  ' right

            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.X, MyRectangle.Height - Roundness - 1, Roundness, Roundness, 90, 90) ' bottom left corner 
            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.X + Roundness / 2, MyRectangle.Height - 1, MyRectangle.Width - Roundness / 2 - 1, MyRectangle.Height - 1) ' bottom
            pevent.Graphics.DrawArc(New Pen(MyColor), MyRectangle.Width - Roundness - 1, MyRectangle.Height - Roundness - 1, Roundness, Roundness, 0, 90)


            pevent.Graphics.DrawLine(New Pen(MyColor), MyRectangle.X, MyRectangle.Y + Roundness / 2, MyRectangle.X, MyRectangle.Height - Roundness / 2 - 1) 'left

        End If

        ' Offset per far rimanere il Taso un tasto da Mouse
        Dim MyOffset As Long = 3

        ' The image is shrunk only when it exceeds MyRectangle, and MyOffset is then subtracted
        ' from both sides. For example, a 200x300 image in a 90x50 area overflows more in height,
        ' so it becomes 50 high and about 33 wide, then 47x30 after the offset.
        If Not (Me.Image Is Nothing) Then
            Dim MyImageWidth As Single = Me.Image.Width
            Dim MyImageHeigth As Single = Me.Image.Height
            If ((Me.Image.Width > MyRectangle.Width) Or (Me.Image.Height > MyRectangle.Height)) Then
                ' Square images stay square and are clamped to the smaller area side when both
                ' sides overflow.
                If Me.Image.Width = Me.Image.Height Then
                    If (Me.Image.Width > MyRectangle.Width And (Me.Image.Height > MyRectangle.Height)) Then
                        MyImageWidth = (Math.Min(MyRectangle.Height, MyRectangle.Width))
                        MyImageHeigth = MyImageWidth
                    ElseIf (Me.Image.Width > MyRectangle.Width And (Me.Image.Height <= MyRectangle.Height)) Then
                        MyImageWidth = MyRectangle.Width
                        MyImageHeigth = MyImageWidth
                    ElseIf (Me.Image.Width <= MyRectangle.Width And (Me.Image.Height > MyRectangle.Height)) Then
                        MyImageHeigth = Me.Height
                        MyImageWidth = MyImageHeigth
                    End If

                ElseIf (Me.Image.Width > MyRectangle.Width And (Me.Image.Height > MyRectangle.Height)) Then
                    Dim Ratio As Double
                    ' When both sides overflow, the side that overflows by more is clamped and the
                    ' other follows from the aspect ratio.
                    If (Me.Image.Width - MyRectangle.Width) > (Me.Image.Height - MyRectangle.Height) Then
                        MyImageWidth = MyRectangle.Width
                        MyImageHeigth = MyImageWidth * Me.Image.Height / Me.Image.Width
                    Else
                        MyImageHeigth = MyRectangle.Height
                        MyImageWidth = MyImageHeigth * Me.Image.Width / Me.Image.Height
                    End If

                ElseIf (Me.Image.Width > MyRectangle.Width And (Me.Image.Height <= MyRectangle.Height)) Then
                    MyImageWidth = MyRectangle.Width
                    MyImageHeigth = MyImageWidth * Me.Image.Height / Me.Image.Width

                ElseIf (Me.Image.Width <= MyRectangle.Width And (Me.Image.Height > MyRectangle.Height)) Then
                    MyImageHeigth = MyRectangle.Height
                    MyImageWidth = MyImageHeigth * Me.Image.Width / Me.Image.Height
                End If

                Dim gr As Graphics = System.Drawing.Graphics.FromImage(Me.Image)
                MyImageHeigth -= MyOffset
                MyImageWidth -= MyOffset


            Else
                MyImageHeigth -= MyOffset
                MyImageWidth -= MyOffset

            End If

            Dim MyImageRectangle As New Rectangle(0, 0, MyImageWidth, MyImageHeigth)
            ' The default position centres the image. Declared As Object, so MyImagePoint.x and .y
            ' at the DrawImage call are resolved by late binding on the Point.
            Dim MyImagePoint As Object = New Point((MyRectangle.Width - MyImageWidth) / 2 + 1, (MyRectangle.Height - MyImageHeigth) / 2)
            Select Case Me.ImageAlign
                Case System.Drawing.ContentAlignment.BottomCenter
                    MyImagePoint = New Point((MyRectangle.Width - MyImageWidth) / 2, CInt(MyRectangle.Height - MyImageHeigth - MyOffset))
                Case System.Drawing.ContentAlignment.BottomLeft
                    MyImagePoint = New Point(MyOffset, CInt(MyRectangle.Height - Me.Image.Height - MyOffset))
                Case System.Drawing.ContentAlignment.BottomRight
                    MyImagePoint = New Point(MyRectangle.Width - MyImageWidth - MyOffset, MyRectangle.Height - MyImageHeigth - MyOffset)
                Case System.Drawing.ContentAlignment.MiddleCenter
                    ' The second assignment overwrites the first, so MiddleCenter ends up exactly
                    ' centred without MyOffset.
                    MyImagePoint = New Point((MyRectangle.Width - MyImageWidth) / 2 + MyOffset, (MyRectangle.Height - MyImageHeigth) / 2 + MyOffset)

                    MyImagePoint = New Point((MyRectangle.Width - MyImageWidth) / 2, (MyRectangle.Height - MyImageHeigth) / 2)

                Case System.Drawing.ContentAlignment.MiddleLeft
                    MyImagePoint = New Point(MyOffset, (MyRectangle.Height - MyImageHeigth) / 2)
                Case System.Drawing.ContentAlignment.MiddleRight
                    MyImagePoint = New Point(MyRectangle.Width - MyImageWidth - MyOffset, (MyRectangle.Height - MyImageHeigth) / 2)
                Case System.Drawing.ContentAlignment.TopCenter
                    MyImagePoint = New Point((MyRectangle.Width - MyImageWidth) / 2, MyOffset)
                Case System.Drawing.ContentAlignment.TopLeft
                    MyImagePoint = New Point(MyOffset, MyOffset)
                Case System.Drawing.ContentAlignment.TopRight
                    MyImagePoint = New Point(MyRectangle.Width - MyImageWidth - MyOffset, MyOffset)
                Case Else
            End Select

            pevent.Graphics.DrawImage(Me.Image, MyImagePoint.x, MyImagePoint.y, MyImageWidth, MyImageHeigth)

        End If


        ' Grows the inset rectangle by 2 on every side; it is used only for the default text
        ' position.
        mRectangle.Inflate(2, 2)
        Dim MyText As String = Me.Text
        ''''''''''Text
        Dim MySize As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText(MyText, Me.Font)
        ' A third of the width of "0" is subtracted from the measured text width before placement
        ' and the ellipsis check.
        MySize.Width = MySize.Width - (System.Windows.Forms.TextRenderer.MeasureText("0", Me.Font).Width / 3)
        ' Truncation happens only with AutoEllipsis. It drops one character at a time and
        ' re-measures with "..." added until the text fits or is empty.
        If (MySize.Width > MyRectangle.Width) AndAlso Me.AutoEllipsis = True Then
            Do While MySize.Width > MyRectangle.Width AndAlso MyText.Length > 0
                MyText = MyText.Substring(0, MyText.Length - 1)
                MySize = System.Windows.Forms.TextRenderer.MeasureText(MyText & "...", Me.Font)
            Loop
            MyText &= "..."
        End If

        ' Centred in the inflated rectangle by default; alignments not listed in the Select keep
        ' this position.
        Dim MyTextLocation As Point = New Point((mRectangle.Width - MySize.Width) / 2 + 2, (mRectangle.Height - MySize.Height) / 2 - 1)

        Select Case Me.TextAlign
            Case System.Drawing.ContentAlignment.BottomCenter
                MyTextLocation = New Point((MyRectangle.Width - MySize.Width) / 2, MyRectangle.Height - MySize.Height - MyOffset)
            Case System.Drawing.ContentAlignment.BottomLeft
                MyTextLocation = New Point(MyOffset, MyRectangle.Height - MySize.Height - MyOffset)
            Case System.Drawing.ContentAlignment.BottomRight
                MyTextLocation = New Point(MyRectangle.Width - MySize.Width - MyOffset, MyRectangle.Height - MySize.Height - MyOffset)
            Case System.Drawing.ContentAlignment.MiddleCenter
                MyTextLocation = New Point((MyRectangle.Width - MySize.Width) / 2 + 1, (MyRectangle.Height - MySize.Height) / 2)
            Case System.Drawing.ContentAlignment.MiddleLeft
                MyTextLocation = New Point(MyOffset, (MyRectangle.Height - MySize.Height) / 2)
            Case System.Drawing.ContentAlignment.MiddleRight
                MyTextLocation = New Point(MyRectangle.Width - MySize.Width - MyOffset, (MyRectangle.Height - MySize.Height) / 2)
            Case System.Drawing.ContentAlignment.TopCenter
                MyTextLocation = New Point((MyRectangle.Width - MySize.Width) / 2, MyOffset)
            Case System.Drawing.ContentAlignment.TopLeft
                MyTextLocation = New Point(MyOffset, MyOffset)
            Case System.Drawing.ContentAlignment.TopRight
                MyTextLocation = New Point(MyRectangle.Width - MySize.Width - MyOffset, MyOffset)
            Case Else

        End Select
        ' Enabled keys draw their text in Orange and disabled keys in OrangeRed; Me.ForeColor is
        ' not used here.
        If Me.Enabled = True Then
            pevent.Graphics.DrawString(MyText, Me.Font, Brushes.Orange, MyTextLocation)
        Else

            pevent.Graphics.DrawString(MyText, Me.Font, Brushes.OrangeRed, MyTextLocation)
        End If


    End Sub
#End Region
#Region "Change code and aggiorna dentro il Pannello Laterale °"
    Private Sub clsButtonNode_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackColorChanged
    End Sub

    Private Sub clsButtonNode_BackgroundImageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackgroundImageChanged
    End Sub

    Private Sub clsButtonNode_BackgroundImageLayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BackgroundImageLayoutChanged
    End Sub

    ''' <summary>
    ''' In edit mode, moving the key sets NodoIsChangedToSave, which OnPaint shows as the diskette
    ''' icon.
    ''' </summary>
    Private Sub clsButtonNode_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If (oNodo IsNot Nothing) AndAlso Me.oNodo.EditingTastiera Then
            oNodo.NodoIsChangedToSave = True
        End If
    End Sub

    ''' <summary>
    ''' Resizing in edit mode also marks the node as changed. This includes resizes caused by the
    ''' MinimumSize set during construction, which InitButtonProperties clears afterwards.
    ''' </summary>
    Private Sub clsButtonNode_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If (oNodo IsNot Nothing) AndAlso Me.oNodo.EditingTastiera Then
            oNodo.NodoIsChangedToSave = True

        End If
    End Sub

    ''' <summary>
    ''' A font change in edit mode marks the node as changed, like location and size changes do.
    ''' </summary>
    Private Sub clsButtonNode_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        If (oNodo IsNot Nothing) AndAlso Me.oNodo.EditingTastiera Then
            oNodo.NodoIsChangedToSave = True

        End If
    End Sub

    ''' <summary>
    ''' A fore colour change in edit mode marks the node as changed.
    ''' </summary>
    Private Sub clsButtonNode_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ForeColorChanged
        If (oNodo IsNot Nothing) AndAlso Me.oNodo.EditingTastiera Then
            oNodo.NodoIsChangedToSave = True

        End If
    End Sub

#End Region

End Class
