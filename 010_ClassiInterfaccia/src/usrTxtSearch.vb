''' <summary>
''' Wraps a search text box with an overlaid hint label that shows only while the box is blank and
''' unfocused, and forwards the box's text and key events to subscribers. When KeyboardEnabeld is
''' set, holding the mouse on the box or label for over 800 ms raises MouseDownTimerElapsed and
''' opens a frmKeyboard dialog. A 50 ms timer polls the press. Mouse up, text changes, resizing and
''' focus loss stop it, and work from other threads is marshalled back through Invoke or
''' BeginInvoke.
''' </summary>
Public Class usrTxtSearch
    Inherits UserControl

    Public Event SearchTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event SearchTextKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event SearchTextKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Event MouseDownTimerElapsed()


    Private oTimer As Timers.Timer
    Private lTiming As Boolean = False
    Private dStartTime As Date = Now
    Private oFrmK As frmKeyboard
    ''' <summary>
    ''' Left False by default, so a long press does nothing until a caller turns it on.
    ''' </summary>
    Public KeyboardEnabeld As Boolean = False
    Public Sub New()

        ' The 50 ms tick only checks elapsed time, so the dialog opens between about 800 and 850
        ' ms after the press.
        oTimer = New Timers.Timer(50)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        AddHandler oTimer.Elapsed, AddressOf Me.TimerElapsedMouseDown
        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub
    Private Sub ShowHelpLabel()
        StopTimingMouseDown()

        ' The label is shifted 1 px right and 3 px down and made 2 px smaller, so it sits inside
        ' the text box border.
        lblSearch.Location = New Point(txtSearch.Location.X + 1, txtSearch.Location.Y + 3)
        lblSearch.Size = New Size(txtSearch.Width - 2, txtSearch.Height - 2)
        ' Text of only spaces counts as blank after Trim, so "  " still shows the hint when the
        ' box is unfocused.
        lblSearch.Visible = ((txtSearch.Text.Trim = "") And (Not txtSearch.Focused))
    End Sub
    'nascondo quando va via il focus
    Private Sub txtSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.LostFocus
        ShowHelpLabel()
    End Sub
    'gestione l'evento dell'usercontrol per gli altri subscriber
    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        StopTimingMouseDown()
        RaiseEvent SearchTextChanged(sender, e)

        'nascondo il testo se serve
        ShowHelpLabel()
    End Sub
    'mostro le varie Label
    Private Sub usrTxtSearch_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        StopTimingMouseDown()
        ShowHelpLabel()
    End Sub

    Private Sub lblSearch_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSearch.MouseClick
        StopTimingMouseDown()
        ' Once the box has focus, the following ShowHelpLabel call hides the label.
        txtSearch.Focus()
        ShowHelpLabel()
    End Sub
    Private Sub lblSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSearch.MouseDown
        ' A second press during a running press is ignored, so dStartTime is not reset.
        If Timing = False Then
            If KeyboardEnabeld Then
                StartTimingMouseDown()
            End If
        End If
    End Sub
    Private Sub txtSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSearch.MouseDown
        If Timing = False Then
            If KeyboardEnabeld Then
                StartTimingMouseDown()
            End If
        End If
    End Sub
    Private Sub lblSeartch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSearch.MouseUp
        StopTimingMouseDown()
    End Sub
    Private Sub txtSeartch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSearch.MouseUp
        StopTimingMouseDown()
    End Sub
    Public Property SearchValue() As String
        Get
            Return txtSearch.Text
        End Get
        Set(ByVal Value As String)
            txtSearch.Text = Value
        End Set
    End Property
    Public Property SearchDescription() As String
        Get
            Return lblSearch.Text
        End Get
        Set(ByVal Value As String)
            lblSearch.Text = Value
        End Set
    End Property
    'mouse down senza fine
    Private Sub StartTimingMouseDown()
        ' This sets the field directly rather than the Timing property, so only the text box is
        ' recoloured, not the label.
        lTiming = True
        dStartTime = Now
        txtSearch.BackColor = Color.AliceBlue
        If oTimer IsNot Nothing Then
            oTimer.Start()
        End If
    End Sub
    Private Sub StopTimingMouseDown()
        ' Setting the property repaints both controls. From another thread the setter's Invoke
        ' blocks until the UI thread has painted.
        Timing = False
        ' From another thread the Timing setter has already painted the colours through Invoke.
        If Not Me.InvokeRequired Then
            txtSearch.BackColor = Color.White
        End If
        If oTimer IsNot Nothing Then
            oTimer.Stop()
        End If
    End Sub

    ''' <summary>
    ''' No SynchronizingObject is set here, so System.Timers.Timer raises Elapsed on a pool thread.
    ''' MouseDownTimerElapsed is therefore raised off the UI thread too.
    ''' </summary>
    Private Sub TimerElapsedMouseDown(ByVal sender As Object, ByVal e As EventArgs)


        If Timing = True Then
            ' For a press starting at t = 0, ticks at 50 to 800 ms fail this test and the tick
            ' near 850 ms passes.
            If dStartTime.AddMilliseconds(800) < Now Then

                StopTimingMouseDown()
                RaiseEvent MouseDownTimerElapsed()
                Openkeyboard()

            End If
        Else

            ' Once timing has been cleared elsewhere, the timer stops itself on its next tick.
            oTimer.Stop()
        End If
    End Sub
    Private Sub Openkeyboard()
        If Me.InvokeRequired Then
            ' BeginInvoke does not block the timer thread while the modal dialog runs on the UI
            ' thread. The parameterless delegate type is reused because its signature matches.
            Me.BeginInvoke(New setTiminOnOff_ThreadSafe(AddressOf Openkeyboard))
            Exit Sub
        End If
        ' One keyboard form is created lazily and kept in oFrmK, so later long presses reuse it.
        If oFrmK Is Nothing Then
            oFrmK = New frmKeyboard
        End If
        oFrmK.TextSearch = Me
        oFrmK.ForceText(txtSearch.Text)
        oFrmK.ShowDialog()
        oFrmK.Close()
    End Sub
    Private Property Timing() As Boolean
        Get
            Return lTiming
        End Get
        Set(ByVal value As Boolean)
            lTiming = value
            setTiminOnOff()
        End Set

    End Property
    Private Sub setTiminOnOff()
        If Me.InvokeRequired Then
            Dim d As New setTiminOnOff_ThreadSafe(AddressOf setTiminOnOff)
            ' Invoke is synchronous, so the caller waits until the colours are painted on the UI
            ' thread.
            Me.Invoke(d)
            Exit Sub
        End If
        If lTiming Then
            txtSearch.BackColor = Color.AliceBlue
            lblSearch.BackColor = Color.AliceBlue
        Else
            txtSearch.BackColor = Color.White
            lblSearch.BackColor = Color.White
        End If
    End Sub

    Public Sub setText(ByVal Text As String)
        ' The call is re-run on the UI thread through Invoke, with the text passed as the single
        ' argument.
        If Me.InvokeRequired OrElse txtSearch.InvokeRequired Then
            Dim d As New setText_ThreadSafe(AddressOf setText)
            Me.Invoke(d, New Object() {Text})
            Exit Sub
        End If

        ' Setting the text raises TextChanged, which stops any running press and refreshes the
        ' hint before the caret is moved.
        txtSearch.Text = Text
        txtSearch.SelectionLength = 0
        ' With SelectionLength at 0, this places the caret after the last character and leaves
        ' nothing selected.
        txtSearch.SelectionStart = txtSearch.Text.Length
    End Sub

    Private Delegate Sub setText_ThreadSafe(ByVal Text As String)
    Private Delegate Sub setTiminOnOff_ThreadSafe()


    Private Sub txtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
        RaiseEvent SearchTextKeyPress(sender, e)
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        RaiseEvent SearchTextKeyDown(sender, e)
    End Sub

    Public Sub SelectAll()
        txtSearch.SelectAll()
    End Sub
End Class
