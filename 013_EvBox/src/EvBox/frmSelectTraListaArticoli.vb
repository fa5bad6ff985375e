' Shows a modal picker with one self-painted button per article id in the supplied collection and
' returns the article the user taps. When the form is shown, InitListaArticoli loads every article
' through the connection, sizes each one with CalcSize, and keeps the largest cell. It then either
' stretches the cells into a grid that fills the panel or switches the scroll panel to vertical
' touch scrolling, and places the buttons row by row. A click sets Articolo and DialogResult OK,
' and the abort button returns Abort.
Imports Priradex.Data

Namespace EvBox
Public Class frmSelectTraListaArticoli
    Inherits ClassiInterfaccia.frmBase

    Dim oConnection As Priradex.Data.IConnection = Nothing
    Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
    Dim lLoading As Boolean = False
    ''' <summary>
    ''' Id list given by the caller; it is read once per load, and its Count drives both the
    ''' progress text and the grid-fit tests.
    ''' </summary>
    Dim oListaIdArticoli As Collection = Nothing

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal TouchTollerance As Single, ByVal lTouchScroll As Boolean, ByVal ListaIdArticoli As Collection)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Connection = Connection
        ' The form opens at the largest size its designer settings allow, so the panel
        ' measurements used by the layout start from that size.
        Size = MaximumSize
        pnlScroll.TouchTollerance = TouchTollerance
        pnlScroll.TouchScroll = lTouchScroll
        Me.oListaIdArticoli = ListaIdArticoli

    End Sub

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Connection = oConnection
        End Get
        Set(ByVal v As Priradex.Data.IConnection)
            oConnection = v
        End Set
    End Property

    Public Property Articolo() As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return Me.oArticolo
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsArticolo)
            Me.oArticolo = value
        End Set
    End Property

    Private Sub frmSelectTraListaArticoli_Shown(sender As Object, e As System.EventArgs) Handles MyBase.Shown
        ' Paints the form and pumps messages before the blocking load, so the window is visible
        ' while articles are read.
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        InitListaArticoli()
    End Sub



    ''' <summary>
    ''' Builds the buttons in two passes: the first loads articles and finds the largest cell size,
    ''' and the second places the buttons once the final cell size is known.
    ''' </summary>
    Private Sub InitListaArticoli()
        ' Abort stays disabled while loading; the Finally block re-enables it and clears the
        ' status text even if loading fails.
        btnAbort.Enabled = False
        pnlMain.ForeColor = Color.Black
        pnlMain.Text = "Caricamento..."
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        ' Any exception ends the load; buttons placed before it remain on the panel.
        Try
            ' prima passata per calcolare la massima dimensione delle immagini e delle stringhe
            Dim iWidth As Single = 150
            Dim iHeight As Single = 150
            Dim TotH As Single = 0
            ' Keyed by IdArticolo, so buttons appear in ascending id order rather than list order,
            ' and a repeated id makes Add throw, which ends the load through the Catch.
            Dim ListaButtonSceltaArticoloToAdd As New SortedList
            Dim C As Long = 0
            ' Each item in the collection must convert to Long.
            For Each iIdArticolo As Long In oListaIdArticoli
                C += 1
                pnlMain.Text = "Caricamento... " & C.ToString & " di " & oListaIdArticoli.Count
                Me.Refresh()
                System.Windows.Forms.Application.DoEvents()
                Dim TmpArt As New ClassiArticolo.ClassiArticoli.clsArticolo(iIdArticolo, oConnection)
                TmpArt.InitProprietaArticoli()
                Dim oImage As Image = TmpArt.GetImageArticoloPerVarinate
                ' Measures the same description and property text the button will show, together
                ' with its image.
                Dim Sz As Size = CalcSize(TmpArt.Descr & " " & TmpArt.GetDescAllProprietaArticoli, oImage)

                iWidth = Math.Max(iWidth, Sz.Width)
                iHeight = Math.Max(iHeight, Sz.Height)
                ListaButtonSceltaArticoloToAdd.Add(TmpArt.IdArticolo, New clsArtScelta(TmpArt, oImage))



            Next ' Next articolo
            ' Usable area is the main panel minus the padding of both panels.
            Dim FullWidth As Double = (pnlMain.Width - pnlMain.Padding.Horizontal) - pnlScroll.Padding.Horizontal
            Dim FullHeight As Double = (pnlMain.Height - pnlMain.Padding.Vertical) - pnlScroll.Padding.Vertical
            Dim FullSquare As Double = (FullWidth * FullHeight)
            Dim SingleSquare As Double = (iWidth * iHeight * oListaIdArticoli.Count)

            ' Grid mode needs both the total area and the whole-cell count to fit; e.g. a 1000x600
            ' area with 150x150 cells and 8 articles gives 180000 < 600000 and 6 columns x 4 rows
            ' = 24 >= 8.
            If SingleSquare < FullSquare AndAlso Math.Floor(FullWidth / iWidth) * Math.Floor(FullHeight / iHeight) >= oListaIdArticoli.Count Then  ' sta su mi trovo in modalita sezionamento
                Dim Incremento As Double = SingleSquare
                ' 1 ridimmensiono per riempire lo spazio vuoto
                If iWidth > iHeight Then
                    ' The cell becomes square on its longer side only if that still fits the total
                    ' area and the whole-cell grid.
                    If iWidth * iWidth * oListaIdArticoli.Count < FullSquare AndAlso Math.Floor(FullWidth / iWidth) * Math.Floor(FullHeight / iWidth) >= oListaIdArticoli.Count Then
                        iHeight = iWidth
                    End If
                Else
                    ' Same test for a taller cell: it becomes square on its height only if that
                    ' still fits.
                    If iHeight * iHeight * oListaIdArticoli.Count < FullSquare AndAlso Math.Floor(FullWidth / iHeight) * Math.Floor(FullHeight / iHeight) >= oListaIdArticoli.Count Then
                        iWidth = iHeight
                    End If
                End If
                ' Columns and rows are the panel's full capacity, not the item count, so with few
                ' articles the buttons fill only the first rows; in the example above this gives 6
                ' columns and 4 rows.
                Dim CountCol As Integer = Math.Floor(FullWidth / iWidth)
                Dim CountRow As Integer = Math.Floor(FullHeight / iHeight)
                ' Stretches cells to divide the whole panel; with a 1000x600 panel this gives
                ' about 166.7x150, which becomes 161.7x149 after the subtractions below.
                iWidth = (pnlMain.Width / CountCol)
                iHeight = (pnlMain.Height / CountRow)

                ' sottarego un pixel x tollerare lo scorrimento
                iWidth = iWidth - 5
                ' The reduction leaves room for the 1-pixel gaps inserted between buttons during
                ' placement.
                iHeight -= 1
            Else    'sono in modalita scrollplus'
                ' When the cells do not fit, they keep their measured size and the panel scrolls
                ' vertically, with touch scrolling forced on regardless of the constructor flag.
                pnlScroll.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Vertical
                pnlScroll.TouchScroll = True
            End If

            ' Right edge used to decide when a row wraps.
            Dim LeftSum As Object = pnlMain.Width
            Dim Left As Integer = 0
            Dim Top As Integer = 0
            For Each ArtScelta As DictionaryEntry In ListaButtonSceltaArticoloToAdd
                Dim Art As clsArtScelta = CType(ArtScelta.Value, clsArtScelta)
                Dim ArtRead As ClassiArticolo.ClassiArticoli.clsArticolo = Art.Articolo
                Dim oImage As Image = Art.Image

                Dim oB As New clsButtonScelta(ArtRead, oImage)
                ' Tab order follows placement order.
                oB.TabIndex = pnlScroll.Controls.Count + 1
                ' The Single sizes are converted to whole pixels here, e.g. 161.7 becomes 162.
                oB.Size = New Size(iWidth, iHeight)

                oB.Left = Left
                oB.Top = Top

                pnlScroll.Controls.Add(oB)
                oB.Visible = True
                oB.BringToFront()
                ' Every button shares one click handler, which reads the article back from the
                ' sender.
                AddHandler oB.Click, AddressOf CaptureArticoloSelected
                TotH += oB.Height
                ' Wraps when another cell plus its 1-pixel gap would pass the panel edge; with
                ' 162-pixel cells on a 1000-pixel panel, the positions are 0, 163, 326 and so on,
                ' and the row holds 6 buttons.
                If oB.Right + iWidth + 1 > LeftSum Then
                    Left = 0
                    Top += oB.Height + 1
                Else
                    Left = oB.Left + oB.Width + 1
                End If

            Next

        Catch ex As Exception

        Finally
            pnlMain.Text = ""
            btnAbort.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Pairs each loaded article with its image so the image is fetched only once, in the first
    ''' pass, and reused when the button is built.
    ''' </summary>
    Private Class clsArtScelta
        Public Articolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Public Image As Image = Nothing

        Public Sub New(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal oImage As Image)
            Me.Articolo = oArticolo
            Me.Image = oImage
        End Sub
    End Class

    ''' <summary>
    ''' Button that draws its own rounded frame, an aspect-fitted image and a text strip, and
    ''' carries the article it represents.
    ''' </summary>
    Private Class clsButtonScelta
        Inherits System.Windows.Forms.Button

        Dim oViewImageSize As Size = New Size(0, 0)
        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Public Sub New(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Image As Image)
            ' CalcSize measures with this same font, so measured sizes and drawn text agree.
            Me.Font = New Font("Tahoma", 8, FontStyle.Bold)
            oArticolo = Articolo
            ' With no article, as in CalcSize, the text and image stay unset and only the font is
            ' configured.
            If oArticolo IsNot Nothing Then
                Dim strProprieta As String = Articolo.GetDescAllProprietaArticoli
                ' The property description goes on a second line only when it is not blank.
                Me.Text = Articolo.Descr & IIf(strProprieta.Trim = "", "", vbCrLf & strProprieta)

                Me.Image = Image
            End If
        End Sub
        Public ReadOnly Property Articolo() As ClassiArticolo.ClassiArticoli.clsArticolo
            Get
                Articolo = oArticolo
            End Get
        End Property

        ''' <summary>
        ''' Replaces the standard button look entirely: a black background, a gray rounded border, a
        ''' BackColor fill, and then either the image above a single text line or word-wrapped
        ''' centred text.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
            pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            pevent.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality


            ' disegna il fondale del null linear block

            pevent.Graphics.FillRectangle(Brushes.Black, ClientRectangle)

            ' disegna il fondale del null linear block


            Dim ExtLeft As Integer = 3
            Dim Padding As Integer = 2
            Dim TestoSuImagePadding As Integer = 3

            ' disegna il rettangolo esterno (con lati smussati)
            Dim rectExt As New Rectangle(0, 0, ClientRectangle.Width - 1, ClientRectangle.Height - 1)
            Dim lRoundRect As Single = 10

            Dim RectH As New Rectangle(1, 1, ClientRectangle.Width, ClientRectangle.Height)
            Dim orectH As New RectangleF(1, 1, ClientRectangle.Width - 1, ClientRectangle.Height - 1)

            ' disegna il rettangolo interno (vettore bordo esterno)
            Dim Pixel As Single = 3
            ' Border rectangle inset from the client area; e.g. a 100x80 client area gives rectExt
            ' 99x79 and rectANormal at (4,4) with size 93x73.
            Dim rectANormal As New Rectangle(rectExt.X + Pixel + 1, rectExt.Y + Pixel + 1, rectExt.Width - ((Pixel * 2)), rectExt.Height - ((Pixel * 2)))
            Dim MainColor As Color = Color.Gray

            Using oPen As New Pen(MainColor)
                ' Four 90-degree arcs of diameter 10 form the corners, and the straight lines join
                ' them 5 pixels from each corner.
                pevent.Graphics.DrawArc(oPen, rectANormal.X, rectANormal.Y, lRoundRect, lRoundRect, 180, 90)
                pevent.Graphics.DrawLine(oPen, rectANormal.X + lRoundRect / 2, rectANormal.Y, rectANormal.X + rectANormal.Width - lRoundRect / 2 - 1, rectANormal.Y)
                pevent.Graphics.DrawArc(oPen, rectANormal.X + rectANormal.Width - lRoundRect - 1, rectANormal.Y, lRoundRect, lRoundRect, 0, -90)
                pevent.Graphics.DrawLine(oPen, rectANormal.X + rectANormal.Width - 1, rectANormal.Y + lRoundRect / 2, rectANormal.X + rectANormal.Width - 1, rectANormal.Y + rectANormal.Height - lRoundRect / 2)
                pevent.Graphics.DrawArc(oPen, rectANormal.X, rectANormal.Y + rectANormal.Height - lRoundRect - 1, lRoundRect, lRoundRect, 90, 90)
                pevent.Graphics.DrawLine(oPen, rectANormal.X + lRoundRect / 2, rectANormal.Y + rectANormal.Height - 1, rectANormal.X + rectANormal.Width - lRoundRect / 2 - 1, rectANormal.Y + rectANormal.Height - 1)
                pevent.Graphics.DrawArc(oPen, rectANormal.X + rectANormal.Width - lRoundRect - 1, rectANormal.Y + rectANormal.Height - lRoundRect - 1, lRoundRect, lRoundRect, 0, 90)
                pevent.Graphics.DrawLine(oPen, rectANormal.X, rectANormal.Y + lRoundRect / 2, rectANormal.X, rectANormal.Y + rectANormal.Height - lRoundRect / 2 - 1)
            End Using

            ' disegna il rettangolo interno (vettore bordo esterno)

            ' disegna il riempimento del rettangolo interno

            Using graspRect As New Drawing2D.GraphicsPath
            ' Corner pies plus two overlapping cross rectangles cover the interior; Winding makes
            ' the overlaps fill instead of cancelling out.
            graspRect.FillMode = Drawing2D.FillMode.Winding
            graspRect.AddPie(rectANormal.X, rectANormal.Y, lRoundRect, lRoundRect, 180, 90)
            graspRect.AddPie(rectANormal.X + rectANormal.Width - lRoundRect - 1, rectANormal.Y, lRoundRect, lRoundRect, 0, -90)
            graspRect.AddPie(rectANormal.X, rectANormal.Y + rectANormal.Height - lRoundRect - 1, lRoundRect, lRoundRect, 90, 90)
            graspRect.AddPie(rectANormal.X + rectANormal.Width - lRoundRect - 1, rectANormal.Y + rectANormal.Height - lRoundRect - 1, lRoundRect, lRoundRect, 0, 90)
            graspRect.AddRectangle(New Rectangle(rectANormal.X, rectANormal.Y + lRoundRect / 2, rectANormal.Width - 1, rectANormal.Height - lRoundRect))
            graspRect.AddRectangle(New Rectangle(rectANormal.X + lRoundRect / 2, rectANormal.Y, rectANormal.Width - lRoundRect + 1, rectANormal.Height - 1))
            graspRect.AddPie(rectANormal.X + rectANormal.Width - lRoundRect - 1, rectANormal.Y, lRoundRect, lRoundRect, 0, -90)
            Using oBrush As New SolidBrush(BackColor)
                pevent.Graphics.FillPath(oBrush, graspRect)
            End Using
            End Using

            ' disegna il riempimento del rettangolo interno

            RectH = New Rectangle(rectANormal.X, rectANormal.Y, rectANormal.Width, rectANormal.Height)

            ' sz is the whole text block, and FontH is the height of one line, used to reserve
            ' space below the image.
            Dim sz As SizeF = pevent.Graphics.MeasureString(Text, Font)
            Dim szH As Integer = sz.Height
            Dim szFont As SizeF = pevent.Graphics.MeasureString("0", Font)
            Dim FontH As Integer = szFont.Height
            Dim szW As Integer = sz.Width
            Dim TextRect As Rectangle = Nothing

            If Image IsNot Nothing Then
                ' With an image, the text sits in a strip at the bottom of the inner rectangle, as
                ' tall as the measured text.
                TextRect = New Rectangle(RectH.Left + Padding, RectH.Top + RectH.Height - szH - TestoSuImagePadding, RectH.Width - Padding * 2, szH) ' una volta trovato l'area dell'immagine terminato l'immagine trovo l'area x il testo
            Else
                TextRect = New Rectangle(RectH.Left + Padding, RectH.Top + TestoSuImagePadding, RectH.Width - Padding * 2, RectH.Height - TestoSuImagePadding * 2 - FontH) ' una volta trovato l'area dell'immagine terminato l'immagine trovo l'area x il testo
                Dim rectText As New Rectangle(RectH.Left + Padding, RectH.Top + RectH.Height - FontH - TestoSuImagePadding, RectH.Width - Padding * 2, FontH)

            End If
            If Image IsNot Nothing Then
                ' Image box: the inner rectangle minus margins and the text strip height; with an
                ' image, its width also loses one line height.
                RectH.Width = rectANormal.Width - ExtLeft * 2 - FontH - Padding
            Else
                RectH.Width = rectANormal.Width - ExtLeft * 2 - Padding
            End If

            RectH.Height = rectANormal.Height - ExtLeft * 2 - szH - TestoSuImagePadding
            RectH.X = ExtLeft + rectANormal.X
            RectH.Y = ExtLeft + rectANormal.Y

            ' disegna la figura
            If Image IsNot Nothing Then
                Try
                    Dim oImageWidth As Integer = Image.Width
                    Dim oImageHeight As Integer = Image.Height
                    Dim oRectWidth As Integer = RectH.Width
                    Dim oRectHeight As Integer = RectH.Height

                    Dim oImageWidthT As Integer = 0
                    Dim oImageHeightT As Integer = 0

                    ' Fits the image inside the box while keeping its aspect ratio; e.g. a 200x100
                    ' image in an 80x60 box has ratio 2 > 1.33, so it is drawn at 80x40 with a
                    ' 10-pixel top offset to centre it.
                    Dim oImageRatio As Decimal = oImageWidth / oImageHeight
                    Dim oRectRatio As Decimal = oRectWidth / oRectHeight
                    Dim oStartPointW As Integer = 0
                    Dim oStartPointH As Integer = 0
                    If oImageRatio > oRectRatio Then

                        oImageWidthT = oRectWidth
                        oImageHeightT = CInt(((oImageHeight * oImageWidthT) / oImageWidth))
                    ElseIf oImageRatio < oRectRatio Then

                        oImageHeightT = oRectHeight
                        oImageWidthT = CInt(((oImageWidth * oImageHeightT) / oImageHeight))
                    Else
                        oImageHeightT = oRectHeight
                        oImageWidthT = oRectWidth
                    End If
                    If oImageWidthT < oRectWidth Then
                        oStartPointW = CInt((((oRectWidth - oImageWidthT) / 2)))
                    End If
                    If oImageHeightT < oRectHeight Then
                        oStartPointH = CInt((((oRectHeight - oImageHeightT) / 2)))
                    End If


                    pevent.Graphics.DrawImage(Image, oStartPointW + RectH.X, oStartPointH + RectH.Y, oImageWidthT, oImageHeightT)
                    ' Records the size actually drawn; it is reset to 0x0 when there is no image.
                    If ViewImageSize.Width <> oImageWidthT OrElse ViewImageSize.Height <> oImageHeightT Then

                        ViewImageSize = New Size(oImageWidthT, oImageHeightT)
                    End If
                Catch ex As Exception

                End Try
            Else
                ViewImageSize = New Size(0, 0)
            End If

            ' disegna il testo

            If Image IsNot Nothing Then
                ' Narrower text is centred; wider text is cut one character at a time with "..."
                ' appended until it fits or no characters remain.
                If szW < TextRect.Width Then
                    pevent.Graphics.DrawString(Text, Font, New SolidBrush(ForeColor), TextRect.Left + (TextRect.Width - szW) / 2, TextRect.Top)
                ElseIf szW = TextRect.Width Then
                    pevent.Graphics.DrawString(Text, Font, New SolidBrush(ForeColor), TextRect)
                Else
                    Dim Str As String = Text

                    Dim c As Integer = 0
                    While szW > TextRect.Width And c <= Text.Length
                        Str = Text.Substring(0, Text.Length - c) & "..."
                        szFont = pevent.Graphics.MeasureString(Str, Font)
                        szW = szFont.Width
                        c += 1
                    End While
                    If Enabled Then
                        pevent.Graphics.DrawString(Str, Font, New SolidBrush(ForeColor), TextRect)
                    Else
                        ' Only truncated text is drawn half-transparent when the button is
                        ' disabled.
                        pevent.Graphics.DrawString(Str, Font, New SolidBrush(Color.FromArgb(128, ForeColor.R, ForeColor.G, ForeColor.B)), TextRect)
                    End If

                End If
            Else
                Dim Str As String = Text
                Dim Elems() As String
                ' Without a space, one is appended so Split still yields the single word, plus an
                ' empty item.
                If Str.Contains(" ") Then
                    Elems = Str.Split(" ")
                Else
                    Elems = (Str & " ").Split(" ")
                End If
                Dim El As String
                Dim Line As clsTextLine
                Dim Lines As New Collection
                Dim Lineee As New Collection
                Dim ContinueMain As Boolean = False

                For Each El In Elems
                    Line = New clsTextLine(El)
                    Lines.Add(Line)
                Next
                ' Greedy wrap: each outer pass builds one line from words not yet used, in order,
                ' adding them while the width stays under the inner rectangle. The first word of a
                ' line is taken even if too wide, and the loop ends on a pass that finds no unused
                ' word.
                For Each Line In Lines
                    Dim Pr As clsTextLine = CType(Line, clsTextLine)
                    Str = ""
                    ContinueMain = False
                    For Each Pr In Lines
                        If Pr.Added = False Then
                            ContinueMain = True
                            szFont = pevent.Graphics.MeasureString(Str.Trim & IIf(Str.Trim = "", "", " ") & Pr.Line.Trim, Font)
                            If Str.Trim = "" OrElse szFont.Width < rectANormal.Width Then
                                Pr.Added = True
                                Str &= " " & Pr.Line
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    If ContinueMain Then
                        Lineee.Add(Str)
                    Else
                        Exit For
                    End If

                Next
                ' When the lines are taller than the box, trailing lines are dropped and the last
                ' kept line gets "..."; if that would overflow, its last three characters are
                ' replaced by the dots instead.
                If (szH * Lineee.Count) > RectH.Height Then
                    While Lineee.Count > 0 And (szH * Lineee.Count) > RectH.Height
                        Lineee.Remove(Lineee.Count)
                    End While
                    If Lineee.Count > 0 Then
                        Str = Lineee(Lineee.Count)
                        szFont = pevent.Graphics.MeasureString(Str & "...", Font)
                        If szFont.Width <= rectANormal.Width Then
                            Lineee.Remove(Lineee.Count)
                            Lineee.Add(Str & "...")
                        Else
                            Lineee.Remove(Lineee.Count)
                            Lineee.Add(Str.Substring(0, Str.Length - 3) & "...")
                        End If

                    End If
                End If
                Str = ""
                ' Centres the block of lines vertically; each line is then centred horizontally.
                Dim YStart As Single = RectH.Y + (RectH.Height - (szH * (Lineee.Count))) / 2
                For Each El In Lineee

                    pevent.Graphics.DrawString(El, Font, New SolidBrush(ForeColor), RectH.X + (RectH.Width - pevent.Graphics.MeasureString(El, Font).Width) / 2, YStart)
                    YStart += szH
                Next

                pevent.Graphics.DrawRectangle(New Pen(ForeColor), RectH)
            End If

        End Sub


        Public Property ViewImageSize() As Size
            Get
                ViewImageSize = oViewImageSize
            End Get
            Set(ByVal v As Size)
                oViewImageSize = v
            End Set
        End Property

        Private Class clsTextLine
            Public Line As String = ""
            Public Added As Boolean = False
            Public Sub New(ByVal Line As String)
                Me.Line = Line
                Added = False
            End Sub
        End Class

    End Class


    ''' <summary>
    ''' Ignores clicks while the scroller reports movement, so a touch drag does not select a
    ''' button; if the state cannot be read, the click counts.
    ''' </summary>
    Private Sub CaptureArticoloSelected(ByVal sender As Object, ByVal e As EventArgs)
        Dim lRet As Boolean = True
        Try
            lRet = Not pnlScroll.Scroller.Moving
        Catch ex As Exception

        End Try

        If lRet Then
            Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = CType(sender, clsButtonScelta).Articolo
            If oArticolo IsNot Nothing Then
                Articolo = oArticolo
                ' Setting DialogResult closes the modal form; the caller reads the choice from
                ' Articolo.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Estimates a cell size: the text is measured with the button font inside 400x128 and widened
    ''' by 8, and the image is capped at 128 per side. The result is the larger of the two on each
    ''' axis, capped at 600x200, and it falls back to 128x128 if anything throws.
    ''' </summary>
    Public Function CalcSize(ByVal Text As String, ByVal Image As Image) As Size
        Dim lRet As New Size(128, 128)
        Try
            Dim szCol As Size
            Using oClsButtonScelta As New clsButtonScelta(Nothing, Image)
                ' Disposes the temporary button's font after measuring, together with the button
                ' itself.
                Using oFont As Font = oClsButtonScelta.Font
                    szCol = TextRenderer.MeasureText(Text, oFont, New Size(400, 128), TextFormatFlags.Bottom)
                End Using
            End Using

            szCol.Width += 8
            Dim ViewImageSize As Size = If(Image Is Nothing, New Size(0, 0), New Size(Math.Min(Image.Width, 128), Math.Min(Image.Height, 128)))

            Dim Width As Single = Math.Min(Math.Max(szCol.Width, ViewImageSize.Width), 600)
            Dim Height As Single = Math.Min(Math.Max(szCol.Height, ViewImageSize.Height), 200)
            lRet = New Size(Width, Height)
        Catch ex As Exception

        End Try
        Return lRet
    End Function

    Private Sub btnAbort_Click(sender As System.Object, e As System.EventArgs) Handles btnAbort.Click
        ' Abort lets the caller tell cancellation apart from a selection, which returns OK.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
End Class
End Namespace
