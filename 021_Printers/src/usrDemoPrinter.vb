' Simulates a text printer and a two-line customer display inside a user control. usrDemoPrinter
' fits each line of text to MaxChars columns and hands it to the current clsPanelPage, which adds
' it as a label. Pages are stacked inside pnlMainItems, and LastPanel decides which page is
' current. The font setters rebuild a shared font and colour pair through SetFont, and every later
' AddText passes that pair on. SetImage switches to fixed-size pages drawn over a bitmap, which
' fill up at 74 lines, and DisplayText splits text across two 20-character labels.
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Public Class usrDemoPrinter
    
#Region "Dimensioni Pannelli"

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent().
        oFont = Me.Font

    End Sub

    Private Sub pnlContainerDisplay_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlContainerDisplay.SizeChanged

        ' Both handlers recompute the layout, so a resize of the outer container or of the paper
        ' background keeps the inner panels in step.
        AdjustPanels()

    End Sub

    Private Sub btnSfondoStampante_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSfondoStampante.SizeChanged

        AdjustPanels()

    End Sub

    Private Sub AdjustPanels()
        'Aggiusta le dimensioni dell'intero display
        pnlDisplay.Location = New Point(6, 6)
        ' The display sits 6 pixels inside the border button on each side, so it is 12 pixels
        ' narrower and 12 pixels shorter than the button.
        pnlDisplay.Size = New Size(btnBorderDisplay.Width - pnlDisplay.Left * 2, btnBorderDisplay.Height - pnlDisplay.Top * 2)

        lblLine1.TextAlign = ContentAlignment.MiddleLeft
        lblLine2.TextAlign = ContentAlignment.MiddleLeft

        ' Each line label takes half of the display's inner height. For example, an inner height
        ' of 50 with vertical padding 4 gives 23 pixels per line.
        lblLine1.Height = (pnlDisplay.Height - pnlDisplay.Padding.Vertical) / 2
        lblLine2.Height = lblLine1.Height

        ' Aggiusta le dimensioni del pannello testo
        pnlMainItems.Location = New Point(btnSfondoStampante.Left + 6, btnSfondoStampante.Top + 6)
        ' Width and height both shrink by twice pnlMainItems.Left. That value already includes the
        ' background button's own Left offset plus 6.
        pnlMainItems.Size = New Size(btnSfondoStampante.Width - pnlMainItems.Left * 2, btnSfondoStampante.Height - pnlMainItems.Left * 2)

    End Sub

#End Region

