' Two WinForms controls. clsTextBoxNumber is a masked text box that holds a decimal value, reading
' the last comma in its text as the decimal separator and dots as grouping. Its key handlers
' bypass normal mask editing: they work out the new value and write it through Number, and
' Number's setter rebuilds Text from Mask. Click and focus select the whole text and raise a flag,
' so the next numpad digit in OnKeyDown replaces the whole value. clsTrasparentButton is a flat,
' borderless button that hands an assigned image to a clsIrregular helper to set its background
' and region, and can paint a translucent gradient ellipse over itself.
Imports System.Windows.Forms

Public Class clsTextBoxNumber
    Inherits System.Windows.Forms.MaskedTextBox

    ''' <summary>
    ''' Set by OnClick and OnGotFocus when they select the whole text; OnKeyDown clears it on the
    ''' next key, so only the first key after that selection can replace the value with a numpad
    ''' digit.
    ''' </summary>
    Private lSelectionFull As Boolean = False

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        lSelectionFull = True
        ' SelectAll runs after the base click handling, so whatever caret position that handling
        ' set is replaced by a full selection.
        Me.SelectAll()
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' When the mask is already full, focus leaves the selection alone and does not raise the
        ' flag.
        If Not Me.MaskFull Then
            lSelectionFull = True
            Me.SelectAll()
        End If
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Every press starts as handled, so the mask never inserts a character on its own; digits
        ' reach the base only through the explicit MyBase.OnKeyPress calls in the decimal part,
        ' and other characters are dropped.
        e.Handled = True
        If e.KeyChar = "." Or e.KeyChar = "," Then
            If Me.Mask.Contains(".") Then
                ' With a decimal placeholder in the mask, either separator key selects the decimal
                ' digits, for example Text " 1.234,50" gives SelectionStart 7 and SelectionLength
                ' 2, selecting "50".
                Me.SelectionStart = Me.Text.LastIndexOf(",") + 1
                Me.SelectionLength = Me.Text.Length - Me.SelectionStart
                e.Handled = True
            Else
                ' Without a decimal placeholder, the typed separator is spliced into Text at the
                ' caret.
                Me.Text = Text.Substring(0, Me.SelectionStart) & e.KeyChar & Me.Text.Substring(Me.SelectionStart)
                e.Handled = True
            End If
        ElseIf IsNumeric(e.KeyChar) Then

            Dim sLeftNumber As String = ""
            ' sLeftNumber is the integer part with its dots and any leading padding, either the
            ' text before the last comma or the whole trimmed text.
            If Me.Text.Contains(",") Then
                sLeftNumber = Me.Text.Substring(0, Me.Text.LastIndexOf(","))
            Else
                sLeftNumber = Me.Text.Trim
            End If

            If Me.Text.Contains(",") Then
                Dim sRightNumber As String = Me.Text.Substring(Me.Text.LastIndexOf(","))
                ' When the caret is past the comma, the digit is typed into the decimals by the
                ' base mask instead of going through Number.
                If Me.SelectionStart > Me.Text.LastIndexOf(",") Then

                    If Me.SelectionLength > 0 Then
                        Dim lastString As Object = sRightNumber
                        ' The decimal part is captured before the press and compared after
                        ' DoEvents has let the base apply it; if it is unchanged, the press is
                        ' passed to the base a second time.
                        MyBase.OnKeyPress(e)
                        Application.DoEvents()
                        sRightNumber = Me.Text.Substring(Me.Text.LastIndexOf(","))
                        If sRightNumber = lastString Then
                            MyBase.OnKeyPress(e)
                        End If
                    Else
                        MyBase.OnKeyPress(e)
                    End If
                Else
                    ' The caret is in the integer part. With the whole text selected, the value
                    ' becomes the digit plus as many zero decimals as the current decimal part
                    ' has, for example a 7 with ",00" builds "7,00", parsed with the current
                    ' culture.
                    If Me.SelectionLength >= Me.Text.Length Then
                        Me.Number = Decimal.Parse(Integer.Parse(e.KeyChar.ToString).ToString.Trim + "," + "0".PadRight(sRightNumber.Length - 1, "0"c))
                    Else
                        ' Otherwise the digit is appended to the end of the integer digits,
                        ' wherever the caret is: Substring(1) drops the first text character, so "
                        ' 12" with ",50" and a typed 3 gives "123,50".
                        Me.Number = Decimal.Parse(sLeftNumber.Substring(1).Replace(".", "") + e.KeyChar + sRightNumber)
                    End If

                    Me.Refresh()
                    Me.SelectionLength = 0
                    ' Putting the caret just before the comma means the next integer digit is also
                    ' appended there.
                    Me.SelectionStart = Me.Text.LastIndexOf(",")
                    e.Handled = True
                End If
            Else
                If Me.SelectionLength >= Me.Text.Length Then
                    'RimozioneTestoFinale
                    If IsNumeric(e.KeyChar.ToString & "") Then
                        ' Without a comma and with the whole text selected, the digit becomes the
                        ' whole value.
                        Me.Number = CLng(e.KeyChar.ToString & "")
                    End If
                    Me.Refresh()
                    Me.SelectionLength = 0
                    Me.SelectionStart = Me.Text.Length
                    Me.Refresh()
                ElseIf Me.Mask.Contains(",") OrElse Me.Mask.Contains(".") Then
                    If IsNumeric(sLeftNumber.Replace(".", "") & e.KeyChar) Then
                        ' The digit is appended to the integer digits with dots removed, for
                        ' example "1.234" and a typed 5 give 12345, which the Number setter
                        ' formats back into the mask.
                        Me.Number = CLng(sLeftNumber.Replace(".", "") & e.KeyChar)
                        Me.Refresh()
                        Me.SelectionLength = 0
                        Me.SelectionStart = Me.Text.Length
                        Me.Refresh()
                    End If
                Else
                    If IsNumeric(sLeftNumber.Replace(".", "") & e.KeyChar) Then
                        Me.Number = CLng(sLeftNumber.Replace(".", "") & e.KeyChar)
                        Me.Refresh()
                        Me.SelectionLength = 0
                        Me.SelectionStart = Me.Text.Length
                        Me.Refresh()
                    End If
                End If
                e.Handled = True
            End If

        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only the first key after a click or focus selection is checked here; numpad digits
        ' replace the value, while top-row digits continue to OnKeyPress, whose full-selection
        ' branches give the same result.
        If lSelectionFull Then
            lSelectionFull = False
            e.Handled = False
            Dim lHasComma As Boolean = Me.Text.Contains(",")
            Dim lNumPadDigit As Boolean = True


            Select Case e.KeyValue
                Case System.Windows.Forms.Keys.NumPad0
                    Me.Number = 0
                Case System.Windows.Forms.Keys.NumPad1
                    Me.Number = 1
                Case System.Windows.Forms.Keys.NumPad2
                    Me.Number = 2
                Case System.Windows.Forms.Keys.NumPad3
                    Me.Number = 3
                Case System.Windows.Forms.Keys.NumPad4
                    Me.Number = 4
                Case System.Windows.Forms.Keys.NumPad5
                    Me.Number = 5
                Case System.Windows.Forms.Keys.NumPad6
                    Me.Number = 6
                Case System.Windows.Forms.Keys.NumPad7
                    Me.Number = 7
                Case System.Windows.Forms.Keys.NumPad8
                    Me.Number = 8
                Case System.Windows.Forms.Keys.NumPad9
                    Me.Number = 9
                Case Else
                    lNumPadDigit = False

            End Select
            If lNumPadDigit Then
                ' Suppressing the KeyPress keeps OnKeyPress from appending the same digit to the
                ' value just set.
                e.SuppressKeyPress = True
                If lHasComma Then
                    ' The caret goes just before the comma, or to the end when there is none,
                    ' ready for more integer digits.
                    Me.SelectionStart = Me.Text.LastIndexOf(",")
                Else
                    Me.SelectionStart = Me.Text.Length
                End If
                Me.SelectionLength = 0
            End If
        End If
        If e.KeyData = Keys.End Then
            ' End steps through the value: from the integer part to the comma, from the comma to
            ' the first decimal, and from inside the decimals on to the base. With no comma,
            ' LastIndexOf gives -1, so End always goes to the base.
            If Me.SelectionStart > Me.Text.LastIndexOf(",") Then
                MyBase.OnKeyDown(e)
            ElseIf Me.SelectionStart = Me.Text.LastIndexOf(",") Then
                Me.SelectionStart = Me.Text.LastIndexOf(",") + 1
            Else
                Me.SelectionStart = Me.Text.LastIndexOf(",")
                Me.SelectionLength = 0
                e.Handled = True
            End If
            Exit Sub
        ElseIf e.KeyData = Keys.Home Then
            ' Home inside the decimals selects the integer digits if something is selected, and
            ' otherwise selects from just after the comma to the end.
            If Me.SelectionStart > Me.Text.LastIndexOf(",") And Me.Text.Contains(",") Then
                Dim iNum As Integer = 0
                Dim iFirstPos As Integer = 0
                Dim iLength As Integer = 0
                If Me.SelectionLength > 0 Then
                    ' The scan finds the index of the first digit, skipping padding and dots; if
                    ' there is no digit, iFirstPos stays 0. For " 1.234,50" it finds 1, and the
                    ' selection becomes "1.234", length 6 - 1 = 5.
                    For Each c As String In Me.Text
                        If IsNumeric(c) Then
                            iFirstPos = iNum
                            Exit For
                        Else
                            iNum = iNum + 1
                        End If
                    Next
                    iLength = Me.Text.LastIndexOf(",") - iFirstPos
                    Me.SelectionStart = iFirstPos
                    Me.SelectionLength = iLength
                    e.Handled = True
                Else
                    iFirstPos = Me.Text.LastIndexOf(",") + 1
                    iLength = Me.Text.Length - iFirstPos + 1
                    Me.SelectionStart = iFirstPos
                    Me.SelectionLength = iLength
                    e.Handled = True
                End If
            Else
                Dim iNum As Integer = 0
                Dim iFirstPos As Integer = 0
                Dim iLength As Integer = 0
                For Each c As String In Me.Text
                    If IsNumeric(c) Then
                        iFirstPos = iNum
                        Exit For
                    Else
                        iNum = iNum + 1
                    End If
                Next
                If Me.Text.Contains(",") Then
                    iLength = Me.Text.LastIndexOf(",") - iFirstPos
                Else
                    iLength = Me.Text.Length - iFirstPos
                End If
                ' A second Home, when the integer digits are already selected exactly, goes to the
                ' base; the first Home only makes that selection.
                If iFirstPos = Me.SelectionStart And iLength = Me.SelectionLength And Me.SelectionLength > 0 Then
                    MyBase.OnKeyDown(e)
                Else
                    Me.SelectionStart = iFirstPos
                    Me.SelectionLength = iLength
                    e.Handled = True
                End If
            End If
            Exit Sub
        ElseIf e.KeyData = Keys.Back Then
            If Me.Text.Contains(",") Then
                ' Backspace inside the decimals is left to the base mask; anywhere else the value
                ' is rebuilt without the character left of the caret.
                If Me.SelectionStart > Me.Text.LastIndexOf(",") Then
                    MyBase.OnKeyDown(e)
                Else

                    Dim dNumber As Decimal = Me.Number
                    ' dRemove is the fractional part, carried unchanged into the rebuilt value.
                    Dim dRemove As Object = dNumber - Int(dNumber)
                    Dim dleftnumber As Decimal = Me.NumberLeftPos
                    Dim drightnumber As Decimal = Me.NumberRightPos
                    Dim dnewnumber As Decimal = 0
                    ' With the caret on the comma, only the integer part before the removed digit
                    ' remains, for example " 1.234,50" becomes 123 + 0.50 = 123.50.
                    If Me.SelectionStart = Me.Text.LastIndexOf(",") Then
                        dnewnumber = dleftnumber + dRemove
                    Else
                        Dim sRightDigits As String = Me.Text.Substring(Me.SelectionStart, Me.Text.LastIndexOf(",") - Me.SelectionStart).Replace(".", "").Trim
                        ' The digits between the caret and the comma are shifted back in. For
                        ' example, caret at 5 in " 1.234,50": left " 1.2" gives 12, right "4"
                        ' gives 4, so 12 * 10 + 4 + 0.50 = 124.50 and the "3" is gone.
                        dnewnumber = (dleftnumber * CDec(10 ^ sRightDigits.Length)) + drightnumber + dRemove
                    End If
                    Me.Number = dnewnumber
                    Me.SelectionLength = 0
                    Me.SelectionStart = Me.Text.LastIndexOf(",")
                End If
            Else
                'RimozioneTestoFinale
                Dim dRemove As Object = Me.Number
                Dim dleftnumber As Decimal = Me.NumberLeftPos
                Dim drightnumber As Decimal = Me.NumberRightPos
                Dim dnewnumber As Decimal = 0
                ' Without a comma, a caret at the end leaves only the left digits, for example
                ' "1.234" gives 123.
                If Me.SelectionStart = Me.Text.Length Then
                    dnewnumber = dleftnumber
                Else
                    Dim sRightDigits As String = Me.Text.Substring(Me.SelectionStart).Replace(".", "").Trim
                    dnewnumber = (dleftnumber * CDec(10 ^ sRightDigits.Length)) + drightnumber
                End If
                Me.Number = dnewnumber
                Me.SelectionLength = 0
                Me.SelectionStart = Me.Text.Length
            End If
            Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Private ReadOnly Property NumberLeftPos() As Decimal
        Get
            ' Returns the digits before the character left of the caret, dots removed, read with
            ' Val; a caret at 0 gives 0.
            If Me.SelectionStart = 0 Then
                Return 0
            Else
                Dim sResult As String = ""
                If Me.Text.Contains(",") Then
                    sResult = Me.Text.Substring(0, Me.SelectionStart - 1)
                Else
                    sResult = Me.Text.Substring(0, Me.SelectionStart - 1)
                End If
                sResult = sResult.Replace(".", "").Trim
                Return Val(sResult)
            End If
        End Get
    End Property

    Private ReadOnly Property NumberRightPos() As Decimal
        Get
            ' Returns the digits from the caret up to the last comma after it, or to the end of
            ' the text, dots removed; a caret at 0 gives 0.
            If Me.SelectionStart = 0 Then
                Return 0
            Else
                Dim sResult As String = Me.Text.Substring(Me.SelectionStart)
                If sResult.Contains(",") Then
                    sResult = sResult.Substring(0, sResult.LastIndexOf(","))
                    sResult = sResult.Replace(".", "").Trim
                Else
                    sResult = sResult.Replace(".", "").Trim
                End If
                Return Val(sResult)
            End If
        End Get
    End Property

    Public Property Number() As Decimal
        Get
            ' Text that is not numeric once the dots are removed, such as only prompts, reads
            ' as 0. Mono's Text still holds the prompt characters inside the box's TextChanged
            ' ("___.___._17"), where .NET has spaces: they read as spaces here too.
            If IsNumeric(Me.Text.Replace(Me.PromptChar, " "c).Replace(".", "")) Then
                ' Dots are dropped and the comma becomes a period because Val reads only the
                ' period as a decimal point, for example " 1.234,50" becomes "1234.50", which is
                ' 1234.5.
                Return Val(Me.Text.Replace(Me.PromptChar, " "c).Trim.Replace(".", "").Replace(",", "."))
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Decimal)
            ' A blank mask leaves Text untouched. Otherwise the value is formatted with Mask as
            ' the format string, the unused leading part of the mask is prefixed with its commas
            ' turned to dots, # becomes the prompt character, and a prompt followed by "0,"
            ' becomes two prompts.
            If Me.Mask.Trim <> "" Then
                Me.Text = (((Me.Mask.Substring(0, System.Math.Max(0, Me.Mask.Length - Len(Format(value, Me.Mask))))).Replace(",", ".")) + Format(value, Me.Mask)).Replace("#", Me.PromptChar).Replace(Me.PromptChar & "0,", Me.PromptChar & Me.PromptChar & ",")
            End If

        End Set
    End Property

    Public Overridable Shadows Property Mask() As String
        Get
            Return MyBase.Mask
        End Get
        Set(value As String)
            Dim oNum As Decimal = 0

            Try
                ' The value is read before the mask changes and written back afterwards, so it
                ' keeps its value in the new layout; if the read fails, it falls back to 0.
                oNum = Me.Number
            Catch ey As Exception

            End Try

            MyBase.Mask = value
            Me.Number = oNum
        End Set
    End Property

    Private _TabRaisesEvents As Boolean = False
    Private _EnterRaisesEvents As Boolean = False

    ''' <summary>
    ''' When a flag is on, Tab, Shift+Tab or Enter is treated as an input key, so the control
    ''' receives it as a key event instead of the form using it for navigation.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.Tab Then
            Return (Me._TabRaisesEvents)
        ElseIf keyData = Keys.Enter Then
            Return (Me._EnterRaisesEvents)
        ElseIf keyData = (Keys.Shift Or Keys.Tab) Then
            Return (Me._TabRaisesEvents)
        End If
        Return MyBase.IsInputKey(keyData)
    End Function 'IsInputKey

    Public Property TabRaisesEvents() As Boolean
        Get
            Return (Me._TabRaisesEvents)
        End Get
        Set(ByVal Value As Boolean)
            Me._TabRaisesEvents = Value
        End Set
    End Property

    Public Property EnterRaisesEvents() As Boolean
        Get
            Return (Me._EnterRaisesEvents)
        End Get
        Set(ByVal Value As Boolean)
            Me._EnterRaisesEvents = Value
        End Set
    End Property

