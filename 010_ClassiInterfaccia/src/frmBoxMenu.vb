' Shows a modal menu dialog, with a message sized to its text above a stack of option buttons, and
' returns the result string of the clicked option. MsgBoxMenu measures the message rows to size
' PanelTEXT and puts the BoxMsgBoxOptionMenu entries in order in a SortedList. It then creates one
' clsBoxButton per entry in PanelMENU, sizes the form and blocks in ShowDialog.
' HandlerClickOptionMenu stores the clicked button's Tag in cResult and closes the form, which
' lets MsgBoxMenu return that value. GetStringSize applies the same measuring rules to any control
' and size limit.
#Region " Imports "

Imports System.Windows.Forms.TextRenderer

#End Region

Public Class frmBoxMenu

#Region " Data Member "

    ''' <summary>
    ''' Result handed back by MsgBoxMenu; it stays empty unless an option button is clicked before
    ''' the dialog closes.
    ''' </summary>
    Private cResult As String = ""

#End Region

#Region " Classes Declarations "

    ''' <summary>
    ''' One menu entry: the button text, the string returned when it is chosen, an optional image,
    ''' and an ordering Index where the default 0 means no explicit position.
    ''' </summary>
    Public Class BoxMsgBoxOptionMenu

        Public OptionText As String
        Public OptionResult As String
        Public OptionImage As System.Drawing.Image = Nothing
        Public Index As Integer = 0

        Public Sub New(ByVal OptionText As String, ByVal OptionResult As String)
            Me.OptionText = OptionText
            Me.OptionResult = OptionResult
        End Sub

        Public Sub New(ByVal OptionText As String, ByVal OptionResult As String, ByVal Index As Integer)
            Me.OptionText = OptionText
            Me.OptionResult = OptionResult
            Me.Index = Index
        End Sub

        Public Sub New(ByVal OptionText As String, ByVal OptionResult As String, ByVal OptionImage As System.Drawing.Image)
            Me.OptionText = OptionText
            Me.OptionResult = OptionResult
            Me.OptionImage = OptionImage
        End Sub

        Public Sub New(ByVal OptionText As String, ByVal OptionResult As String, ByVal OptionImage As System.Drawing.Image, ByVal Index As Integer)
            Me.OptionText = OptionText
            Me.OptionResult = OptionResult
            Me.OptionImage = OptionImage
            Me.Index = Index
        End Sub

    End Class

    ''' <summary>
    ''' Wraps a screen Point; when passed to MsgBoxMenu, the dialog opens at that location instead
    ''' of its default start position.
    ''' </summary>
    Public Class clsLocationMenu

        Public Location As Point

        Public Sub New()

        End Sub

        Public Sub New(ByVal oLocation As Point)
            Me.Location = oLocation
        End Sub

    End Class

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Public Methods "
    Public Function MsgBoxMenu(ByVal Translate As Boolean, ByVal Title As String, _
                           ByVal Message As String, _
                           ByVal Options As Microsoft.VisualBasic.Collection, _
                           ByVal AllOptionsVisibles As Boolean, _
                           Optional ByVal Font As Font = Nothing, Optional ByVal LocationMenu As clsLocationMenu = Nothing) As String

        Dim TextAreaWidth, TextAreaHeight As Integer
        TextAreaWidth = 0
        TextAreaHeight = 0

        ' Translate covers the title (through TextForm), the message and the option texts.
        Me.TranslateObject = Translate
        If Translate Then Message = clsCulturMessages.Translate(Message)

        Dim rows() As String
        Dim currentRow As String = ""
        Dim iRows As Integer = 0

        Dim lblSize As New Label
        ' Starts with the designer font; replaced below when an optional Font is given, so row
        ' height and widths use the same font.
        lblSize.Font = Me.lblMessage.Font
        lblSize.Text = Message

        If Font IsNot Nothing Then
            Me.Font = Font
            Me.lblMessage.Font = Font
            lblSize.Font = Font
        End If

        ' CrLf is tested first and split on Cr alone, so text using both line-ending characters
        ' still gives one element per line.
        If Message.Contains(vbCrLf) Then
            rows = Message.Split(CChar(vbCr))
        ElseIf Message.Contains(vbLf) Then
            rows = Message.Split(CChar(vbLf))
        ElseIf Message.Contains(vbCr) Then
            rows = Message.Split(CChar(vbCr))
        Else
            ReDim rows(0)
            rows(0) = Message
        End If

        TextAreaWidth = 0

        iRows = 0

        '' Dimensione del testo da visualizzare
        For Each currentRow In rows

            ' Blank rows add no height, but every row, blank or not, still counts toward the
            ' widest measured width.
            If currentRow.Trim <> "" Then
                iRows += 1
            End If
            ''Width
            TextAreaWidth = Math.Max(TextAreaWidth, _
                                     MeasureText(currentRow, lblMessage.Font).Width + lblMessage.Margin.Horizontal)

        Next


        ' Text wider than the label's limit is assumed to wrap; for example, rows 20 px high, 3
        ' non-blank rows and a width of 900 against a limit of 400 give Int(2.25) = 2 extra rows,
        ' so the height is 100 and the width is clamped to 400.
        If TextAreaWidth > lblMessage.MaximumSize.Width Then

            TextAreaHeight = lblSize.Height * iRows + lblSize.Height * Int(TextAreaWidth / lblMessage.MaximumSize.Width)
            TextAreaWidth = lblMessage.MaximumSize.Width
        Else
            TextAreaHeight = lblSize.Height * iRows + 0
        End If

        ' If the text is too tall, the panel is fixed at its maximum size and scrolls instead of
        ' growing.
        If TextAreaHeight > lblMessage.MaximumSize.Height Then
            Me.PanelTEXT.Size = Me.PanelTEXT.MaximumSize
            Me.PanelTEXT.AutoScroll = True
        Else
            Me.PanelTEXT.Size = New System.Drawing.Size(TextAreaWidth + PanelTEXT.Padding.Horizontal, TextAreaHeight + PanelTEXT.Padding.Vertical)
        End If

        Dim SortedList As New SortedList
        Dim SortedList_Options As Boolean = False
        Dim Option_idx As BoxMsgBoxOptionMenu = Nothing
        ' Ordering mode is chosen here: a single option with Index above 0 is enough to sort every
        ' option by Index.
        For Each Option_idx In Options
            If Option_idx.Index > 0 Then
                SortedList_Options = True
                Exit For
            End If
        Next

        If SortedList_Options Then
            Dim Idx_min As Integer = -1
            Dim Option_min As BoxMsgBoxOptionMenu = Nothing
            Dim Option_current As BoxMsgBoxOptionMenu
            ' The outer loop runs once per option, and each pass adds the smallest Index not yet
            ' used as a key, so indices 3, 1, 2 become keys 1, 2, 3. When two options share an
            ' Index, only the first one found is added.
            For Each Option_idx In Options
                Idx_min = -1
                Option_min = Nothing
                For Each Option_current In Options
                    If SortedList.ContainsKey(Option_current.Index) = False Then
                        If Idx_min = -1 Then
                            Idx_min = Option_current.Index
                            Option_min = Option_current
                        ElseIf Option_current.Index < Idx_min Then
                            Idx_min = Option_current.Index
                            Option_min = Option_current
                        End If
                    End If
                Next
                If Option_min IsNot Nothing AndAlso Idx_min <> -1 AndAlso SortedList.ContainsKey(Idx_min) = False Then
                    SortedList.Add(Idx_min, Option_min)
                End If
            Next
        Else
            ' Without explicit indices, keys 1..n follow the order of the Options collection.
            For Each Option_idx In Options
                SortedList.Add(SortedList.Count + 1, Option_idx)
            Next
        End If


        Dim dictEntry As DictionaryEntry
        Dim boxOptionMenu As BoxMsgBoxOptionMenu
        Dim isMenuButtonClass As clsBoxButton
        For Each dictEntry In SortedList
            boxOptionMenu = CType(dictEntry.Value, BoxMsgBoxOptionMenu)
            isMenuButtonClass = New clsBoxButton
            If Font IsNot Nothing Then
                isMenuButtonClass.Font = New System.Drawing.Font(Font, FontStyle.Bold)
            Else
                ' Every button gets its own bold font, which the Disposed handler releases.
                isMenuButtonClass.Font = New System.Drawing.Font("Tahoma", 10, FontStyle.Bold)
            End If
            AddHandler isMenuButtonClass.Disposed, AddressOf HandlerDisposedOptionMenu
            isMenuButtonClass.MinimumSize = New System.Drawing.Size(0, 60)
            ' The Tag carries OptionResult so that the click handler can return it without looking
            ' the option up again.
            isMenuButtonClass.Tag = boxOptionMenu.OptionResult
            isMenuButtonClass.TranslateObject = Translate
            isMenuButtonClass.Text = boxOptionMenu.OptionText
            isMenuButtonClass.Image = boxOptionMenu.OptionImage
            If isMenuButtonClass.Image IsNot Nothing Then
                isMenuButtonClass.ImageAlign = ContentAlignment.MiddleLeft
            End If
            isMenuButtonClass.BorderStyle = clsBoxButton.DefBorderStyle.RoundRectangle
            isMenuButtonClass.BorderColor = Color.DarkGray
            isMenuButtonClass.AutoSize = True
            isMenuButtonClass.Dock = DockStyle.Top
            AddHandler isMenuButtonClass.Click, AddressOf HandlerClickOptionMenu
            Me.PanelMENU.Controls.Add(isMenuButtonClass)
            ' Bringing each new top-docked button to the front keeps the buttons stacked in
            ' SortedList order, with the first at the top.
            isMenuButtonClass.BringToFront()
        Next

        Dim maxBottomControl As Integer = 0

        ' Every control in PanelMENU is read as a clsBoxButton here; with the buttons docked from
        ' the top, the largest Bottom is the total height they need.
        For Each isMenuButtonClass In Me.PanelMENU.Controls
            maxBottomControl = Math.Max(maxBottomControl, isMenuButtonClass.Bottom)
        Next

        ' Unless all options must be visible, the menu area is capped at 180 px and scrolls; below
        ' that cap the form grows to fit every button.
        If Not AllOptionsVisibles Then
            If maxBottomControl < 180 Then
                Me.Height = Me.PanelTEXT.Height + maxBottomControl + Me.Padding.Vertical + SystemInformation.CaptionHeight + 18
            Else
                Me.PanelMENU.Height = 180
                Me.PanelMENU.AutoScroll = True
                Me.Height = Me.PanelTEXT.Height + Me.PanelMENU.Height + Me.Padding.Vertical + SystemInformation.CaptionHeight + 2
            End If
        Else
            Me.Height = Me.PanelTEXT.Height + maxBottomControl + Me.Padding.Vertical + SystemInformation.CaptionHeight + 18
        End If

        Me.TextForm = Title

        Me.lblMessage.Text = Message

        Me.TopMost = True


        If LocationMenu IsNot Nothing Then
            ' Location is honoured only with a Manual start position, so both must be set before
            ' ShowDialog.
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = LocationMenu.Location
        End If

        ' Blocks until the form closes; the click handler sets cResult before closing, and any
        ' other close returns it unchanged.
        Me.ShowDialog()

        Return Me.cResult

    End Function
    ''' <summary>
    ''' Returns the size the message needs in ControlText's font. Unlike MsgBoxMenu, it counts blank
    ''' rows toward the height, skips wrapping when MaximumSize.Width is 0 or less, and clamps the
    ''' height to MaximumSize.Height.
    ''' </summary>
    Private Function GetStringSize(ByVal Message As String, ByVal ControlText As Control, ByVal MaximumSize As System.Drawing.Size) As System.Drawing.Size

        Dim TextAreaWidth, TextAreaHeight As Integer
        TextAreaWidth = 0
        TextAreaHeight = 0

        Dim rows() As String
        Dim currentRow As String = ""
        Dim iRows As Integer = 0

        Dim lblSize As New Label
        lblSize.Font = Me.lblMessage.Font
        lblSize.Text = Message


        If Message.Contains(vbCrLf) Then
            rows = Message.Split(CChar(vbCr))
        ElseIf Message.Contains(vbLf) Then
            rows = Message.Split(CChar(vbLf))
        ElseIf Message.Contains(vbCr) Then
            rows = Message.Split(CChar(vbCr))
        Else
            ReDim rows(0)
            rows(0) = Message
        End If

        TextAreaWidth = 0

        iRows = rows.Length

        '' Dimensione del testo da visualizzare
        For Each currentRow In rows

            ''Width
            TextAreaWidth = Math.Max(TextAreaWidth, _
                                     MeasureText(currentRow, ControlText.Font).Width + ControlText.Margin.Horizontal)

        Next


        If MaximumSize.Width > 0 Then
            If TextAreaWidth > MaximumSize.Width Then


                ' Same wrap estimate as in MsgBoxMenu: each full multiple of the width limit adds
                ' one row height, and the width is then clamped to the limit.
                TextAreaHeight = CInt(lblSize.Height * iRows + lblSize.Height * Int(TextAreaWidth / MaximumSize.Width))
                TextAreaWidth = MaximumSize.Width
            Else
                TextAreaHeight = lblSize.Height * iRows + 0
            End If
        Else
            TextAreaHeight = lblSize.Height * iRows + 0
        End If

        If TextAreaHeight > MaximumSize.Height Then
            TextAreaHeight = MaximumSize.Height
        End If

        GetStringSize = New Size(TextAreaWidth, TextAreaHeight)

    End Function
    Private Sub HandlerClickOptionMenu(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' The Tag set when the button was built holds OptionResult, which becomes the value
        ' MsgBoxMenu returns after Close ends ShowDialog.
        Me.cResult = CType(Sender, clsBoxButton).Tag
        Me.Close()
    End Sub
    Private Sub HandlerDisposedOptionMenu(ByVal Sender As Object, ByVal e As System.EventArgs)
        ' Each option button owns the bold font created for it.
        CType(Sender, Control).Font.Dispose()
    End Sub

#End Region

End Class
