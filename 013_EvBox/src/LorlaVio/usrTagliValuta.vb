' Shows the denominations of one currency as image buttons and reports the value of the button the
' user clicks through the ValueSelected event. InitTagli takes the connection and currency id,
' rebuilds the buttons with LoadTagliValuta only when the id changes, and then calls
' InitTagliVisibili to lay them out. LoadTagliValuta reads each denomination's value, kind, image
' and optional stored position, and sets lFixedPos, which InitTagliVisibili then uses to pick
' between stored positions and computed rows. When the buttons are taller than the visible panel,
' btnTOP and btnBOT scroll the inner panel in 50 pixel steps.
Imports Priradex.Data
Imports System.IO
Namespace EvBox
''' <summary>
''' Funzione:     Pannello per visualizzazione e gestione tagli valuta
''' </summary>
''' <remarks></remarks>
Public Class usrTagliValuta
    'Evento per selezione (click) di un taglio valuta
    Public Event ValueSelected(ByVal Value As Decimal)
    'Connessione da utilizzare
    Private oConnection As IConnection
    'Id valuta
    Private cIdValuta As String = ""
    'Determina se  e' la prima attivazione
    Private lFirstActivation As Boolean = True
    ''' <summary>
    ''' Set by LoadTagliValuta from the stored layout columns; when True, InitTagliVisibili keeps
    ''' the loaded positions and only shows the buttons and sizes the panels.
    ''' </summary>
    Private lFixedPos As Boolean = False
    'Costruttore, richiama l'inizializzatore
    Public Sub New()
        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()
        Me.ResizeRedraw = True
    End Sub

    ''' <summary>
    ''' Inizializza i bottoni (sx/top) dell parte sinistra (o altezza max)
    ''' ---> utity per l'utilizzo della usercontrol per sola visualizzazione
    ''' </summary>
    ''' <param name="Importo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InitTagli(ByVal Importo As Decimal, ByVal cIdValuta As String, ByVal Connection As IConnection, ByVal LayoutSX As Boolean) As Boolean
        'Imposto la connessione
        oConnection = Connection
        'Carico i tagli valuta
        If Me.cIdValuta <> cIdValuta Then
            ' The id is stored before loading, so a later call with the same id reuses the
            ' existing buttons (unless loading failed) and only redoes the layout; the connection is still replaced on
            ' every call.
            Me.cIdValuta = cIdValuta
            LoadTagliValuta(Me.cIdValuta)
        End If
        'Inizializza i tagli visibili per la valuta
        Return InitTagliVisibili(Importo, LayoutSX)
    End Function

    ''' <summary>
    ''' Places the loaded buttons and sizes the control, returning True once at least one button is
    ''' shown (always in fixed mode); errors are shown in a message box and the value reached so far
    ''' is returned.
    ''' </summary>
    Public Function InitTagliVisibili(ByVal Importo As Decimal, ByVal LayoutSX As Boolean) As Boolean
        Dim ret As Boolean = False
        Dim lBtnVisibili As New Collection
        Dim nMinValore As Decimal = 0
        Dim nMaxValore As Decimal = 0
        Dim rButton As Button
        Dim nXAttuale As Integer = 0
        Dim nWCorrente As Integer = 0
        Dim nRiga As Integer = 0
        Dim TagRect As New Rectangle(0, 0, 0, 0)
        LayoutSX = True


        Try

            If Not lFixedPos Then


                '---> Recupero lil massimo valore in lista
                For Each rButton In FlowLayoutPanelMoney.Controls
                    ' The maximum starts at 0, so with no buttons nothing is placed below and the
                    ' function returns False.
                    nMaxValore = Math.Max(nMaxValore, rButton.Tag)
                    rButton.Visible = False
                Next

                nXAttuale = 0
                FlowLayoutPanelMoney.Location = New Point(pnlMainMoney.Padding.Left, pnlMainMoney.Padding.Top)
                FlowLayoutPanelMoney.Size = New Size(pnlMainMoney.Width - pnlMainMoney.Padding.Horizontal, pnlMainMoney.Height - pnlMainMoney.Padding.Vertical)

                ' This loop runs once per button only as a counter; each pass finds the smallest
                ' value not yet placed, so buttons are laid out in ascending order of value.
                For Each rButtonMin As Button In FlowLayoutPanelMoney.Controls
                    nMinValore = nMaxValore
                    For Each rButton In FlowLayoutPanelMoney.Controls
                        If rButton.Tag >= Importo Or True Then
                            If Not lBtnVisibili.Contains(rButton.Tag.ToString) Then
                                nMinValore = Math.Min(nMinValore, rButton.Tag)
                            End If
                        End If
                    Next
                    ' Values below 1 form group 1 and the others group 2, so a new row always
                    ' starts where the values cross 1.
                    If nMinValore < 1 Then
                        nRiga = 1
                    Else
                        nRiga = 2
                    End If
                    If nWCorrente = 0 Then nWCorrente = nRiga
                    '---> Cerco il pezzo
                    If Not lBtnVisibili.Contains(nMinValore.ToString) Then
                        For Each rButton In FlowLayoutPanelMoney.Controls
                            If rButton.Tag = nMinValore Then
                                '---> Spostamento del controllo
                                If lBtnVisibili.Count > 0 Then
                                    ' The button joins the current row only if it fits and belongs
                                    ' to the same group. For example, with a 250 wide panel, 0.1
                                    ' and 0.2 (100 wide) sit at x 0 and 100; a 200 wide button for
                                    ' 1 is in group 2 and starts a new row.
                                    If nXAttuale + rButton.Width < FlowLayoutPanelMoney.Width And nWCorrente = nRiga Then
                                        If Not LayoutSX Then
                                            rButton.Location = New Point(TagRect.Left - rButton.Width - 0, TagRect.Top)
                                        Else
                                            rButton.Location = New Point(TagRect.Right + 0, TagRect.Top)
                                        End If
                                    Else
                                        ' A new row starts under the last placed button, so its
                                        ' top comes from that button's bottom only.
                                        nXAttuale = 0

                                        If Not LayoutSX Then
                                            rButton.Location = New Point(FlowLayoutPanelMoney.Width - rButton.Width - 0, TagRect.Bottom + 0)
                                        Else
                                            rButton.Location = New Point(0, TagRect.Bottom + 0)
                                        End If

                                    End If
                                Else


                                    If Not LayoutSX Then
                                        rButton.Location = New Point(FlowLayoutPanelMoney.Width - rButton.Width - 0, 0)
                                    Else
                                        rButton.Location = New Point(0, 0)
                                    End If
                                End If
                                rButton.Visible = True
                                ' The value is recorded as a key, so a second button with the same
                                ' value is never picked again and stays hidden.
                                lBtnVisibili.Add(nMinValore, nMinValore.ToString)
                                Dim Pos As Point = rButton.Location
                                TagRect = New Rectangle(Pos.X, Pos.Y, rButton.Width, rButton.Height)
                                ' The inner panel grows to hold every placed button; growing
                                ' taller than pnlMainMoney is what turns on the scroll buttons
                                ' below.
                                If TagRect.Bottom > FlowLayoutPanelMoney.Height Then FlowLayoutPanelMoney.Height = TagRect.Bottom + 1
                                nXAttuale = nXAttuale + TagRect.Width

                                If TagRect.Right > FlowLayoutPanelMoney.Width Then
                                    FlowLayoutPanelMoney.Width = TagRect.Right + 1
                                End If

                                ret = True
                                '---> Se passo alla regione successiva azzero il contatore
                                nWCorrente = nRiga
                                Exit For
                            End If
                        Next
                    End If
                Next
            Else
                ret = True
            End If


            ' In fixed mode a 10 pixel margin is added to the farthest right and bottom edges.
            Dim nLastMaxSize As Size = New Size(0, 0)
            For Each rButton In FlowLayoutPanelMoney.Controls
                If lFixedPos Then rButton.Visible = True
                If rButton.Right > nLastMaxSize.Width Then
                    nLastMaxSize.Width = rButton.Right + IIf(lFixedPos, 10, 0)
                End If
                If rButton.Bottom > nLastMaxSize.Height Then
                    nLastMaxSize.Height = rButton.Bottom + IIf(lFixedPos, 10, 0)
                End If
            Next

            btnTOP.Visible = FlowLayoutPanelMoney.Height > pnlMainMoney.Height
            btnBOT.Visible = FlowLayoutPanelMoney.Height > pnlMainMoney.Height


            ' Only when no scrolling is needed do the panels and the control shrink or grow to fit
            ' the buttons plus padding.
            If btnTOP.Visible = False And btnBOT.Visible = False Then
                nLastMaxSize.Width += pnlMainMoney.Padding.Horizontal
                nLastMaxSize.Height += pnlMainMoney.Padding.Vertical
                FlowLayoutPanelMoney.Size = nLastMaxSize
                pnlMainMoney.Size = FlowLayoutPanelMoney.Size
                Me.Size = FlowLayoutPanelMoney.Size
            End If
            If Not LayoutSX Then
                btnTOP.Location = New Point(pnlMainMoney.Padding.Left + 2, pnlMainMoney.Padding.Top + 2)
                btnBOT.Location = New Point(pnlMainMoney.Padding.Left + 2, Me.ClientRectangle.Height - pnlMainMoney.Padding.Bottom - btnBOT.Height - 2)
            Else
                ' The scroll buttons sit 2 pixels inside the top and bottom right corners of the
                ' control.
                btnTOP.Location = New Point(Me.Width - pnlMainMoney.Padding.Right - btnTOP.Width - 2, pnlMainMoney.Padding.Top + 2)
                btnBOT.Location = New Point(Me.Width - pnlMainMoney.Padding.Right - btnBOT.Width - 2, Me.ClientRectangle.Height - pnlMainMoney.Padding.Bottom - btnBOT.Height - 2)

            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Carica i tagli della valuta connessa
    ''' </summary>
    ''' <param name="cIdValuta"></param>
    ''' <remarks></remarks>
    Private Sub LoadTagliValuta(ByVal cIdValuta As String)
        Dim cSql As String = ""
        Dim oRs As IRecordSet
        Dim rButton As Button
        Dim rButtonMoney As Button
        Dim JustLayout As Boolean = True
        Dim ds As Size
        ' Handlers are removed before the old buttons are disposed and are attached again only
        ' after all new buttons exist.
        For Each rButtonMoney In FlowLayoutPanelMoney.Controls
            RemoveHandler rButtonMoney.Click, AddressOf CaptureButtonValueClick
        Next

        ' The controls are copied to an array first so they can be disposed after Clear without
        ' changing the collection while it is being enumerated.
        Dim aOldButtons(FlowLayoutPanelMoney.Controls.Count - 1) As Control
        FlowLayoutPanelMoney.Controls.CopyTo(aOldButtons, 0)
        FlowLayoutPanelMoney.Controls.Clear()
        For Each oOldButton As Control In aOldButtons
            If oOldButton.BackgroundImage IsNot Nothing Then oOldButton.BackgroundImage.Dispose()
            oOldButton.Dispose()
        Next
        'Costruzione della querystring per l'estraazione delle immagini
        Try
            cSql = "select * from immagini_valuta where idvaluta = '" & cIdValuta.Replace("'", "''") & "' order by valore"

            cSql = "select"
            cSql &= " iv.idvaluta,"
            cSql &= " iv.valore,"
            cSql &= " iv.tipo,"
            cSql &= " iv.immagine,"
            cSql &= " ltv.left,"
            cSql &= " ltv.top,"
            cSql &= " ltv.width,"
            cSql &= " ltv.height"
            cSql &= " from"
            cSql &= " immagini_valuta iv, layout_tagli_valuta ltv"
            cSql &= " where"
            cSql &= " iv.idvaluta = '" & cIdValuta.Replace("'", "''") & "'"
            cSql &= " and"
            ' The (+) marks an Oracle style outer join, so a denomination without a layout row
            ' still comes back, with null position and size.
            cSql &= " iv.idvaluta = ltv.idvaluta(+)"
            cSql &= " and"
            cSql &= " iv.valore = ltv.valore(+)"
            cSql &= " order by "
            cSql &= " iv.valore"

            oRs = oConnection.ExecuteQuery(cSql)
            JustLayout = True
            'Cicla tutte le immagini del taglio
            While Not oRs.EOF
                rButton = New Button
                rButton.UseVisualStyleBackColor = False
                rButton.FlatStyle = FlatStyle.Flat

                ' Because JustLayout stays True, lFixedPos is set again for every row: each button
                ' follows its own row, and the value left after the loop comes from the last row
                ' (unchanged when there are no rows).
                If oRs.Fields("top").IsNull OrElse oRs.Fields("left").IsNull OrElse oRs.Fields("width").IsNull OrElse oRs.Fields("height").IsNull Then
                    If JustLayout Then lFixedPos = False
                Else
                    If JustLayout Then lFixedPos = True
                End If

                If lFixedPos Then
                    ds = New Size(oRs.Fields("width").Value, oRs.Fields("height").Value)
                    rButton.Location = New Point(oRs.Fields("left").Value, oRs.Fields("top").Value)
                    rButton.BackgroundImage = GetImageFromFieldBlob(oRs.Fields("immagine"))
                    rButton.BackgroundImageLayout = ImageLayout.Stretch
                    rButton.Size = ds
                Else


                    ' Kind C gets 200x100 for values 1 and 2 and 100x100 otherwise, kind B always
                    ' 200x100; any other kind keeps the size of the previous row, or 0x0 for the
                    ' first.
                    If oRs.Fields("tipo").Value.ToString = "C" Then
                        Dim nVal As Object = oRs.Fields("VALORE").Value
                        If nVal = 1 OrElse nVal = 2 Then
                            ds = New Size(200, 100)
                        Else
                            ds = New Size(100, 100)
                        End If
                    ElseIf oRs.Fields("tipo").Value.ToString = "B" Then
                        ds = New Size(200, 100)
                    End If
                    rButton.BackgroundImage = GetImageFromFieldBlob(oRs.Fields("immagine"))
                    ' Zoom keeps the image proportions inside the computed size, while stored
                    ' positions use Stretch to fill the stored size.
                    rButton.BackgroundImageLayout = ImageLayout.Zoom
                    rButton.Size = ds
                End If


                rButton.Text = ""
                ' The Tag holds the denomination value; layout ordering and the ValueSelected
                ' event both read it from here.
                rButton.Tag = oRs.Fields("valore").Value
                FlowLayoutPanelMoney.Controls.Add(rButton)
                rButton.Visible = True
                rButton.BringToFront()
                oRs.MoveNext()
            End While
            oRs.Close()
            For Each rButtonMoney In FlowLayoutPanelMoney.Controls
                AddHandler rButtonMoney.Click, AddressOf CaptureButtonValueClick
            Next
        Catch ex As Exception
            ' Clearing the id makes the next InitTagli call try the load again even for the same
            ' currency.
            Me.cIdValuta = ""
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Carica una bitmap da un campo di una recordset
    ''' </summary>
    ''' <param name="Field">Il campo che contiene il blob</param>
    ''' <returns>Un'immagine o una indicazione di valore nullo problematico</returns>
    ''' <remarks></remarks>
    Private Function GetImageFromFieldBlob(ByVal Field As IFieldParameter) As Image
        Dim Bitmap As Image = Nothing
        Try
            ' A null field, a value that is not a byte array or bytes that are not an image all
            ' end in Nothing, leaving the button without a picture.
            Dim BlobBytes() As Byte = CType(Field.Value, Byte())
            ' The stream is not closed here because Image.FromStream needs its stream to stay open
            ' while the image is in use.
            Bitmap = Image.FromStream(New MemoryStream(BlobBytes))
        Catch ex As Exception
            Bitmap = Nothing
        End Try
        Return Bitmap
    End Function

    Private Sub CaptureButtonValueClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag is converted to Decimal here, so the event always carries the value loaded from
        ' the valore column.
        RaiseEvent ValueSelected(CDec(CType(sender, Button).Tag))
    End Sub

    Private Sub btnTOP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTOP.Click
        ' Moves the content down by 50 pixels, but never past its top edge at 0.
        If FlowLayoutPanelMoney.Top < 0 Then
            FlowLayoutPanelMoney.Top = Math.Min(FlowLayoutPanelMoney.Top + 50, 0)
        End If
    End Sub

    Private Sub btnBOT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBOT.Click
        ' Moves the content up by 50 pixels, stopping when its bottom reaches the bottom of
        ' pnlMainMoney; for example, content 400 high in a 250 high panel goes from 0 to -50, -100
        ' and then -150.
        If Math.Abs(FlowLayoutPanelMoney.Top) < Math.Abs(FlowLayoutPanelMoney.Height - pnlMainMoney.Height) Then
            FlowLayoutPanelMoney.Top = Math.Max(FlowLayoutPanelMoney.Top - 50, 0 - Math.Abs(FlowLayoutPanelMoney.Height - pnlMainMoney.Height))
        End If
    End Sub
End Class
End Namespace