#Region "Caratteri stampati"

    ''' <summary>
    ''' Column width that AddText pads or truncates each printed line to.
    ''' </summary>
    Private nMaxChars As Integer = 40

    'Impostazione forzata font
    Public Property FontSize() As Long
        Get
            Return nFontSize
        End Get
        Set(ByVal Value As Long)
            nFontSize = Value
            ' Every font setter rebuilds the shared font and colours right away, so only text
            ' added afterwards is affected.
            SetFont()
        End Set
    End Property

    Public Property FontNumber() As Long
        Get
            Return nFontNumber
        End Get
        Set(ByVal Value As Long)
            nFontNumber = Value
            SetFont()
        End Set
    End Property

    Public Property FontBold() As Boolean
        Get
            Return lFontBold
        End Get
        Set(ByVal Value As Boolean)
            lFontBold = Value
            SetFont()
        End Set
    End Property

    Public Property FontUnderLine() As Boolean
        Get
            Return lFontUnderLine
        End Get
        Set(ByVal Value As Boolean)
            lFontUnderLine = Value
            SetFont()
        End Set
    End Property

    Public Property FontItalic() As Boolean
        Get
            Return lFontItalic
        End Get
        Set(ByVal Value As Boolean)
            lFontItalic = Value
            SetFont()
        End Set
    End Property

    Public Property FontReverse() As Boolean
        Get
            Return lFontReverse
        End Get
        Set(ByVal Value As Boolean)
            lFontReverse = Value
            SetFont()
        End Set
    End Property

    Public Property FontNegative() As Boolean
        Get
            Return lFontNegative
        End Get
        Set(ByVal Value As Boolean)
            lFontNegative = Value
            SetFont()
        End Set
    End Property

    Public Property FontDoubleHeight() As Boolean
        Get
            Return lFontDoubleHeight
        End Get
        Set(ByVal Value As Boolean)
            lFontDoubleHeight = Value
            SetFont()
        End Set
    End Property

    Public Sub Clear()
        ' Dropping the image means the next LastPanel call creates an auto-sizing page without a
        ' background.
        oImage = Nothing
        pnlMainItems.Controls.Clear()
    End Sub

#Region "Modifica Metodi"
    Public Property MaxChars() As Integer
        Get
            Return nMaxChars
        End Get
        Set(ByVal Value As Integer)
            nMaxChars = Value
        End Set
    End Property

    Private oImage As System.Drawing.Bitmap = Nothing
    Public Sub SetImage(ByVal Image As System.Drawing.Bitmap)
        oImage = Image
        ' Only pages created after this call get the bitmap. The text background chosen by SetFont
        ' is not updated until SetFont runs again.
        Me.BackColor = Color.Transparent
    End Sub

#Region " Imposta Font "

    Private oFont As Font = Nothing
    Private nFontSize As Long = 0
    Private nFontNumber As Long = 0
    Private lFontBold As Boolean = False
    Private lFontUnderLine As Boolean = False
    Private lFontItalic As Boolean = False
    Private lFontReverse As Boolean = False
    Private lFontNegative As Boolean = False
    Private lFontDoubleHeight As Boolean = False
    Private oFontForeColor As Color = Color.Black
    Private oFontBackColor As Color = Color.Transparent

    Public Sub SetFont()

        Dim oFontStyle As New FontStyle
        Dim nFontSize As Integer = 12

        ' Setting the style to Nothing gives the zero value, Regular. The eight cases below then
        ' cover every combination of the bold, underline and italic flags.
        oFontStyle = Nothing

        If lFontBold = False And lFontUnderLine = False And lFontItalic = False Then
            oFontStyle = FontStyle.Regular
        End If

        If lFontBold = False And lFontUnderLine = False And lFontItalic = True Then
            oFontStyle = FontStyle.Italic
        End If

        If lFontBold = False And lFontUnderLine = True And lFontItalic = False Then
            oFontStyle = FontStyle.Underline
        End If

        If lFontBold = False And lFontUnderLine = True And lFontItalic = True Then
            oFontStyle = FontStyle.Italic Or FontStyle.Underline
        End If

        If lFontBold = True And lFontUnderLine = False And lFontItalic = False Then
            oFontStyle = FontStyle.Bold
        End If

        If lFontBold = True And lFontUnderLine = True And lFontItalic = False Then
            oFontStyle = FontStyle.Bold Or FontStyle.Underline
        End If

        If lFontBold = True And lFontUnderLine = False And lFontItalic = True Then
            oFontStyle = FontStyle.Bold Or FontStyle.Italic
        End If

        If lFontBold = True And lFontUnderLine = True And lFontItalic = True Then
            oFontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
        End If

        ' Negative text is light on black. Otherwise the background is transparent over a page
        ' image, or matches the control's BackColor.
        If Me.lFontNegative = True Then
            Me.oFontForeColor = Color.WhiteSmoke
            Me.oFontBackColor = Color.Black
        Else
            Me.oFontForeColor = Color.Black
            If Me.oImage Is Nothing = False Then
                Me.oFontBackColor = Color.Transparent
            Else
                Me.oFontBackColor = Me.BackColor
            End If
        End If

        ' The size comes from the local variable declared above, so the font is built at 12
        ' points.
        Me.oFont = New Font(Me.Font.FontFamily, nFontSize, oFontStyle)

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Returns the page that new lines go to, creating and docking one when needed. Every child of
    ''' pnlMainItems is read as a clsPanelPage.
    ''' </summary>
    Public ReadOnly Property LastPanel() As clsPanelPage
        Get
            Dim oLastPanel As clsPanelPage = Nothing
            Dim nLastTagOnPanel As Long
            Dim oFreePanel As clsPanelPage
            If Me.pnlMainItems.Controls.Count > 0 Then
                oFreePanel = Nothing
                nLastTagOnPanel = 0
                If Me.oImage Is Nothing Then
                    ' The page with the highest Tag is the newest. Tags run 1, 2, 3… because each
                    ' new page gets the child count plus one.
                    For Each oLastPanel In Me.pnlMainItems.Controls
                        If oLastPanel.Tag > nLastTagOnPanel Then
                            oFreePanel = oLastPanel
                            nLastTagOnPanel = oLastPanel.Tag
                        End If
                    Next
                    ' Without an image the newest page is reused with no fullness check. A new
                    ' page is made only if no Tag is above zero.
                    If oFreePanel Is Nothing = False Then
                        oLastPanel = oFreePanel
                    Else
                        If Me.oImage Is Nothing Then
                            oLastPanel = New clsPanelPage
                        Else
                            oLastPanel = New clsPanelPage(Me.oImage)
                        End If
                        oLastPanel.Tag = Me.pnlMainItems.Controls.Count + 1
                        Me.pnlMainItems.Controls.Add(oLastPanel)
                        oLastPanel.Dock = DockStyle.Top
                        oLastPanel.Visible = True
                        ' With top docking, bringing a control to the front docks it last, so each
                        ' new page sits below the earlier ones.
                        oLastPanel.BringToFront()
                    End If
                Else
                    For Each oLastPanel In Me.pnlMainItems.Controls
                        If oLastPanel.Tag > nLastTagOnPanel Then
                            oFreePanel = oLastPanel
                            nLastTagOnPanel = oLastPanel.Tag
                        End If
                    Next
                    ' Pages with an image have a fixed size, so a new one starts once the newest
                    ' page reports IsFull, that is, 74 lines.
                    If oFreePanel Is Nothing = False AndAlso oFreePanel.IsFull = False Then
                        oLastPanel = oFreePanel
                    Else
                        oLastPanel = New clsPanelPage(Me.oImage)
                        oLastPanel.Tag = Me.pnlMainItems.Controls.Count + 1
                        Me.pnlMainItems.Controls.Add(oLastPanel)
                        oLastPanel.Dock = DockStyle.Top
                        oLastPanel.Visible = True
                        oLastPanel.BringToFront()
                    End If
                End If
            Else
                If Me.oImage Is Nothing Then
                    oLastPanel = New clsPanelPage
                Else
                    oLastPanel = New clsPanelPage(Me.oImage)
                End If
                oLastPanel.Tag = Me.pnlMainItems.Controls.Count + 1
                Me.pnlMainItems.Controls.Add(oLastPanel)
                oLastPanel.Dock = DockStyle.Top
                oLastPanel.Visible = True
                oLastPanel.SendToBack()
            End If
            Return oLastPanel
        End Get
    End Property

    ''' <summary>
    ''' Appends to the last line of the current page instead of starting a new line.
    ''' </summary>
    Public Sub ConcatText(ByVal Text As String)
        Me.LastPanel.ConcatText(Text)
    End Sub

    Public Sub AddText(ByVal Text As String, Optional ByVal Align As System.Windows.Forms.HorizontalAlignment = HorizontalAlignment.Left)

        Dim oText As String
        oText = Text

        ' Text already exactly MaxChars long is passed through unchanged. Shorter text is padded
        ' according to Align, and longer text is cut to MaxChars.
        If oText.Length <> Me.MaxChars Then

            If oText.Length < Me.MaxChars Then

                'Sistema il testo
                Select Case Align

                    Case HorizontalAlignment.Left

                        oText = oText.PadRight(Me.MaxChars)

                    Case HorizontalAlignment.Center

                        oText = oText.Trim()
                        ' Left padding is half the free space, rounded down. For example, with
                        ' MaxChars 40 and "TOTALE" (6 characters), Fix(34 / 2) gives 17 spaces,
                        ' and the right side is padded to 40.
                        oText = (Space(Fix((Me.MaxChars - oText.Length) / 2)) & oText).PadRight(Me.MaxChars)

                    Case HorizontalAlignment.Right

                        oText = oText.PadLeft(Me.MaxChars)

                End Select

            Else

                'Tronca il testo
                oText = oText.Substring(0, Me.MaxChars)

            End If

        End If

        Me.LastPanel.Addtext(oText, Me.oFont, Me.oFontForeColor, Me.oFontBackColor)

    End Sub

    ''' <summary>
    ''' Writes a label with a right-aligned amount, using one space between them and filling exactly
    ''' MaxChars columns. The formatted amount must be shorter than MaxChars.
    ''' </summary>
    Public Sub AddText(ByVal Text As String, ByVal Value As Decimal)

        Dim oText As String
        Dim oValue As String

        oText = Text
        ' The "#,##0.00" pattern uses the current culture's group and decimal separators. For
        ' example, 1234.5 becomes "1,234.50" (8 characters) in an English culture.
        oValue = Format(Value, "#,##0.00").Trim

        ' With MaxChars 40 and an 8-character amount, the text is cut or padded to 31 characters,
        ' so 31 + 1 + 8 = 40.
        If oText.Length + oValue.Length > Me.MaxChars Then
            'Tronca il testo
            oText = oText.Substring(0, Me.MaxChars - oValue.Length - 1)
        ElseIf oText.Length + oValue.Length = Me.MaxChars Then
            ' When text and amount together fill exactly MaxChars, one character is dropped to
            ' make room for the separating space.
            oText = oText.Substring(0, oText.Length - 1)
        Else
            oText = oText.PadRight(Me.MaxChars - oValue.Length - 1)
        End If

        Me.LastPanel.Addtext(oText & " " & oValue, Me.oFont, Me.oFontForeColor, Me.oFontBackColor)

    End Sub

