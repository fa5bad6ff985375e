' A self-drawn keyboard key control that paints a two-band dark gradient, an optional highlight
' border, a caption placed by key type, and an optional image. Multi keys hold three one-character
' entries in a keyed Collection (LOWER, UPPER, ALTGR), and the IsUpper and IsAltGr flags pick
' which entry becomes Text and Value. OnPaint draws all three entries, with the active one larger.
' A mouse-down calls PressButton, which toggles Checked when AllowCheck is set and then raises
' Pressed. Checked switches the internal style between Raised and Sunken and raises
' CheckedChanged, and most setters call Invalidate so the new state is repainted.
Option Explicit On
Imports System.ComponentModel

Public Class clsTastoStandard
    Inherits Control


#Region " Eventi "

    ''' <summary>
    ''' Raised by PressButton after any check toggle, so handlers already see the updated Checked
    ''' value.
    ''' </summary>
    Public Event Pressed(ByVal oTasto As clsTastoStandard)
    ''' <summary>
    ''' Raised only when Checked really changes, because the Checked setter returns early when the
    ''' value is the same.
    ''' </summary>
    Public Event CheckedChanged(ByVal oTasto As clsTastoStandard)

#End Region

#Region " Proprieta  "

    ''' <summary>
    ''' cText is the caption returned by Text and drawn by OnPaint, and cValue is what Value
    ''' returns. Normal keys keep the two equal. Special and Arrows keys can hold different strings,
    ''' because the Text setter writes only cText and the Value setter writes only cValue.
    ''' </summary>
    Private cText As String = ""
    Private cValue As String = ""
    ''' <summary>
    ''' The key type decides how the Text and Value setters treat their argument, whether IsUpper
    ''' and IsAltGr have any effect, and how OnPaint lays out the caption.
    ''' </summary>
    Enum EnumTipoTasto
        Normal = 1 'singolo valore 
        Arrows = 2 'singolo valore e freccia
        Special = 3 'singolo valore grande (Esc F1 F2 ...)
        Multi = 4 '3 valori (lower upper)altrgr 
    End Enum

    Private nTipoTasto As EnumTipoTasto = EnumTipoTasto.Normal
    ''' <summary>
    ''' Keyed Collection whose entries LOWER, UPPER and ALTGR are read by the Multi branches of
    ''' Text, Value, AllowAltGr and OnPaint. The constructor and the MultiValues setter both fill
    ''' all three keys.
    ''' </summary>
    Private oValues As New Collection
    Private lAllowCheck As Boolean = False
    Private lChecked As Boolean = False

    ''' <summary>
    ''' lUpper starts True, so a new Multi key shows its UPPER entry. The Text and Value setters
    ''' only match the three combinations where at most one flag is True; if both were True, no
    ''' branch matches and the caption is left unchanged.
    ''' </summary>
    Private lUpper As Boolean = True
    Private lAltGr As Boolean = False

    'Caratteristiche testo
    Private oForeColorText As Color = Color.WhiteSmoke
    Private oBackColorText As Color = Color.Black
    Private oTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
    Private oTextImageRelation As TextImageRelation = TextImageRelation.Overlay
    Private oDisableForeColor As Color = Color.CadetBlue
    Private oInactiveForeColor As Color = Color.LightSteelBlue

    'Caratteristiche immagine
    Private oImage As Image = Nothing
    Private oImageAlign As ContentAlignment = ContentAlignment.MiddleCenter

    'Caratteristiche grafiche
    Private oMyPushButtonState As VisualStyles.PushButtonState = VisualStyles.PushButtonState.Normal
    Enum DefVisualInternalStyle
        Raised = 1
        Sunken = 2
    End Enum
    ''' <summary>
    ''' Switched by the Checked setter; Sunken makes OnPaint swap the two gradient bands so the key
    ''' looks pushed in.
    ''' </summary>
    Private nVisualInternalStyle As DefVisualInternalStyle = DefVisualInternalStyle.Raised
    Private lLastPressed As Boolean = False


#End Region

#Region " New "

    ''' <summary>
    ''' Starts the key at 44 by 44 pixels and seeds the three entries with spaces, so every lookup
    ''' by key succeeds before MultiValues is assigned. A space ALTGR entry keeps AllowAltGr False
    ''' until a real character is supplied.
    ''' </summary>
    Public Sub New()
        ' Setta i parametri di base
        Size = New Size(44, 44)
        ' Collection.Add takes Item, Key, Before, After; the last two are passed as Nothing so the
        ' entries are appended in order.
        Values.Add(CType(" ", Object), "LOWER", CType(Nothing, Object), CType(Nothing, Object))
        Values.Add(CType(" ", Object), "UPPER", CType(Nothing, Object), CType(Nothing, Object))
        Values.Add(CType(" ", Object), "ALTGR", CType(Nothing, Object), CType(Nothing, Object))

    End Sub

