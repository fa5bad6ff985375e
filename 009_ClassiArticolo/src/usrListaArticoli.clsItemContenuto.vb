' Draws and handles clicks for the panel tiles that show either a category or one article content,
' and defines a picture box that shows an image with a caption and starts a drag-and-drop copy
' when dragged. A left click toggles the tile's Selezionato flag, which repaints through
' Invalidate, and without Ctrl it also clears every sibling tile, giving single selection. A right
' click on a content tile offers a copy menu and, if chosen, fills ListContenutiToCopy and
' IdArticoloCopy from the selected siblings. Both the tile and the picture box treat their
' Parent's Controls as the group they coordinate with.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math
Imports ClassiInterfaccia

Partial Public Class usrListaArticoli

    Partial Private Class clsItemContenuto
        Inherits Panel

        ''' <summary>
        ''' Callback signature taking the tile, the arrow side from defTypeArrowOrder and an order
        ''' value.
        ''' </summary>
        Public Delegate Sub DelegateMouseClickOrder(Item As clsItemContenuto, TypeArrow As defTypeArrowOrder, Order As Integer)

        Public Enum defTypeArrowOrder
            None = 0
            Left = 1
            Right = 2
        End Enum

        ''' <summary>
        ''' Chooses how OnPaint draws the tile: Categoria as a folder with a count, Contenuto as
        ''' text only, and ContenutoModificabile as text plus the Image preview.
        ''' </summary>
        Public Enum defTypeItemContenutiArticoli
            Categoria = 1
            Contenuto = 2
            ContenutoModificabile = 3
        End Enum

        '--------------------------


        Private Sub HandlerMouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

            ' Every click, left or right, first empties the copy buffer, so the buffer lasts only
            ' until the next click on a tile. Choosing Abbandona in the menu therefore leaves it
            ' empty.
            ListContenutiToCopy = New List(Of ClassiArticoli.clsContenutoArticolo)
            IdArticoloCopy = 0

            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' The toggle runs before the sibling sweep, so clicking an already selected tile
                ' without Ctrl deselects it and leaves nothing selected.
                Selezionato = Not Selezionato

                Dim lMultiSelezione As Boolean = False
                Try

                    ' This is an exact comparison, so Ctrl combined with Shift or Alt does not
                    ' count as multi-selection.
                    If Control.ModifierKeys = Keys.Control Then
                        lMultiSelezione = True
                    End If

                Catch ex As Exception

                End Try

                If Me.Parent IsNot Nothing AndAlso lMultiSelezione = False Then
                    Try
                        For Each oControl As Control In Me.Parent.Controls

                            Try
                                ' Siblings that are not clsItemContenuto fail this conversion and
                                ' are skipped by the empty Catch, so the sweep only touches tiles.
                                Dim oItem As clsItemContenuto = oControl
                                If Not oItem.Equals(Me) Then
                                    oItem.Selezionato = False
                                End If

                            Catch ex As Exception

                            End Try

                        Next
                    Catch ex As Exception

                    End Try
                End If

            ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
                ' Category tiles and tiles without a Contenuto get no menu.
                If Contenuto IsNot Nothing AndAlso TipoItem <> defTypeItemContenutiArticoli.Categoria Then


                    Dim oOptions As New Collection
                    oOptions.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Copia", "COPY"))
                    oOptions.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT"))
                    ' Opens the menu at the cursor's screen position; only the "COPY" key leads to
                    ' a copy.
                    Dim cRet As String = BoxMsgBox.MessageMenuFreeResult("Menu",
                                                         "Copia Contenuti",
                                                         oOptions,
                                                         New frmBoxMenu.clsLocationMenu(Me.PointToScreen(e.Location)))

                    If cRet = "COPY" Then

                        ListContenutiToCopy = New List(Of ClassiArticoli.clsContenutoArticolo)
                        IdArticoloCopy = 0

                        If Me.Parent IsNot Nothing Then
                            Try
                                ' A right click does not change selection, so the clicked tile is
                                ' included only if it is already selected; two selected siblings
                                ' give both contents in Controls order. Because the loop variable
                                ' is typed, a sibling of another type ends the loop through the
                                ' Catch, keeping what was gathered so far.
                                For Each oItem As clsItemContenuto In Me.Parent.Controls

                                    If oItem.Selezionato Then
                                        ListContenutiToCopy.Add(oItem.Contenuto)
                                        ' Takes IdArticoloLinked of the clicked tile rather than
                                        ' of each selected item, and stays 0 when no sibling is
                                        ' selected.
                                        IdArticoloCopy = IdArticoloLinked
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If

                    End If

                End If

            End If

        End Sub

        Public Property Selezionato As Boolean
            Get
                Return lSelezionato
            End Get
            Set(value As Boolean)
                ' Invalidate queues a repaint, so the orange border drawn in OnPaint follows the
                ' new state.
                lSelezionato = value
                Invalidate()
            End Set
        End Property


        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            ' All drawing sits inside one Try with an empty Catch, so an exception stops painting
            ' silently and keeps what was drawn up to that point.
            Try
                ' A one-pixel inset used for the unselected border and as the size base for the
                ' folder image.
                Dim rc = New Rectangle(1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)

                If TipoItem = defTypeItemContenutiArticoli.Categoria AndAlso Categoria IsNot Nothing Then
                    ' A category with a blank description gets only the border.
                    If Categoria.DescCategoriaContenuto.Trim <> "" Then
                        Dim rcf As New RectangleF(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)

                        Using brFill As New SolidBrush(System.Drawing.Color.DarkGray)
                            e.Graphics.FillRectangle(brFill, rcf)
                        End Using
                        Using imgFolder = My.Resources.FolderBlack
                            e.Graphics.DrawImage(imgFolder, New Rectangle(2, 2, rc.Width - 4, rc.Height - 4))
                        End Using
                        Using sf As New StringFormat(), brText As New SolidBrush(Me.ForeColor)
                            sf.Alignment = StringAlignment.Center
                            sf.LineAlignment = StringAlignment.Center
                            ' The count goes on a second line only when it is nonzero, so a
                            ' category with 3 contents shows its description with 3 below it.
                            e.Graphics.DrawString(Categoria.DescCategoriaContenuto & IIf(ListaContenuti.Count > 0, vbCrLf & ListaContenuti.Count.ToString, ""), Me.Font, brText, rcf, sf)
                        End Using

                        If ListaContenuti.Count > 0 Then
                            Dim nLeft As Single = rcf.X + 20
                            Dim nWidth As Single = rcf.Width - 40

                            Dim nWidthArticolo As Single = 15

                            ' Draws one 10 px gold square per content, 15 px apart, inside a strip
                            ' 20 px in from each side. For example, a 200 px wide tile gives 160 /
                            ' 15 = 10.67, which the Integer assignment rounds to 11, so 20
                            ' contents show 11 squares and 4 contents show 4.
                            Dim nArticolo As Integer = Min(nWidth / nWidthArticolo, ListaContenuti.Count)

                            For i As Integer = 1 To nArticolo
                                Dim nLeftArticolo = nLeft + (i - 1) * nWidthArticolo
                                ' Each square's top sits 55 px above the bottom edge (15 plus 40).
                                e.Graphics.FillRectangle(Brushes.Gold, New RectangleF(nLeftArticolo, rcf.Height - nWidthArticolo - 40, nWidthArticolo - 5, nWidthArticolo - 5))
                            Next

                        Else
                            ' Drawn after the image and text with alpha 100, so an empty category
                            ' shows a cross-hatch over its folder and label.
                            Using brHatch As New System.Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.FromArgb(100, Color.DarkGray), BackColor)
                                e.Graphics.FillRectangle(brHatch, rcf)
                            End Using
                        End If
                    End If

                ElseIf TipoItem = defTypeItemContenutiArticoli.Contenuto AndAlso Contenuto IsNot Nothing Then
                    'draw contenuto
                    Dim rf = New RectangleF(2, 2, Me.ClientRectangle.Width - 4, Me.ClientRectangle.Height - 4)
                    Using sf As New StringFormat(), brText As New SolidBrush(Me.ForeColor)
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Near
                    ' The top-left label shows the order number followed by the content id.
                    e.Graphics.DrawString(Contenuto.Ordine.ToString & " (ID " & Contenuto.IdContenuto.ToString & ")", Me.Font, brText, rf, sf)


                    sf.Alignment = StringAlignment.Center
                    sf.LineAlignment = StringAlignment.Center
                    Dim cString As String = ""
                    ' vbCrLf is added only when cString already holds text, so the type
                    ' description and the content type stack on separate lines with no leading
                    ' blank line.
                    If Contenuto.TipoContenuto IsNot Nothing Then cString = cString & IIf(cString.Trim = "", "", vbCrLf) + Contenuto.TipoContenuto.DescTipoContenuto
                    If Contenuto.ContentType IsNot Nothing Then cString = cString & IIf(cString.Trim = "", "", vbCrLf) + Contenuto.ContentType.ContentType
                    e.Graphics.DrawString(cString, Me.Font, brText, rf, sf)
                    End Using

                ElseIf TipoItem = defTypeItemContenutiArticoli.ContenutoModificabile AndAlso Contenuto IsNot Nothing Then
                    'draw contenuto
                    Dim rf = New RectangleF(2, 2, Me.ClientRectangle.Width - 4, Me.ClientRectangle.Height - 4)


                    If Image IsNot Nothing Then
                        ' The preview is clipped to a band inset 20 px from the sides and 130 px
                        ' tall, so a large image cannot spread over the rest of the tile.
                        e.Graphics.SetClip(New Rectangle(20, 20, Me.ClientRectangle.Width - 40, 130))
                        e.Graphics.DrawImage(Image, 20, 20)
                        e.Graphics.ResetClip()
                    End If

                    Using sf As New StringFormat(), brText As New SolidBrush(Me.ForeColor)
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Near
                    e.Graphics.DrawString(Contenuto.Ordine.ToString & " (ID " & Contenuto.IdContenuto.ToString & ")", Me.Font, brText, rf, sf)


                    sf.Alignment = StringAlignment.Center
                    If Image IsNot Nothing Then
                        ' With a preview present, the type lines move to the bottom so they stay
                        ' clear of the clipped image.
                        sf.LineAlignment = StringAlignment.Far
                    Else
                        sf.LineAlignment = StringAlignment.Center

                    End If

                    Dim cString As String = ""
                    If Contenuto.TipoContenuto IsNot Nothing Then cString = cString & IIf(cString.Trim = "", "", vbCrLf) + Contenuto.TipoContenuto.DescTipoContenuto
                    If Contenuto.ContentType IsNot Nothing Then cString = cString & IIf(cString.Trim = "", "", vbCrLf) + Contenuto.ContentType.ContentType
                    e.Graphics.DrawString(cString, Me.Font, brText, rf, sf)
                    End Using


                End If

                ' Clears any clip still set, so the border covers the whole client area.
                e.Graphics.ResetClip()
                If Selezionato Then
                    Dim rcSelected As New Rectangle(1, 1, Me.ClientSize.Width - 2, Me.ClientSize.Height - 2)
                    ' Two nested orange rectangles make a 2 px selection border, while an
                    ' unselected tile gets a single WhiteSmoke line.
                    e.Graphics.DrawRectangle(Pens.Orange, rcSelected)
                    rcSelected.Inflate(-1, -1)
                    e.Graphics.DrawRectangle(Pens.Orange, rcSelected)
                Else
                    e.Graphics.DrawRectangle(Pens.WhiteSmoke, rc)
                End If


            Catch ex As Exception

            End Try

        End Sub

    End Class

    Public Class clsPictureBoxToDrag
        Inherits PictureBox

        Public Sub New()
            ' The minimum keeps the image area at least 100 x 95 once the 15 px caption strip is
            ' removed.
            Me.MinimumSize = New Size(100, 110)
            WaitOnLoad = False
            SizeMode = PictureBoxSizeMode.Zoom
        End Sub

        ''' <summary>
        ''' Draws the image itself instead of calling the base PictureBox painting, so SizeMode does
        ''' not set the layout here. The image is fitted into rcImage and the caption is written
        ''' below it.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

            Dim nSpace As Int64 = 3

            ' The bottom 15 px are reserved for the caption drawn at the end.
            Dim rcImage = New Rectangle(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height - 15)
            If Image IsNot Nothing Then
                Dim nWidth As Single = Image.Width
                Dim nHeight As Single = Image.Height

                If Image.Width > rcImage.Width Or Image.Height > rcImage.Height Then

                    ' A square image keeps a square box. For example, 200x200 in a 100x95 area
                    ' takes Min = 95, giving 95x95, then 92x92 after the margin.
                    If Image.Width = Image.Height Then
                        If Image.Width > rcImage.Width And Image.Height > rcImage.Height Then
                            nWidth = Min(rcImage.Height, rcImage.Width)
                            nHeight = nWidth
                        ElseIf Image.Width > rcImage.Width And Image.Height <= rcImage.Height Then
                            nWidth = rcImage.Width
                            nHeight = nWidth
                        ElseIf Image.Width <= rcImage.Width And Image.Height > rcImage.Height Then
                            nHeight = rcImage.Height
                            nWidth = nHeight
                        End If

                    Else


                        If Image.Width > rcImage.Width And Image.Height > rcImage.Height Then
                            ' The axis with the larger size ratio sets the scale; for
                            ' example, 300x200 in 100x95 gives ratios 3 vs 2.1, giving 100x66.67
                            ' before the 3 px margin.
                            If Image.Width / rcImage.Width > Image.Height / rcImage.Height Then
                                nWidth = rcImage.Width
                                nHeight = nWidth * Image.Height / Image.Width
                            Else
                                nHeight = rcImage.Height
                                nWidth = nHeight * Image.Width / Image.Height
                            End If

                        ElseIf Image.Width > rcImage.Width And Image.Height <= rcImage.Height Then
                            nWidth = rcImage.Width
                            nHeight = nWidth * Image.Height / Image.Width

                        ElseIf Image.Width <= rcImage.Width And Image.Height > rcImage.Height Then
                            nHeight = rcImage.Height
                            nWidth = nHeight * Image.Width / Image.Height

                        End If

                    End If

                    ' The 3 px trim applies whether or not the image was scaled, so an image that
                    ' already fits is drawn 3 px smaller on each axis.
                    nHeight -= nSpace
                    nWidth -= nSpace

                Else
                    nHeight -= nSpace
                    nWidth -= nSpace
                End If


                Dim rcImageFromPoint = New Rectangle(0, 0, nWidth, nHeight)

                Dim ptImage = New Point(CInt(((rcImage.Width - nWidth) / 2) + 1), CInt((rcImage.Height - nHeight) / 2))

                ptImage = New Point(CInt(((rcImage.Width - nWidth) / 2) + nSpace), CInt(((rcImage.Height - nHeight) / 2) + nSpace))
                ' Centres the drawn size inside rcImage. For 92x92 in 100x95, the origin is (4,
                ' 2), because CInt rounds 1.5 to 2.
                ptImage = New Point(CInt((rcImage.Width - nWidth) / 2), CInt((rcImage.Height - nHeight) / 2))

                pe.Graphics.DrawImage(Image, ptImage.x, ptImage.y, nWidth, nHeight)

            End If
            Using fntDesc As New Font("Tahoma", 8, FontStyle.Regular)
                ' The caption is drawn even when there is no image, in the 15 px strip at the
                ' bottom.
                pe.Graphics.DrawString(cDesc, fntDesc, Brushes.Black, 0, Me.ClientRectangle.Height - 15)
            End Using

        End Sub

        Private cFile As String = ""
        Public Property FileName() As String
            Get
                Return cFile
            End Get
            Set(ByVal value As String)
                cFile = value
                ' Setting FileName overwrites any Description set earlier; setting Description
                ' afterwards replaces it again.
                cDesc = cFile
                ' Only a three-character extension is removed, because the last dot must sit
                ' exactly four characters from the end. So "foto.jpg" becomes "foto", while
                ' "foto.jpeg" is kept whole.
                If cDesc.LastIndexOf(".") >= 0 AndAlso cDesc.LastIndexOf(".") = cDesc.Length - 4 Then
                    cDesc = cDesc.Substring(0, cDesc.LastIndexOf("."))
                End If
            End Set
        End Property

        Private cDesc As String = ""
        Public Property Description() As String
            Get
                Return cDesc
            End Get
            Set(ByVal value As String)
                cDesc = value
            End Set
        End Property


        Private cTextPrint As String = ""
        Private Sub My_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
            ' The hovered box shows a border, and SendToParentBorderHide clears the border on its
            ' siblings, so only the hovered box keeps one.
            BorderStyle = BorderStyle.FixedSingle
            SendToParentBorderHide()
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Passes the box itself as the drag data, with Copy as the only allowed effect;
                ' DoDragDrop returns only once the drag ends.
                DirectCast(sender, clsPictureBoxToDrag).DoDragDrop(sender, DragDropEffects.Copy)
            End If
        End Sub

        Private Sub My_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
            BorderStyle = BorderStyle.None
        End Sub

        Private Sub My_MouseCaptureChanged(sender As Object, e As EventArgs) Handles Me.MouseCaptureChanged
            BorderStyle = BorderStyle.None
        End Sub

        Private Sub My_GiveFeedbackEventArgs(sender As Object, e As GiveFeedbackEventArgs) Handles MyBase.GiveFeedback
            ' The hand cursor appears only while the target accepts a copy; otherwise the default
            ' drag cursors stay in use.
            If (e.Effect And DragDropEffects.Copy) = DragDropEffects.Copy Then
                'Use a hand cursor
                e.UseDefaultCursors = False
                Cursor.Current = Cursors.Hand
            Else
                Cursor.Current = Cursors.Default
            End If
        End Sub

        Private Sub SendToParentBorderHide()
            If Me.Parent IsNot Nothing Then
                ' Every sibling must be a clsPictureBoxToDrag, because the loop variable is typed
                ' and nothing catches a failed conversion here.
                For Each oControl As clsPictureBoxToDrag In Me.Parent.Controls
                    If Not Object.Equals(oControl, Me) Then
                        If oControl.BorderStyle <> BorderStyle.None Then
                            oControl.BorderStyle = BorderStyle.None
                        End If
                    End If
                Next
            End If
        End Sub
    End Class


End Class