End Class

Public Class clsTrasparentButton
    Inherits Button

#Region "Variabili"
    ''' <summary>
    ''' The helper's scan, sizing and apply methods are used only by the TrasparentImage setter.
    ''' </summary>
    Dim myIrregular As New clsIrregular()
    Private oMyImage As Image
    Private lFirstTime As Boolean = True
    Private lSaveScannedBitmapRegions As Boolean = False
    Private oMyImageButtonPressed As Image = Nothing

    Private nRatioWidthPaintEllipse As Single = 3
    Private nRatioHeightPaintEllipse As Single = 3
    Private nRatioLeftPaintEllipse As Single = 2
    Private nRatioTopPaintEllipse As Single = 5
    Private lEllipsedShadow As Boolean = False

#End Region

#Region "Costruttore"
    ''' <summary>
    ''' Flat style with a zero border and no visual-style back color leaves only the background
    ''' image and region visible.
    ''' </summary>
    Public Sub New()
        With Me
            .FlatStyle = FlatStyle.Flat
            With .FlatAppearance
                .BorderSize = 0
            End With
            .UseVisualStyleBackColor = False
        End With
    End Sub
#End Region

#Region "Proprieties"

    Property TrasparentImage() As Image

        Get
            Return oMyImage
        End Get
        Set(ByVal value As Image)

            oMyImage = value

            ' Assigning Nothing only clears the field; the background image and region from the
            ' last image stay. The cast to Bitmap throws for an Image that is not a Bitmap.
            If (oMyImage IsNot Nothing) Then

                With myIrregular
                    If SaveScannedBitmapRegions Then
                        ' SaveScannedBitmapRegions must be set before the image, because it is
                        ' read only at this point to choose a file path, named after the control
                        ' with ".rsb" in the application folder, instead of an empty path.
                        .ScanBitmap(CType(oMyImage, Bitmap), My.Application.Info.DirectoryPath & "\" & Me.Name & ".rsb")
                    Else
                        .ScanBitmap(CType(oMyImage, Bitmap), "")
                    End If
                    ' Resize the button to the size of the bitmap
                    .SetButtonToScannedBitmapSize(Me)
                    ' display the original bitmap as the buttons back ground image
                    Dim obm As Bitmap = Me.BackgroundImage
                    ' The current background image and region are passed to the helper, and the
                    ' results are assigned back to the button.
                    .ApplyScannedBitmap(obm)
                    Me.BackgroundImage = obm
                    ' Change the buttons outline to match the outline of the bitmap
                    Dim or1 As System.Drawing.Region = Me.Region
                    .ApplyScannedBitmapRegion(or1)
                    Me.Region = or1
                End With
            End If
        End Set

    End Property

    Property SaveScannedBitmapRegions() As Boolean
        Get
            Return lSaveScannedBitmapRegions
        End Get
        Set(ByVal value As Boolean)
            lSaveScannedBitmapRegions = value
        End Set
    End Property

    Property RatioWidthPaintEllipse() As Single
        Get
            Return nRatioWidthPaintEllipse
        End Get
        Set(ByVal value As Single)
            ' Values of zero or below are ignored but still repaint; the left and top ratios are
            ' used as divisors in OnPaint.
            If value > 0 Then nRatioWidthPaintEllipse = value
            Me.Invalidate()
        End Set
    End Property
    Property RatioHeightPaintEllipse() As Single
        Get
            Return nRatioHeightPaintEllipse
        End Get
        Set(ByVal value As Single)
            If value > 0 Then nRatioHeightPaintEllipse = value
            Me.Invalidate()
        End Set
    End Property

    Property RatioLeftPaintEllipse() As Single
        Get
            Return nRatioLeftPaintEllipse
        End Get
        Set(ByVal value As Single)
            If value > 0 Then nRatioLeftPaintEllipse = value
            Me.Invalidate()
        End Set
    End Property
    Property RatioTopPaintEllipse() As Single
        Get
            Return nRatioTopPaintEllipse
        End Get
        Set(ByVal value As Single)
            If value > 0 Then nRatioTopPaintEllipse = value
            Me.Invalidate()
        End Set
    End Property

    Property RatioEllipsedEnabled() As Boolean
        Get
            Return lEllipsedShadow
        End Get
        Set(ByVal value As Boolean)
            ' No Invalidate here, so the change shows at the next paint.
            lEllipsedShadow = value
        End Set
    End Property

#End Region

#Region "Overrides"

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)
        If RatioEllipsedEnabled Then
            ' With the defaults, a 90x30 button gets a rectangle at (-45, 6) sized 270x90, so the
            ' ellipse extends past the edges and is clipped to the button.
            Dim oRect As New Rectangle((-Width / nRatioLeftPaintEllipse), (Height / nRatioTopPaintEllipse), Width * nRatioWidthPaintEllipse, Height * nRatioHeightPaintEllipse)
            Dim col1 As Color = System.Drawing.Color.RoyalBlue
            Dim col2 As Color = Me.BackColor
            ' The gradient runs vertically from royal blue at alpha 20 at the top to the back
            ' color at alpha 100 at the bottom.
            Dim MyColorBegin As System.Drawing.Color = Color.FromArgb(20, CType(col1.R, Int32), CType(col1.G, Int32), CType(col1.B, Int32))
            Dim MyColorEnd As System.Drawing.Color = Color.FromArgb(100, CType(col2.R, Int32), CType(col2.G, Int32), CType(col2.B, Int32))
            Using oBrush As New System.Drawing.Drawing2D.LinearGradientBrush(oRect, MyColorBegin, MyColorEnd, Drawing2D.LinearGradientMode.Vertical)
                pevent.Graphics.FillEllipse(oBrush, oRect)
            End Using
        End If
    End Sub

#End Region

End Class
