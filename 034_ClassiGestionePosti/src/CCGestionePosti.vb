' Draws a button-like tile for a clsUbicazioneInVendita, a bare clsUbicazione or only a
' clsTipoUbicazione onto a Graphics surface. The two shorter RenderTipoUbicazione overloads pass
' their object into the six-argument one. That method first picks each text (name, quantity over
' capacity, elapsed time, state) and a clsTipoUbicazioneLayoutItem for it, from the type's Layout
' or from GetDefaultLayout and GetDefaultLayoutStato. It then paints in a fixed order: border,
' fitted picture, centered state image, then the texts through DrawStringItem, so later texts
' cover earlier ones. CalcSmallImageSizeTipoUbicazione repeats the picture-fitting arithmetic so a
' size can be known without drawing.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports System.Drawing

''' <summary>
''' Contract for a container of tiles: it raises InternalImageChanged with an image and exposes a
''' flow direction, a flow on/off switch and a Blocked flag; only the declarations are here.
''' </summary>
Public Interface IPanelContainerUbicazioni
    Event InternalImageChanged(oImage As System.Drawing.Image)
    Property FlowDirection() As System.Windows.Forms.FlowDirection
    Property IsFlow() As Boolean
    Property Blocked() As Boolean
End Interface
''' <summary>
''' Holds no instance state: every member is Shared, and the only shared field is the read-only
''' default font used by the default layout items.
''' </summary>
Public Class clsUbicazioneRenderer
    ''' <summary>
    ''' Overload for a sale row: it passes the row's own Ubicazione and that Ubicazione's
    ''' TipoUbicazione, so UbicazioneInVendita.Ubicazione must be set before calling.
    ''' </summary>
    Public Shared Sub RenderTipoUbicazione(UbicazioneInVendita As clsUbicazioneInVendita, Graphic As Drawing.Graphics, ClientRectangle As Drawing.Rectangle, ButtonState As VisualStyles.PushButtonState)

        RenderTipoUbicazione(UbicazioneInVendita, UbicazioneInVendita.Ubicazione, UbicazioneInVendita.Ubicazione.TipoUbicazione, Graphic, ClientRectangle, ButtonState)

    End Sub
    ''' <summary>
    ''' Overload for a location with no sale row: only name, picture and selection can be drawn.
    ''' Ubicazione must be set because its TipoUbicazione is read here.
    ''' </summary>
    Public Shared Sub RenderTipoUbicazione(Ubicazione As clsUbicazione, Graphic As Drawing.Graphics, ClientRectangle As Drawing.Rectangle, ButtonState As VisualStyles.PushButtonState)

        RenderTipoUbicazione(Nothing, Ubicazione, Ubicazione.TipoUbicazione, Graphic, ClientRectangle, ButtonState)

    End Sub
    ''' <summary>
    ''' The case is chosen by which arguments are set: a sale row, then a bare location, then only a
    ''' type. A text is painted only when it is non-blank and its item exists and is Visible. The
    ''' smoothing and text hint set on Graphic are left in place after the call.
    ''' </summary>
    Public Shared Sub RenderTipoUbicazione(UbicazioneInVendita As clsUbicazioneInVendita, Ubicazione As clsUbicazione, TipoUbicazione As clsTipoUbicazione, Graphic As Drawing.Graphics, ClientRectangle As Drawing.Rectangle, ButtonState As VisualStyles.PushButtonState)
        Graphic.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality
        Graphic.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        ' Border defaults when the type has no Layout.Standard: black normally, dark orange when
        ' hot or pressed, three pixels wide.
        Dim oColorBorder As Color = Color.Black
        Dim oColorBorderSelected As Color = Color.DarkOrange
        Dim nBorderSize As Single = 3
        Dim oImage As Image = Nothing
        Dim sTextNome As String = ""
        Dim oTipoUbicazioneLayoutItemNome As clsTipoUbicazioneLayoutItem = Nothing
        Dim sTextSeat As String = ""
        Dim oTipoUbicazioneLayoutItemSeat As clsTipoUbicazioneLayoutItem = Nothing
        Dim sTextTime As String = ""
        Dim oTipoUbicazioneLayoutItemTime As clsTipoUbicazioneLayoutItem = Nothing
        Dim oImageStato As Image = Nothing
        Dim sTextStato As String = ""
        Dim oTipoUbicazioneLayoutItemStato As clsTipoUbicazioneLayoutItem = Nothing

        ' Layout.Standard overrides both border colors and the width; the width later shrinks the
        ' inner drawing area on every side.
        If TipoUbicazione IsNot Nothing AndAlso TipoUbicazione.Layout IsNot Nothing AndAlso TipoUbicazione.Layout.Standard IsNot Nothing Then
            oColorBorder = TipoUbicazione.Layout.Standard.BorderColor
            oColorBorderSelected = TipoUbicazione.Layout.Standard.BorderColorSelected
            nBorderSize = TipoUbicazione.Layout.Standard.BorderSize
        End If

        Dim ClientRectangleInternal As Rectangle

        If UbicazioneInVendita IsNot Nothing Then
            If UbicazioneInVendita.Ubicazione.TipoUbicazione IsNot Nothing Then
                oImage = TipoUbicazione.ImmagineEsterna
            End If

            ' The type's Name item is used when present; otherwise a default NOME item is made
            ' only if there is a name to show.
            If UbicazioneInVendita.Ubicazione IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.Name IsNot Nothing Then
                oTipoUbicazioneLayoutItemNome = UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.Name
                sTextNome = UbicazioneInVendita.Ubicazione.Nome
            Else
                If UbicazioneInVendita.Ubicazione IsNot Nothing Then
                    sTextNome = UbicazioneInVendita.Ubicazione.Nome
                End If
                ' sTextNome stays empty when the row has no Ubicazione, so no default name item is
                ' created.
                If sTextNome.Trim() <> "" Then
                    oTipoUbicazioneLayoutItemNome = GetDefaultLayout("NOME")
                End If
            End If
            ' Quantity, time and state are only worked out when GestionePosti is False; with it
            ' True the tile shows just name and picture.
            If UbicazioneInVendita.Ubicazione IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.GestionePosti = False Then
                'non eseguo calcoli per ubicazione libere --> per stati con numeri......e rendering
                If UbicazioneInVendita.IdStato <> clsUbicazioneInVendita.StatoRigaUbicazione.Libero Then
                    ' Example: Qta 3 and Capacita 4 give "3/4".
                    sTextSeat = UbicazioneInVendita.Qta.ToString().Trim() & "/" & UbicazioneInVendita.Ubicazione.Capacita.ToString().Trim()
                    ' Elapsed time since Inizio. Whole hours include days: 26h 5m shows as
                    ' "26h 5'", and under an hour shows minutes only, e.g.
                    ' "0'".
                    Dim oStart As TimeSpan = New TimeSpan(UbicazioneInVendita.Inizio.Ticks)
                    ' Both ends are taken as tick counts, so the difference is the elapsed time
                    ' from Inizio to the local clock now.
                    Dim oEnd As TimeSpan = New TimeSpan(Now.Ticks)
                    Dim oDiff As TimeSpan = oEnd.Subtract(oStart)
                    If oDiff.TotalHours >= 1 Then
                        sTextTime = Math.Floor(oDiff.TotalHours).ToString() & "h "
                    End If
                    sTextTime = sTextTime & oDiff.Minutes.ToString() & "'"
                End If
                ' The type's Seat item is taken even when there is no seat text; the default SEAT
                ' item is built only when there is text to draw.
                If UbicazioneInVendita.Ubicazione.TipoUbicazione IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.Seat IsNot Nothing Then
                    oTipoUbicazioneLayoutItemSeat = UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.Seat
                Else
                    If sTextSeat.Trim() <> "" Then
                        oTipoUbicazioneLayoutItemSeat = GetDefaultLayout("SEAT")
                    End If
                End If
                ' Time text only gets an item when it is non-blank. A type Time item marked not
                ' Visible blanks the text, so it is skipped at paint time.
                If sTextTime.Trim() <> "" Then
                    If UbicazioneInVendita.Ubicazione.TipoUbicazione IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout IsNot Nothing AndAlso UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.Time IsNot Nothing Then
                        oTipoUbicazioneLayoutItemTime = UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.Time
                        If oTipoUbicazioneLayoutItemTime.Visible = False Then
                            sTextTime = ""
                        End If
                    Else
                        oTipoUbicazioneLayoutItemTime = GetDefaultLayout("TIME")
                    End If
                End If

                ' State item lookup, in order: the StatiLayout entry for IdStato, then the type's
                ' State item, then a built default that hides the text but shows the image.
                ' StatiLayout is only consulted when State is set.
                If UbicazioneInVendita.Ubicazione.TipoUbicazione IsNot Nothing Then
                    If UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout IsNot Nothing Then
                        If UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.State IsNot Nothing Then
                            If UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.StatiLayout.ContainsKey(UbicazioneInVendita.IdStato) Then
                                oTipoUbicazioneLayoutItemStato = CType(UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.StatiLayout(UbicazioneInVendita.IdStato), clsTipoUbicazioneLayoutItem)
                            Else
                                oTipoUbicazioneLayoutItemStato = GetDefaultLayoutStato(UbicazioneInVendita.IdStato, UbicazioneInVendita.Ubicazione.TipoUbicazione.Layout.State)
                            End If
                        Else
                            oTipoUbicazioneLayoutItemStato = GetDefaultLayoutStato(UbicazioneInVendita.IdStato, Nothing)
                        End If
                    Else
                        oTipoUbicazioneLayoutItemStato = GetDefaultLayoutStato(UbicazioneInVendita.IdStato, Nothing)
                    End If
                Else
                    oTipoUbicazioneLayoutItemStato = GetDefaultLayoutStato(UbicazioneInVendita.IdStato, Nothing)
                End If

                ' The state text is the enum value's ToString, for example Occupato prints
                ' "Occupato".
                If (oTipoUbicazioneLayoutItemStato IsNot Nothing AndAlso oTipoUbicazioneLayoutItemStato.Visible = True) Then
                    sTextStato = UbicazioneInVendita.IdStato.ToString()
                End If
                ' The item's own Image wins; otherwise GetStandardImageStato supplies one, which
                ' is Nothing for states it does not list, so no state image is drawn for them.
                If oTipoUbicazioneLayoutItemStato IsNot Nothing AndAlso oTipoUbicazioneLayoutItemStato.ImageVisible = True Then
                    If oTipoUbicazioneLayoutItemStato.Image IsNot Nothing Then
                        oImageStato = oTipoUbicazioneLayoutItemStato.Image
                    Else
                        oImageStato = GetStandardImageStato(UbicazioneInVendita.IdStato)
                    End If
                End If
            End If
        Else
            ' Location without a sale row: only the name and picture are set, and selection
            ' changes the button state.
            If Ubicazione IsNot Nothing Then
                If Ubicazione.TipoUbicazione IsNot Nothing Then
                    oImage = TipoUbicazione.ImmagineEsterna
                End If
                If Ubicazione.TipoUbicazione IsNot Nothing AndAlso Ubicazione.TipoUbicazione.Layout IsNot Nothing AndAlso Ubicazione.TipoUbicazione.Layout.Name IsNot Nothing Then
                    oTipoUbicazioneLayoutItemNome = Ubicazione.TipoUbicazione.Layout.Name
                    sTextNome = Ubicazione.Nome
                Else
                    sTextNome = Ubicazione.Nome
                    If sTextNome.Trim() <> "" Then
                        oTipoUbicazioneLayoutItemNome = GetDefaultLayout("NOME")
                    End If
                End If
                ' A selected location is painted as Pressed, which uses the selected border color.
                If Ubicazione.IsSelected = True Then
                    ButtonState = VisualStyles.PushButtonState.Pressed
                End If
            Else
                ' Only a type is given: its Descr stands in for the name.
                If TipoUbicazione IsNot Nothing Then
                    oImage = TipoUbicazione.ImmagineEsterna
                    If TipoUbicazione.Layout IsNot Nothing AndAlso TipoUbicazione.Layout.Name IsNot Nothing Then
                        oTipoUbicazioneLayoutItemNome = TipoUbicazione.Layout.Name
                        sTextNome = TipoUbicazione.Descr
                    Else
                        sTextNome = TipoUbicazione.Descr
                        If sTextNome.Trim() <> "" Then
                            oTipoUbicazioneLayoutItemNome = GetDefaultLayout("NOME")
                        End If
                    End If
                End If
            End If
        End If

        'clear graphics
        Graphic.FillRectangle(Brushes.Black, ClientRectangle)
        ' The whole area is filled with the border color; after the shrink below the inner area is
        ' refilled black, leaving a frame nBorderSize wide. States not listed in the Select keep
        ' the black fill.
        ClientRectangleInternal = ClientRectangle
        'Write border
        Select Case ButtonState
            Case VisualStyles.PushButtonState.Normal, VisualStyles.PushButtonState.Default
                Using oBrushBorder As New SolidBrush(oColorBorder)
                    Graphic.FillRectangle(oBrushBorder, ClientRectangleInternal)
                End Using
            Case VisualStyles.PushButtonState.Hot, VisualStyles.PushButtonState.Pressed
                Using oBrushBorder As New SolidBrush(oColorBorderSelected)
                    Graphic.FillRectangle(oBrushBorder, ClientRectangleInternal)
                End Using
            Case VisualStyles.PushButtonState.Disabled
                Using oBrushBorder As New SolidBrush(Color.DarkGray)
                    Graphic.FillRectangle(oBrushBorder, ClientRectangleInternal)
                End Using
        End Select
        ' Negative Inflate shrinks each side. Example: a 100x80 area at (0,0) with border 3
        ' becomes 94x74 at (3,3); CInt rounds a fractional border.
        ClientRectangleInternal.Inflate(CInt(-nBorderSize), CInt(-nBorderSize))

        'Write Image
        Graphic.FillRectangle(Brushes.Black, ClientRectangleInternal)
        ' The picture is scaled to fit inside the inner area keeping its aspect ratio and centered
        ' on the short axis. Example: 200x100 into 94x74 gives ratio 2 against about 1.27, so
        ' width 94 and height 47; Yoffset is 13.5, stored as 14, and the picture is drawn 93x46 at
        ' (X+1, Y+14).
        If oImage IsNot Nothing Then
            ' Any failure while sizing or drawing the picture only drops the picture; the state
            ' image and texts are still drawn.
            Try
                Dim nOWidth As Integer = oImage.Width
                Dim nOHeight As Integer = oImage.Height
                Dim nWidth As Integer = ClientRectangleInternal.Width
                Dim nHeight As Integer = ClientRectangleInternal.Height
                Dim nNewWidth As Integer = 0
                Dim nNewHeight As Integer = 0
                Dim nhratio1 As Decimal = nOWidth / nOHeight
                Dim nhratio2 As Decimal = nWidth / nHeight
                ' An axis that the picture fills keeps an offset of 1, matching the one pixel
                ' taken off the width and height in DrawImage.
                Dim Xoffset As Integer = 1
                Dim Yoffset As Integer = 1
                If nhratio1 > nhratio2 Then
                    nNewWidth = nWidth
                    nNewHeight = nOHeight * nNewWidth / nOWidth
                ElseIf nhratio1 < nhratio2 Then
                    nNewHeight = nHeight
                    nNewWidth = nOWidth * nNewHeight / nOHeight
                Else
                    nNewHeight = nHeight
                    nNewWidth = nWidth
                End If

                If nNewWidth < nWidth Then
                    Xoffset = (nWidth - nNewWidth) / 2
                End If

                If nNewHeight < nHeight Then
                    Yoffset = (nHeight - nNewHeight) / 2
                End If
                Graphic.DrawImage(oImage, Xoffset + ClientRectangleInternal.X, Yoffset + ClientRectangleInternal.Y, nNewWidth - 1, nNewHeight - 1)
            Catch ex As Exception
                'image non valida
            End Try
        End If

        'Write Image Stato
        If oImageStato IsNot Nothing AndAlso oTipoUbicazioneLayoutItemStato IsNot Nothing AndAlso oTipoUbicazioneLayoutItemStato.ImageVisible = True Then
            ' The state image is centered at its own pixel size and is not scaled, so a large
            ' image can spill over the frame.
            Dim nPosX As Single = (ClientRectangleInternal.X + (ClientRectangleInternal.Width - oImageStato.Width) / 2)
            Dim nPosY As Single = (ClientRectangleInternal.Y + (ClientRectangleInternal.Height - oImageStato.Height) / 2)

            Graphic.DrawImage(oImageStato, nPosX, nPosY)
            ' Images that came from GetStandardImageStato are disposed after drawing; an item's
            ' own Image is left to the item that holds it.
            If oTipoUbicazioneLayoutItemStato.Image Is Nothing Then
                oImageStato.Dispose()
            End If
        End If

        'Write Stato
        If (sTextStato.Trim() <> "") AndAlso (oTipoUbicazioneLayoutItemStato IsNot Nothing) AndAlso (oTipoUbicazioneLayoutItemStato.Visible = True) Then
            'Draw String
            DrawStringItem(Graphic, sTextStato, oTipoUbicazioneLayoutItemStato.Font, oTipoUbicazioneLayoutItemStato.BackColor, oTipoUbicazioneLayoutItemStato.ForeColor, oTipoUbicazioneLayoutItemStato.Opacity, oTipoUbicazioneLayoutItemStato.Alignment, oTipoUbicazioneLayoutItemStato.Extended, oTipoUbicazioneLayoutItemStato.FlatStyle, ClientRectangleInternal)
        End If

        'Write Seat
        If (sTextSeat.Trim() <> "") AndAlso (oTipoUbicazioneLayoutItemSeat IsNot Nothing) AndAlso (oTipoUbicazioneLayoutItemSeat.Visible = True) Then
            'Draw String
            DrawStringItem(Graphic, sTextSeat, oTipoUbicazioneLayoutItemSeat.Font, oTipoUbicazioneLayoutItemSeat.BackColor, oTipoUbicazioneLayoutItemSeat.ForeColor, oTipoUbicazioneLayoutItemSeat.Opacity, oTipoUbicazioneLayoutItemSeat.Alignment, oTipoUbicazioneLayoutItemSeat.Extended, oTipoUbicazioneLayoutItemSeat.FlatStyle, ClientRectangleInternal)
        End If

        'Write Time
        If (sTextTime.Trim() <> "") AndAlso (oTipoUbicazioneLayoutItemTime IsNot Nothing) AndAlso (oTipoUbicazioneLayoutItemTime.Visible = True) Then
            'Draw String
            DrawStringItem(Graphic, sTextTime, oTipoUbicazioneLayoutItemTime.Font, oTipoUbicazioneLayoutItemTime.BackColor, oTipoUbicazioneLayoutItemTime.ForeColor, oTipoUbicazioneLayoutItemTime.Opacity, oTipoUbicazioneLayoutItemTime.Alignment, oTipoUbicazioneLayoutItemTime.Extended, oTipoUbicazioneLayoutItemTime.FlatStyle, ClientRectangleInternal)
        End If

        'Write Text
        If (sTextNome.Trim() <> "") AndAlso (oTipoUbicazioneLayoutItemNome IsNot Nothing) AndAlso (oTipoUbicazioneLayoutItemNome.Visible = True) Then
            'Draw String
            oTipoUbicazioneLayoutItemNome.FlatStyle = FlatStyle.Standard
            ' The name is drawn last, on top of the other texts. The FlatStyle assignment just
            ' above writes to the item itself, which may be the type's own Layout.Name, so that
            ' item keeps Standard afterwards and always gets the gradient band.
            DrawStringItem(Graphic, sTextNome, oTipoUbicazioneLayoutItemNome.Font, oTipoUbicazioneLayoutItemNome.BackColor, oTipoUbicazioneLayoutItemNome.ForeColor, oTipoUbicazioneLayoutItemNome.Opacity, oTipoUbicazioneLayoutItemNome.Alignment, oTipoUbicazioneLayoutItemNome.Extended, oTipoUbicazioneLayoutItemNome.FlatStyle, ClientRectangleInternal)

        End If


    End Sub
    ''' <summary>
    ''' Returns the size RenderTipoUbicazione would draw a picture at inside SizeTipoUbicazione less
    ''' the border, one pixel less per side. Example: 200x100 in 100x80 with border 0 gives 100x50,
    ''' returned as 99x49.
    ''' </summary>
    Public Shared Function CalcSmallImageSizeTipoUbicazione(oImageTipoUbicazione As Image, SizeTipoUbicazione As Size, nBorderSize As Single) As Size
        ' Uses the same fit rule as the picture step of RenderTipoUbicazione, so both must be
        ' changed together to stay in agreement.
        Dim ClientRectangleInternal As Rectangle = New Rectangle(New Point(0, 0), SizeTipoUbicazione)
        ClientRectangleInternal.Inflate(CInt(-nBorderSize), CInt(-nBorderSize))
        Dim nOWidth As Integer = oImageTipoUbicazione.Width
        Dim nOHeight As Integer = oImageTipoUbicazione.Height
        Dim nWidth As Integer = ClientRectangleInternal.Width
        Dim nHeight As Integer = ClientRectangleInternal.Height
        Dim nNewWidth As Integer = 0
        Dim nNewHeight As Integer = 0
        'Write Image
        Dim nhratio1 As Decimal = nOWidth / nOHeight
        Dim nhratio2 As Decimal = nWidth / nHeight
        If nhratio1 > nhratio2 Then
            nNewWidth = nWidth
            nNewHeight = nOHeight * nNewWidth / nOWidth
        ElseIf nhratio1 < nhratio2 Then
            nNewHeight = nHeight
            nNewWidth = nOWidth * nNewHeight / nOHeight
        Else
            nNewHeight = nHeight
            nNewWidth = nWidth
        End If
        Return New Size(nNewWidth - 1, nNewHeight - 1)
    End Function
    ''' <summary>
    ''' Maps a state to a bundled picture. States without a case, such as Libero, return Nothing;
    ''' the Prenotato resource is converted with ToBitmap to yield an Image.
    ''' </summary>
    Public Shared Function GetStandardImageStato(IdStato As clsUbicazioneInVendita.StatoRigaUbicazione) As Image
        Dim oImageStato As Image = Nothing
        Select Case IdStato
            Case clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                oImageStato = My.Resources.Resources.lock
            Case clsUbicazioneInVendita.StatoRigaUbicazione.Occupato
                oImageStato = My.Resources.Resources.Occupato
            Case clsUbicazioneInVendita.StatoRigaUbicazione.Prenotato
                oImageStato = My.Resources.Resources.reservation.ToBitmap()
            Case clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto
                oImageStato = My.Resources.Resources.AttesaConto
            Case clsUbicazioneInVendita.StatoRigaUbicazione.Conto
                oImageStato = My.Resources.Resources.DaFatturare
            Case clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
                oImageStato = My.Resources.Resources.Pagamento
        End Select
        Return oImageStato
    End Function

    ''' <summary>
    ''' An unknown Tipo returns Nothing, which callers treat as "do not draw". Each call builds a
    ''' new item; the Font is shared.
    ''' </summary>
    Private Shared ReadOnly oDefaultFont As Font = New Font("Tahoma", 12, FontStyle.Bold)
    Private Shared Function GetDefaultLayout(Tipo As String) As clsTipoUbicazioneLayoutItem
        Dim oTipoUbicazioneLayoutItem As clsTipoUbicazioneLayoutItem = Nothing
        ' NOME gives a full-width band at the bottom center, SEAT a box at the top left and TIME a
        ' box at the top right; any other Tipo falls through and returns Nothing.
        Select Case Tipo
            Case "NOME"
                ' NOME is the only default that sets FlatStyle to Standard, giving a gradient
                ' band; SEAT and TIME keep the item's default FlatStyle.
                oTipoUbicazioneLayoutItem = New clsTipoUbicazioneLayoutItem() With {.Alignment = ContentAlignment.BottomCenter, .ForeColor = Color.Yellow, .BackColor = Color.DarkGray, .Font = oDefaultFont, .Extended = True, .Opacity = 100, .Visible = True, .FlatStyle = FlatStyle.Standard}
            Case "SEAT"
                oTipoUbicazioneLayoutItem = New clsTipoUbicazioneLayoutItem() With {.Alignment = ContentAlignment.TopLeft, .ForeColor = Color.WhiteSmoke, .BackColor = Color.Red, .Font = oDefaultFont, .Extended = False, .Opacity = 100, .Visible = True}
            Case "TIME"
                oTipoUbicazioneLayoutItem = New clsTipoUbicazioneLayoutItem() With {.Alignment = ContentAlignment.TopRight, .ForeColor = Color.WhiteSmoke, .BackColor = Color.Red, .Font = oDefaultFont, .Extended = False, .Opacity = 100, .Visible = True}
        End Select
        Return oTipoUbicazioneLayoutItem
    End Function
    ''' <summary>
    ''' Returns LayoutStato itself, not a copy, when one is given. Otherwise it builds a new item
    ''' with Visible False and ImageVisible True, so only the state picture appears.
    ''' </summary>
    Private Shared Function GetDefaultLayoutStato(IdStato As clsUbicazioneInVendita.StatoRigaUbicazione, LayoutStato As clsTipoUbicazioneLayoutItem) As clsTipoUbicazioneLayoutItem
        Dim oTipoUbicazioneLayoutItem As clsTipoUbicazioneLayoutItem = Nothing
        If LayoutStato IsNot Nothing Then
            oTipoUbicazioneLayoutItem = LayoutStato
        Else
            oTipoUbicazioneLayoutItem = New clsTipoUbicazioneLayoutItem() With {.Visible = False, .Alignment = ContentAlignment.MiddleLeft, .ForeColor = Color.WhiteSmoke, .BackColor = Color.Red, .Font = oDefaultFont, .Extended = False, .Opacity = 100, .ImageVisible = True}
        End If
        Return oTipoUbicazioneLayoutItem
    End Function

    ''' <summary>
    ''' Paints one text with an optional background inside ClientRectangle, shortening it to fit the
    ''' width. An Opacity of zero or less draws nothing, and any exception is swallowed, so a bad
    ''' font or text just leaves the text out.
    ''' </summary>
    Private Shared Sub DrawStringItem(Graphic As Drawing.Graphics, Text As String, Font As Drawing.Font, BackColor As Drawing.Color, ForeColor As Drawing.Color, Opacity As Integer, Align As Drawing.ContentAlignment, Extended As Boolean, FlatStyle As FlatStyle, ClientRectangle As Rectangle)
        Try
            If Opacity > 0 Then
                Dim oTextRendered As String = Text.Trim()
                ' ToSize truncates the measured float size, and this whole-pixel size is used both
                ' to test the fit and to place the text.
                Dim oTextSize As Size = Graphic.MeasureString(oTextRendered, Font).ToSize()
                Dim nWidth As Integer = oTextSize.Width

                Dim i As Integer = 0
                Dim PosX As Single = 0
                Dim PosY As Single = 0
                ' The text is shortened one character at a time from the end of the untrimmed
                ' Text, with "..." added, e.g. "Tavolo 12" then "Tavolo 1...". The loop stops when
                ' the text fits or all of Text is cut, leaving "...".
                While nWidth > ClientRectangle.Width And i <= Text.Length
                    oTextRendered = Text.Substring(0, Text.Length - i) & "..."
                    oTextSize = Graphic.MeasureString(oTextRendered, Font).ToSize()
                    nWidth = oTextSize.Width
                    i = i + 1
                End While

                ' The measured text box is placed against the edges or center of the area.
                ' Example: area X 0 and width 100, text width 40, TopCenter gives PosX 30. Text
                ' still wider than the area gets a negative offset and overflows to the left.
                Select Case Align
                    Case ContentAlignment.TopLeft
                        PosX = ClientRectangle.X
                        PosY = ClientRectangle.Y
                    Case ContentAlignment.TopCenter
                        PosX = (ClientRectangle.X + (ClientRectangle.Width - oTextSize.Width) / 2)
                        PosY = ClientRectangle.Y
                    Case ContentAlignment.TopRight
                        PosX = (ClientRectangle.X + (ClientRectangle.Width - oTextSize.Width))
                        PosY = ClientRectangle.Y
                    Case ContentAlignment.MiddleLeft
                        PosX = ClientRectangle.X
                        PosY = (ClientRectangle.Y + (ClientRectangle.Height - oTextSize.Height) / 2)
                    Case ContentAlignment.MiddleCenter
                        PosX = (ClientRectangle.X + (ClientRectangle.Width - oTextSize.Width) / 2)
                        PosY = (ClientRectangle.Y + (ClientRectangle.Height - oTextSize.Height) / 2)
                    Case ContentAlignment.MiddleRight
                        PosX = (ClientRectangle.X + (ClientRectangle.Width - oTextSize.Width))
                        PosY = (ClientRectangle.Y + (ClientRectangle.Height - oTextSize.Height) / 2)
                    Case ContentAlignment.BottomLeft
                        PosX = ClientRectangle.X
                        PosY = (ClientRectangle.Y + (ClientRectangle.Height - oTextSize.Height))
                    Case ContentAlignment.BottomCenter
                        PosX = (ClientRectangle.X + (ClientRectangle.Width - oTextSize.Width) / 2)
                        PosY = (ClientRectangle.Y + (ClientRectangle.Height - oTextSize.Height))
                    Case ContentAlignment.BottomRight
                        PosX = (ClientRectangle.X + (ClientRectangle.Width - oTextSize.Width))
                        PosY = (ClientRectangle.Y + (ClientRectangle.Height - oTextSize.Height))
                End Select

                ' BrushRect is the text's own box, used for the non-extended background and as the
                ' text origin.
                Dim BrushRect As Rectangle = New Rectangle(CInt(PosX), CInt(PosY), oTextSize.Width, oTextSize.Height)

                ' A background is painted only for a color with nonzero alpha other than
                ' Transparent. Opacity maps to alpha as Opacity*255/100, e.g. 50 gives 127.5
                ' stored as 128.
                If (BackColor <> Color.Transparent) AndAlso (BackColor.A > 0) Then
                    Dim Alpha As Integer = 255
                    If Opacity <> 100 Then
                        Alpha = Opacity * 255 / 100
                    End If
                    Dim oBackColor As Color = Color.FromArgb(Alpha, BackColor.R, BackColor.G, BackColor.B)
                    ' Extended paints the band across the full width of the area at the text's
                    ' row; otherwise only behind the text. A Standard FlatStyle makes a vertical
                    ' gradient from the color to its inverse, e.g. DarkGray 169,169,169 fading to
                    ' 86,86,86.
                    If (Extended) Then
                        If FlatStyle = Windows.Forms.FlatStyle.Standard Then
                            Dim oBackColor1 As Color = Color.FromArgb(Alpha, oBackColor.R, oBackColor.G, oBackColor.B)
                            Dim oBackColor2 As Color = Color.FromArgb(Alpha, 255 - oBackColor.R, 255 - oBackColor.G, 255 - oBackColor.B)
                            Using oBrush As Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Rectangle(ClientRectangle.X, CInt(PosY), ClientRectangle.Width, oTextSize.Height), oBackColor1, oBackColor2, Drawing2D.LinearGradientMode.Vertical)
                                Graphic.FillRectangle(oBrush, New System.Drawing.Rectangle(ClientRectangle.X, CInt(PosY), ClientRectangle.Width, oTextSize.Height))
                            End Using
                        Else
                            'fill tutto il restante rettangolo
                            Using oSolidBrush As New SolidBrush(oBackColor)
                                Graphic.FillRectangle(oSolidBrush, New System.Drawing.Rectangle(ClientRectangle.X, CInt(PosY), ClientRectangle.Width, oTextSize.Height))
                            End Using
                        End If
                    Else
                        If FlatStyle = Windows.Forms.FlatStyle.Standard Then
                            Dim oBackColor1 As Color = Color.FromArgb(Alpha, oBackColor.R, oBackColor.G, oBackColor.B)
                            Dim oBackColor2 As Color = Color.FromArgb(Alpha, 255 - oBackColor.R, 255 - oBackColor.G, 255 - oBackColor.B)
                            Using oBrush As Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(BrushRect, oBackColor1, oBackColor2, Drawing2D.LinearGradientMode.Vertical)
                                Graphic.FillRectangle(oBrush, BrushRect)
                            End Using
                        Else
                            'fill solo del testo
                            Using oSolidBrush As New SolidBrush(oBackColor)
                                Graphic.FillRectangle(oSolidBrush, BrushRect)
                            End Using
                        End If

                    End If

                End If
                ' The text uses the same opacity-to-alpha rule, through CInt, and is drawn at
                ' BrushRect's rounded top-left corner so it lines up with its background.
                If (ForeColor <> Color.Transparent) AndAlso (ForeColor.A > 0) Then
                    Dim oForeColor As Color
                    If Opacity = 100 Then
                        oForeColor = Color.FromArgb(255, ForeColor.R, ForeColor.G, ForeColor.B)
                    Else
                        oForeColor = Color.FromArgb(CInt(Opacity * 255 / 100), ForeColor.R, ForeColor.G, ForeColor.B)
                    End If
                    Using oForeBrush As New SolidBrush(oForeColor)
                        Graphic.DrawString(oTextRendered, Font, oForeBrush, CSng(BrushRect.X), CSng(BrushRect.Y))
                    End Using
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Shared Sub RenderInternal(UbicazioneInVendita As clsUbicazioneInVendita, Graphic As Drawing.Graphics, ClientRectangle As Drawing.Rectangle)

    End Sub

End Class
