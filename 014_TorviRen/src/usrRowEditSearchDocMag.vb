''' <summary>
''' A search field made of a text box and a search button, which raises its own events instead of
''' relying on standard focus handling. Its nested text box and combo box subclasses can claim Tab,
''' Shift+Tab and Enter as input keys, so these keys reach KeyDown instead of moving focus. The host
''' reacts to GoNextControl and GoPrevControl to move between fields. It handles Search when the
''' button is clicked and ValueChanged when the user edits the text. Setting Value in code does not
''' raise ValueChanged.
''' </summary>
Public Class usrRowEditSearchDocMag
    Public Class TextBoxExRaiseTab
        Inherits TextBox
        Private _TabRaisesEvents As Boolean = False 'Default value is False; change to True to raise the Tab event
        Private _EnterRaisesEvents As Boolean = False

        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>
        ''' Returning True tells WinForms to deliver the key to this control instead of using it for
        ''' dialog navigation. Each flag therefore decides whether KeyDown sees Tab or Enter. Other
        ''' combinations, such as Ctrl+Tab, fall back to the base behaviour.
        ''' </summary>
        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            System.Console.WriteLine(keyData)
            If keyData = Windows.Forms.Keys.Tab Then Return _TabRaisesEvents
            If keyData = Windows.Forms.Keys.Enter Then Return _EnterRaisesEvents
            ' Shift+Tab arrives as a combined value, so it must be compared separately from plain
            ' Tab and follows the same flag.
            If keyData = (Keys.Tab Or Keys.Shift) Then Return _TabRaisesEvents
            Return MyBase.IsInputKey(keyData)
        End Function

        Public Property TabRaisesEvents() As Boolean
            Get
                Return Me._TabRaisesEvents
            End Get
            Set(ByVal Value As Boolean)
                Me._TabRaisesEvents = Value
            End Set
        End Property
        Public Property EnterRaisesEvents() As Boolean
            Get
                Return Me._EnterRaisesEvents
            End Get
            Set(ByVal Value As Boolean)
                Me._EnterRaisesEvents = Value
            End Set
        End Property
    End Class

    Public Class ComboBoxExRaiseTab
        Inherits ComboBox
        Private _TabRaisesEvents As Boolean = False 'Default value is False; change to True to raise the Tab event
        Private _EnterRaisesEvents As Boolean = False
        ''' <summary>
        ''' Same key rules as the text box version, for a combo box.
        ''' </summary>
        Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
            If keyData = Windows.Forms.Keys.Tab Then Return _TabRaisesEvents
            If keyData = Windows.Forms.Keys.Enter Then Return _EnterRaisesEvents
            If keyData = (Keys.Tab Or Keys.Shift) Then Return _TabRaisesEvents
            Return MyBase.IsInputKey(keyData)
        End Function
        Public Property TabRaisesEvents() As Boolean
            Get
                Return Me._TabRaisesEvents
            End Get
            Set(ByVal Value As Boolean)
                Me._TabRaisesEvents = Value
            End Set
        End Property
        Public Property EnterRaisesEvents() As Boolean
            Get
                Return Me._EnterRaisesEvents
            End Get
            Set(ByVal Value As Boolean)
                Me._EnterRaisesEvents = Value
            End Set
        End Property
    End Class

    Public Event Search(ByVal sender As usrRowEditSearchDocMag)
    Public Event ValueChanged(ByVal sender As usrRowEditSearchDocMag)
    Public Event GoPrevControl(ByVal sender As usrRowEditSearchDocMag)
    Public Event GoNextControl(ByVal sender As usrRowEditSearchDocMag)
    ''' <summary>
    ''' True only while the Value setter writes the text, so TextChanged can tell code changes from
    ''' user edits.
    ''' </summary>
    Dim lSetting As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Without this, Tab would move focus before txtEdit_KeyDown could turn it into
        ' GoNextControl or GoPrevControl.
        txtEdit.TabRaisesEvents = True

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property Value() As String
        Get
            Return txtEdit.Text
        End Get
        Set(ByVal value As String)
            lSetting = True
            txtEdit.Text = value
            lSetting = False
        End Set
    End Property

    ''' <summary>
    ''' Search is raised first, and the text is reselected afterwards. If a handler disables the
    ''' text box, focus stays where it is.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        RaiseEvent Search(Me)
        If txtEdit.Enabled = True Then
            txtEdit.SelectAll()
            txtEdit.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter (13) and Tab (9) both raise GoNextControl, and Shift+Tab raises GoPrevControl.
    ''' SuppressKeyPress keeps these keys from being typed into the text. Other keys pass through
    ''' untouched.
    ''' </summary>
    Private Sub txtEdit_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
        System.Console.WriteLine(e.KeyValue)
        If e.KeyValue = 13 Then
            e.SuppressKeyPress = True
            RaiseEvent GoNextControl(Me)
        ElseIf e.KeyValue = 9 Then
            If e.Shift = True Then
                e.SuppressKeyPress = True
                RaiseEvent GoPrevControl(Me)
            Else
                e.SuppressKeyPress = True
                RaiseEvent GoNextControl(Me)
            End If
        End If

    End Sub

    Private Sub txtEdit_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEdit.KeyPress

    End Sub

    ''' <summary>
    ''' Raises ValueChanged only for user edits, because the Value setter turns lSetting on around
    ''' its own write.
    ''' </summary>
    Private Sub txtEdit_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEdit.TextChanged
        If lSetting = False Then
            RaiseEvent ValueChanged(Me)
        End If
    End Sub
End Class