#End Region

#Region " Proprieta "


    ''' <summary>
    ''' Packs the entries as lower, upper, AltGr, with a space for any missing key, so entries "a",
    ''' "A", "@" read back as "aA@". The setter takes characters 0, 1 and 2 and ignores any beyond
    ''' the third. It repaints but does not refresh cText or cValue, so Text keeps its old value
    ''' until Text, TipoTasto, IsUpper or IsAltGr is assigned again.
    ''' </summary>
    Public Property MultiValues() As String
        Get
            Dim cValues As String = ""
            If Values.Contains("LOWER") Then
                cValues = CType(Values("LOWER"), String)
            Else
                cValues = " "
            End If
            If Values.Contains("UPPER") Then
                cValues &= Values("UPPER")
            Else
                cValues &= " "
            End If
            If Values.Contains("ALTGR") Then
                cValues &= Values("ALTGR")
            Else
                cValues &= " "
            End If
            Return cValues
        End Get
        Set(ByVal value As String)
            ' A string shorter than three characters, or Nothing, is padded with spaces, so all
            ' three entries always exist. A space entry means "no AltGr".
            value = (value & "").PadRight(3)
            ' Clearing first is required because Collection.Add throws when a key is already
            ' present.
            Values.Clear()
            Try
                Values.Add(value.Substring(0, 1), "LOWER", Nothing, Nothing)
                Values.Add(value.Substring(1, 1), "UPPER", Nothing, Nothing)
                Values.Add(value.Substring(2, 1), "ALTGR", Nothing, Nothing)
                Me.Invalidate()

            Catch ex As Exception
                Dim erMsg As Exception = ex

            End Try

        End Set
    End Property

    Private Property Values() As Microsoft.VisualBasic.Collection
        Get
            Return oValues
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            oValues = Value
        End Set
    End Property

    ''' <summary>
    ''' For a Multi key the argument is ignored and the caption is reloaded from Values using the
    ''' flags. Example: LOWER "e", UPPER "E", lUpper True and lAltGr False, so assigning Text = "x"
    ''' gives both Text and Value "E". Normal keys copy the argument into both fields, and Special
    ''' and Arrows keys change only the caption.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return cText
        End Get
        Set(ByVal Value As String)
            If TipoTasto = EnumTipoTasto.Multi Then
                If Not IsUpper And Not IsAltGr Then
                    cValue = CType(Values("LOWER"), String)
                    cText = CType(Values("LOWER"), String)
                ElseIf IsUpper And Not IsAltGr Then
                    cValue = CType(Values("UPPER"), String)
                    cText = CType(Values("UPPER"), String)
                ElseIf Not IsUpper And IsAltGr Then
                    cValue = CType(Values("ALTGR"), String)
                    cText = CType(Values("ALTGR"), String)
                End If
            ElseIf TipoTasto = EnumTipoTasto.Normal Then
                cText = Value
                cValue = cText
            Else
                cText = Value
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the Text setter, except that Special and Arrows keys store the argument only in
    ''' cValue. This lets the drawn caption differ from the value the key reports.
    ''' </summary>
    Public Property Value() As String
        Get
            Return cValue
        End Get
        Set(ByVal Value As String)
            If TipoTasto = EnumTipoTasto.Multi Then
                If Not IsUpper And Not IsAltGr Then
                    cValue = CType(Values("LOWER"), String)
                    cText = CType(Values("LOWER"), String)
                ElseIf IsUpper And Not IsAltGr Then
                    cValue = CType(Values("UPPER"), String)
                    cText = CType(Values("UPPER"), String)
                ElseIf Not IsUpper And IsAltGr Then
                    cValue = CType(Values("ALTGR"), String)
                    cText = CType(Values("ALTGR"), String)
                End If
            ElseIf TipoTasto = EnumTipoTasto.Normal Then
                cText = Value
                cValue = cText
            Else
                cValue = Value
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Reassigning Text to itself after storing the type reruns the Text setter under the new type.
    ''' Switching to Multi loads the entry chosen by the flags, and switching to Normal copies the
    ''' current caption into Value.
    ''' </summary>
    Public Property TipoTasto() As EnumTipoTasto
        Get
            Return nTipoTasto
        End Get
        Set(ByVal Value As EnumTipoTasto)
            nTipoTasto = Value
            Text = Text
        End Set
    End Property

    ''' <summary>
    ''' The toggle happens before Pressed is raised, so a Pressed handler reads the state that
    ''' results from this press.
    ''' </summary>
    Private Sub PressButton()
        If AllowCheck Then Checked = Not Checked
        RaiseEvent Pressed(Me)

    End Sub

    Public Property AllowCheck() As Boolean
        Get
            Return lAllowCheck
        End Get
        Set(ByVal Value As Boolean)
            lAllowCheck = Value
        End Set
    End Property

    ''' <summary>
    ''' The early return stops a repaint and the CheckedChanged event when the state does not
    ''' change. Only nVisualInternalStyle differs between the two branches, and that is what OnPaint
    ''' uses to choose the band colours.
    ''' </summary>
    Public Property Checked() As Boolean
        Get
            Return lChecked
        End Get
        Set(ByVal Value As Boolean)
            If lChecked = Value Then Return
            lChecked = Value
            If lChecked Then
                ' "Premuto"
                oForeColorText = Color.WhiteSmoke
                nVisualInternalStyle = DefVisualInternalStyle.Sunken
            Else
                ' "Non premuto"
                oForeColorText = Color.WhiteSmoke
                nVisualInternalStyle = DefVisualInternalStyle.Raised
            End If
            Invalidate()
            ' Raised after Invalidate, so handlers run with the field and the visual style already
            ' updated.
            RaiseEvent CheckedChanged(Me)
        End Set
    End Property


    '''<summary>
    ''' Determina se il tasto può avere caratteristiche upper/lower
    '''</summary>
    Public ReadOnly Property AllowUpperLower() As Boolean
        Get
            ' Upper and lower case apply only to Normal and Multi keys; the IsUpper setter does
            ' nothing for the other types.
            Return (TipoTasto = EnumTipoTasto.Normal) Or (TipoTasto = EnumTipoTasto.Multi)
        End Get
    End Property

    '''<summary>
    ''' Determina se il tasto può avere caratteristiche AltGr
    '''</summary>
    Public ReadOnly Property AllowAltGr() As Boolean
        Get
            ' AndAlso checks Contains before indexing, because indexing a missing key throws.
            ' After trimming, an ALTGR entry that is only a space counts as empty, so the key
            ' offers no AltGr.
            Return TipoTasto = EnumTipoTasto.Multi AndAlso Values.Contains("ALTGR") AndAlso Values("ALTGR").ToString.Trim <> ""
        End Get
    End Property

    '''<summary>
    ''' Imposta\legge lo stato attuale del valore AltGr
    '''</summary>
    Public Property IsAltGr() As Boolean
        Get
            Return lAltGr
        End Get
        Set(ByVal Value As Boolean)
            ' Setting True works only on a Multi key with a non-blank ALTGR entry; any other
            ' request goes to the Else branch and clears the flag. The flags are set before Text
            ' so the Text setter takes its ALTGR branch, and the argument passed to Text is
            ' ignored for Multi keys.
            If AllowAltGr And Value And Values.Contains("ALTGR") Then
                lAltGr = Value
                lUpper = False
                Text = CType(Me.Values.Item("ALTGR"), String)
            Else
                ' Clearing resets the flag, and a Multi key reloads Text and Value from the
                ' current flags.
                lAltGr = False
                If TipoTasto = EnumTipoTasto.Multi Then Text = Text
            End If
            Invalidate()
        End Set
    End Property

    '''<summary>
    ''' Imposta\legge lo stato attuale dell'uso del maiuscolo
    '''</summary>
    Public Property IsUpper() As Boolean
        Get
            Return lUpper
        End Get
        Set(ByVal Value As Boolean)
            ' Ignored for Special and Arrows keys. For a Normal key the current caption is
            ' converted, so "a" becomes "A", and the Text setter copies it into Value as well. For
            ' a Multi key the converted string is discarded, because the Text setter reloads the
            ' entry chosen by the flags.
            If AllowUpperLower Then
                lUpper = Value
                If TipoTasto = EnumTipoTasto.Normal Then
                    If lUpper Then
                        Me.Text = cText.ToUpper
                    Else
                        Me.Text = cText.ToLower
                    End If
                ElseIf TipoTasto = EnumTipoTasto.Multi Then
                    ' Clearing AltGr when switching to upper case lets the Text setter match its
                    ' UPPER branch. Setting False leaves AltGr as it was, so a key in AltGr mode
                    ' stays there.
                    If Value Then lAltGr = False
                    If lUpper Then
                        Me.Text = cText.ToUpper
                    Else
                        Me.Text = cText.ToLower
                    End If
                End If
                Invalidate()
            End If
        End Set
    End Property

#End Region

#Region " Metodi "
    ''' <summary>
    ''' Paints everything itself: a black background, two gradient bands inside a rectangle inset by
    ''' one pixel, an optional border, the caption by key type, then the image on top. With a 44 by
    ''' 44 client area, ButtonRect is (1,1,42,42); the top band is 21 rows tall starting at y 1, and
    ''' the bottom band starts at y 22 and is 22 rows tall.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim grfx As Graphics = pevent.Graphics
        grfx.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        grfx.FillRectangle(Brushes.Black, Me.ClientRectangle)
        Dim ButtonPen As Pen = Pens.White
        Dim colStart As Color
        Dim colEnd As Color
        Dim brush As Drawing2D.LinearGradientBrush
        Dim grfxRect As Rectangle
        Dim lDarkEffect As Boolean
        Dim ButtonRect As Rectangle
        Dim nDistance As Long

        ButtonRect = New Rectangle(Me.ClientRectangle.Left + 1, Me.ClientRectangle.Top + 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
        grfxRect = New Rectangle(0, 0, 0, 0)

        ' The dark look is used when the key is Sunken (checked) or in the Pressed state, and it
        ' swaps the colour pairs so the top band is near-black and the bottom band is lighter.
        lDarkEffect = nVisualInternalStyle = DefVisualInternalStyle.Sunken Or Me.MyPushButtonState = VisualStyles.PushButtonState.Pressed

        ' Draws first gradient.
        If Not lDarkEffect Then
            colStart = Color.FromArgb(255, 136, 136, 136)
            colEnd = Color.FromArgb(255, 100, 100, 100)
            grfxRect = New Rectangle(ButtonRect.Left, ButtonRect.Top, ButtonRect.Width, CType(Int(ButtonRect.Height / 2), Integer))
        Else
            colStart = Color.FromArgb(255, 2, 2, 2)
            colEnd = Color.FromArgb(255, 10, 10, 10)
            grfxRect = New Rectangle(ButtonRect.Left, ButtonRect.Top, ButtonRect.Width, CType(Int(ButtonRect.Height / 2), Integer))
        End If

        brush = New Drawing2D.LinearGradientBrush(grfxRect, colStart, colEnd, Drawing2D.LinearGradientMode.Vertical)
        grfx.FillRectangle(brush, grfxRect)
        brush.Dispose()

        If Not lDarkEffect Then
            colStart = Color.FromArgb(255, 10, 10, 10)
            colEnd = Color.FromArgb(255, 2, 2, 2)
            grfxRect = New Rectangle(ButtonRect.Left, CType((ButtonRect.Top + Int(ButtonRect.Height / 2)), Integer), ButtonRect.Width, CType(Int(ButtonRect.Height / 2) + 1, Integer))
        Else
            colStart = Color.FromArgb(255, 100, 100, 100)
            colEnd = Color.FromArgb(255, 136, 136, 136)
            grfxRect = New Rectangle(ButtonRect.Left, CType((ButtonRect.Top + Int(ButtonRect.Height / 2)), Integer), ButtonRect.Width, CType(Int(ButtonRect.Height / 2) + 1, Integer))
        End If
        brush = New Drawing2D.LinearGradientBrush(grfxRect, colStart, colEnd, Drawing2D.LinearGradientMode.Vertical)
        grfx.FillRectangle(brush, grfxRect)
        brush.Dispose()

        ' The orange border uses the same rectangle for the Hot or Pressed state and for
        ' lLastPressed, drawn one pixel in from the edge.
        If MyPushButtonState = VisualStyles.PushButtonState.Hot Or MyPushButtonState = VisualStyles.PushButtonState.Pressed Then
            Using oPennaBordo As New Pen(Color.FromArgb(255, 248, 180, 48))
                pevent.Graphics.DrawRectangle(oPennaBordo, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            End Using
        ElseIf lLastPressed Then
            Using oPennaBordo As New Pen(Color.FromArgb(255, 248, 180, 48))
                pevent.Graphics.DrawRectangle(oPennaBordo, 1, 1, Me.ClientRectangle.Width - 2, Me.ClientRectangle.Height - 2)
            End Using
        End If


        nDistance = 4
        ButtonRect.Inflate(2, 2)
        Dim zDimensioni As Size = TextRenderer.MeasureText(Text, Font)
        Dim oTextPosizione As Object = New Point(CType((((ButtonRect.Width - zDimensioni.Width) / 2) + 2), Integer), CType((((ButtonRect.Height - zDimensioni.Height) / 2) - 1), Integer))
        Select Case TipoTasto
            Case EnumTipoTasto.Special

                ' Special keys draw their caption at a fixed 4-pixel offset from the top-left
                ' corner instead of centring it.
                oTextPosizione = New Point(CType(nDistance, Integer), CType(nDistance, Integer))
                If Me.Enabled Then
                    Using oPennello As New SolidBrush(ForeColor)
                        pevent.Graphics.DrawString(Text, Font, oPennello, oTextPosizione)
                    End Using
                Else
                    Using oPennello As New SolidBrush(DisableForeColor)
                        pevent.Graphics.DrawString(Text, Font, oPennello, oTextPosizione)
                    End Using
                End If


            Case EnumTipoTasto.Normal, EnumTipoTasto.Arrows
                ' Centred on the whole control. Example: width 44 with text 20 pixels wide gives x
                ' = 13; height 44 with text 15 pixels tall gives 14.5, which CType rounds to the
                ' even value 14.
                oTextPosizione = New Point(CType((((Me.Width - zDimensioni.Width) / 2) + 1), Integer), CType((((Me.Height - zDimensioni.Height) / 2)), Integer))
                If Me.Enabled Then
                    Using oPennello As New SolidBrush(ForeColor)
                        pevent.Graphics.DrawString(Text, Font, oPennello, oTextPosizione)
                    End Using
                Else
                    Using oPennello As New SolidBrush(DisableForeColor)
                        pevent.Graphics.DrawString(Text, Font, oPennello, oTextPosizione)
                    End Using
                End If
            ' All three entries are drawn: LOWER at bottom-left, UPPER at top-left, ALTGR at
            ' bottom-right. The active entry uses a font one point larger in ForeColor, or
            ' DisableForeColor when the control is disabled. The other entries use the control
            ' Font in InactiveForeColor, whether or not the control is enabled.
            Case EnumTipoTasto.Multi
                Dim cTestoPiccolo As String = ""
                Dim oFontPiccolo As Font
                Dim oColorePiccolo As Color = ForeColor

                ' Ciclo su tutti i valori
                If Values.Contains("LOWER") Then
                    If Not IsUpper And Not IsAltGr Then
                        ' Creo grande perchè valore attivo
                        ' e con minuscolo
                        If Font.Bold Then
                            oFontPiccolo = New Font(Font.FontFamily, Font.Size + 1, FontStyle.Bold)
                        Else
                            oFontPiccolo = New Font(Font.FontFamily, Font.Size + 1, FontStyle.Regular)
                        End If
                        If Me.Enabled = True Then
                            oColorePiccolo = ForeColor
                        Else
                            oColorePiccolo = Me.DisableForeColor
                        End If
                    Else
                        ' Creo piccolo perchè non attivo
                        oColorePiccolo = InactiveForeColor
                        oFontPiccolo = Font
                    End If
                    'Carattere minuscolo
                    cTestoPiccolo = CType(Values("LOWER"), String)
                    ' The active caption Text is measured, not cTestoPiccolo, so the vertical
                    ' placement of this entry follows the height of the caption currently
                    ' selected.
                    zDimensioni = TextRenderer.MeasureText(Text, oFontPiccolo)
                    oTextPosizione = New Point(CType(nDistance, Integer), CType((Me.Height - zDimensioni.Height - nDistance), Integer))
                    Using oPennelloPiccolo As New SolidBrush(oColorePiccolo)
                        pevent.Graphics.DrawString(cTestoPiccolo, oFontPiccolo, oPennelloPiccolo, oTextPosizione)
                    End Using
                    ' Only a font created in this branch is disposed; the control's own Font is
                    ' shared and must stay alive.
                    If oFontPiccolo IsNot Font Then oFontPiccolo.Dispose()
                End If
                If Values.Contains("UPPER") Then
                    If IsUpper And Not IsAltGr Then
                        ' Creo grande perchè si tratta di valore sinistro 
                        ' e con maiuscolo
                        If Font.Bold Then
                            oFontPiccolo = New Font(Font.FontFamily, Font.Size + 1, FontStyle.Bold)
                        Else
                            oFontPiccolo = New Font(Font.FontFamily, Font.Size + 1, FontStyle.Regular)
                        End If
                        If Me.Enabled = True Then
                            oColorePiccolo = ForeColor
                        Else
                            oColorePiccolo = DisableForeColor
                        End If
                    Else
                        oColorePiccolo = InactiveForeColor
                        oFontPiccolo = Font
                    End If
                    cTestoPiccolo = CType(Values("UPPER"), String)
                    zDimensioni = TextRenderer.MeasureText(Text, oFontPiccolo)
                    oTextPosizione = New Point(CType(nDistance, Integer), CType(nDistance, Integer))
                    Using oPennelloPiccolo As New SolidBrush(oColorePiccolo)
                        pevent.Graphics.DrawString(cTestoPiccolo, oFontPiccolo, oPennelloPiccolo, oTextPosizione)
                    End Using
                    If oFontPiccolo IsNot Font Then oFontPiccolo.Dispose()
                End If

                If Values.Contains("ALTGR") Then
                    If Not IsUpper And IsAltGr Then
                        ' Creo grande perchè si tratta di valore destro 
                        ' e con Alt-Gr
                        If Font.Bold Then
                            oFontPiccolo = New Font(Font.FontFamily, Font.Size + 1, FontStyle.Bold)
                        Else
                            oFontPiccolo = New Font(Font.FontFamily, Font.Size + 1, FontStyle.Regular)
                        End If
                        If Me.Enabled = True Then
                            oColorePiccolo = ForeColor
                        Else
                            oColorePiccolo = DisableForeColor
                        End If
                    Else
                        oColorePiccolo = InactiveForeColor
                        oFontPiccolo = Font
                    End If
                    cTestoPiccolo = CType(Values("ALTGR"), String)
                    zDimensioni = TextRenderer.MeasureText(Text, oFontPiccolo)
                    ' The right-hand position subtracts the measured width of Text plus the
                    ' 4-pixel margin, so it follows the width of the active caption, not of the
                    ' AltGr character.
                    oTextPosizione = New Point(CType(((Me.Width - zDimensioni.Width - nDistance)), Integer), CType(((Me.Height - zDimensioni.Height - nDistance)), Integer))
                    Using oPennelloPiccolo As New SolidBrush(oColorePiccolo)
                        pevent.Graphics.DrawString(cTestoPiccolo, oFontPiccolo, oPennelloPiccolo, oTextPosizione)
                    End Using
                    If oFontPiccolo IsNot Font Then oFontPiccolo.Dispose()
                End If
        End Select

        ' Images use a 2-pixel margin from the edges, while captions use 4.
        nDistance = 2
        If Not Image Is Nothing Then
            Dim um As New Point(0, 0)
            ' Each alignment maps to a corner, edge or centre. Example: MiddleCenter on a 44 by 44
            ' key with a 16 by 16 image places it at (14,14).
            Select Case Me.ImageAlign
                Case ContentAlignment.BottomCenter
                    um = New Point(CType(((Me.Width - Me.Image.Width) / 2), Integer), CType(((Me.Height - Me.Image.Height) - nDistance), Integer))
                Case ContentAlignment.BottomLeft
                    um = New Point(CType(nDistance, Integer), CType(((Me.Height - Me.Image.Height) - nDistance), Integer))
                Case ContentAlignment.BottomRight
                    um = New Point(CType(((Me.Width - Me.Image.Width) - nDistance), Integer), CType(((Me.Height - Me.Image.Height) - nDistance), Integer))
                Case ContentAlignment.MiddleCenter
                    um = New Point(CType(((Me.Width - Me.Image.Width) / 2), Integer), CType(((Me.Height - Me.Image.Height) / 2), Integer))
                Case ContentAlignment.MiddleLeft
                    um = New Point(CType(nDistance, Integer), CType(((Me.Height - Me.Image.Height) / 2), Integer))
                Case ContentAlignment.MiddleRight
                    um = New Point(CType(((Me.Width - Me.Image.Width) - nDistance), Integer), CType(((Me.Height - Me.Image.Height) / 2), Integer))
                Case ContentAlignment.TopCenter
                    um = New Point(CType(((Me.Width - Me.Image.Width) / 2), Integer), CType(nDistance, Integer))
                Case ContentAlignment.TopLeft
                    um = New Point(CType(nDistance, Integer), CType(nDistance, Integer))
                Case ContentAlignment.TopRight
                    um = New Point(CType(((Me.Width - Me.Image.Width) - nDistance), Integer), CType(nDistance, Integer))
            End Select
            ' The image is drawn at its own pixel size and is never scaled to fit the key.
            pevent.Graphics.DrawImage(Image, um.X, um.Y, Me.Image.Width, Me.Image.Height)
        End If


    End Sub

    ''' <summary>
    ''' Used for the caption and for the active Multi entry while the control is disabled.
    ''' </summary>
    Public Property DisableForeColor() As System.Drawing.Color
        Get
            Return oDisableForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            oDisableForeColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Colour used for the Multi entries that are not currently selected.
    ''' </summary>
    Public Property InactiveForeColor() As System.Drawing.Color
        Get
            Return oInactiveForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            oInactiveForeColor = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' OnPaint chooses colours from Enabled, so a change in enabled state needs a repaint.
    ''' </summary>
    Private Sub DisableChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.EnabledChanged
        Invalidate()
    End Sub

    ''' <summary>
    ''' The key fires on mouse-down for any button, not on click, so Pressed is raised before the
    ''' button is released.
    ''' </summary>
    Private Sub MyOnMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        PressButton()
    End Sub


    ''' <summary>
    ''' While the control is disabled, any assigned state is replaced by Disabled, so OnPaint never
    ''' shows a Hot or Pressed look on a disabled key.
    ''' </summary>
    Private Property MyPushButtonState() As VisualStyles.PushButtonState
        Get
            Return oMyPushButtonState
        End Get
        Set(ByVal Value As VisualStyles.PushButtonState)
            If Me.Enabled Then
                oMyPushButtonState = Value
            Else
                oMyPushButtonState = VisualStyles.PushButtonState.Disabled
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning an image repaints at once; Nothing removes it, because OnPaint skips drawing when
    ''' Image is Nothing.
    ''' </summary>
    Public Property Image() As Image
        Get
            Return oImage
        End Get
        Set(ByVal Value As Image)
            oImage = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only the nine ContentAlignment values handled in OnPaint position the image; a change
    ''' repaints the key.
    ''' </summary>
    Public Property ImageAlign() As ContentAlignment
        Get
            Return oImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            oImageAlign = Value
            Invalidate()
        End Set
    End Property

#End Region

End Class