#End Region

#Region "Display Cliente"

    Public Property DisplayText() As String
        Get
            Return (lblLine1.Text & lblLine2.Text)
        End Get
        Set(ByVal Value As String)

            If Value.Length > 20 Then
                lblLine1.Text = Value.Substring(0, 20)
                lblLine2.Text = Value.Substring(20, Math.Min(20, Value.Length - 20))
            Else
                lblLine1.Text = Value
                lblLine2.Text = ""
            End If

        End Set
    End Property

#End Region

End Class

''' <summary>
''' A page panel that holds printed lines as top-docked labels. It remembers the last font and
''' colours so that ConcatText can reuse them.
''' </summary>
Public Class clsPanelPage
    Inherits Panel

    Private oLastFont As Font = Nothing
    Private oLastForeColor As Color = Color.Black
    Private oLastBackColor As Color = Color.Transparent

    Public Sub New()

        Me.AutoScroll = False
        Me.AutoSize = True
        ' A page without an image grows and shrinks with its lines, so its height follows the
        ' text.
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink

    End Sub

    Public Sub New(ByVal Image As System.Drawing.Bitmap)

        Me.AutoScroll = False
        Me.AutoSize = False
        Me.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowOnly

        If Image Is Nothing = False Then
            ' A page with an image takes the bitmap's size and keeps it, and the bitmap is zoomed
            ' to fit as its background.
            Me.Size = Image.Size
        End If

        Me.BackgroundImage = Image
        Me.BackgroundImageLayout = ImageLayout.Zoom

    End Sub

    Public Sub Clear()
        Me.Controls.Clear()
    End Sub

    Public Sub ConcatText(ByVal Text As String)

        'Lo storico per il testo non è implementabile 
        If Me.Controls.Count = 0 Then
            ' On an empty page, the remembered font and colours are used. These are still the
            ' initial values if Addtext has never run on this page.
            Me.Addtext(Text, Me.oLastFont, Me.oLastForeColor, Me.oLastBackColor)
        Else
            ' Each new label is brought to the front, which puts it at index 0, so Controls(0) is
            ' the most recently added line.
            Dim oLabel As Label = Me.Controls(0)
            With oLabel
                .Text &= Text
            End With
        End If

    End Sub

    Public Sub Addtext(ByVal Text As String, ByVal Font As Font, ByVal ForeColor As Color, ByVal BackColor As Color)

        Dim oLabel As New Label()
        Me.oLastFont = Font
        ' The back colour passed in is only remembered for ConcatText, because the label itself is
        ' always given a transparent background.
        Me.oLastBackColor = BackColor
        Me.oLastForeColor = ForeColor

        oLabel.Text = Text
        oLabel.Font = Font
        oLabel.ForeColor = ForeColor
        oLabel.BackColor = Color.Transparent
        Me.Controls.Add(oLabel)

        Dim oSizeLbl As Size
        oSizeLbl = oLabel.Size

        oLabel.AutoSize = False
        ' The height is fixed at the size measured after the label is added, plus 4 pixels of
        ' spacing, before docking stretches the label to full width.
        oLabel.Height = oSizeLbl.Height + 4
        oLabel.Dock = DockStyle.Top
        oLabel.TextAlign = ContentAlignment.MiddleLeft
        oLabel.Visible = True
        ' Bringing each label to the front docks it below the previous lines, so lines appear in
        ' the order they were added.
        oLabel.BringToFront()

    End Sub

    Public ReadOnly Property IsFull() As Boolean
        Get
            Dim bReturn As Boolean = False
            ' Counts child controls, which are the line labels, so a page is full from its 74th
            ' line on.
            If Me.Controls.Count < 74 Then
                bReturn = False
            Else
                bReturn = True
            End If
            Return bReturn
        End Get
    End Property

End Class
