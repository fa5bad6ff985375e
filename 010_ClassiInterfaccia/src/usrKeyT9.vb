''' <summary>
''' A T9-style on-screen keypad control: buttons in pnlT9 edit the text in txtValue, and the control
''' reports edits to its host through two events. The constructor wires each panel button to one of
''' two handlers, option buttons to CaptureOptionClick and value buttons to CaptureValueClick. A
''' value click inserts text at the caret. A multi-value key leaves the new character selected so
''' that the next overwrite click replaces it. The elapsed event of the shared clsT9State timer
''' commits that character by moving the caret past it. Every text change refits the font size and
''' then raises ValueChanged.
''' </summary>
Public Class usrKeyT9
    ''' <summary>
    ''' Raised with the clicked control's Tag after the built-in handling, so the host also receives
    ''' tags that this control does not act on.
    ''' </summary>
    Public Event OptionClick(ByVal cOption As String)
    ''' <summary>
    ''' Raised after every text change, once font fitting is done, carrying the current text.
    ''' </summary>
    Public Event ValueChanged(ByVal Value As String)
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Must follow InitializeComponent, because it walks pnlT9.Controls and uses btnEXIT and
        ' txtValue.
        InitHandlers()
    End Sub
    Private Sub InitHandlers()
        Dim t9Btn As clsT9ButtonBase
        ' The typed loop variable casts every control in pnlT9 to clsT9ButtonBase, so the panel
        ' must hold only such buttons or the cast throws out of the constructor.
        For Each t9Btn In Me.pnlT9.Controls
            If t9Btn.IsOption Then
                AddHandler t9Btn.OptionClick, AddressOf CaptureOptionClick
            Else
                Try
                    ' A non-option button that is not a clsT9Button fails the cast; the exception
                    ' is swallowed and that button gets no handler.
                    AddHandler DirectCast(t9Btn, clsT9Button).ValueClick, AddressOf CaptureValueClick
                Catch ex As Exception

                End Try
            End If
        Next t9Btn
        AddHandler btnEXIT.OptionClick, AddressOf CaptureOptionClick
        ' These events are reached through the class name, so every instance of this control
        ' listens to the same clsT9State timer.
        AddHandler clsT9State.TimerTStarted, AddressOf CaptureTimerStartedT9
        AddHandler clsT9State.TimerT9Elapsed, AddressOf CaptureTimerElapsedT9
        AddHandler txtValue.TextChanged, AddressOf CaptureTextChanged

    End Sub

    ''' <summary>
    ''' Holds the last font created by the fitting loop so that it can be disposed when it is
    ''' replaced; it starts as Nothing, so the designer's font is never disposed here.
    ''' </summary>
    Private mOwnFont As Font
    Private Sub SetOwnFont(ByVal f As Font)
        txtValue.Font = f
        ' The old font is disposed only after txtValue has switched to the new one.
        If mOwnFont IsNot Nothing Then mOwnFont.Dispose()
        mOwnFont = f
    End Sub

    ''' <summary>
    ''' Fits the font to the box one point at a time. Overflowing text shrinks the font until it
    ''' fits or reaches 8 points. Text with room to spare grows the font until it reaches 72 points
    ''' or either dimension reaches the client size. For example, text that overflows at 12 and 11
    ''' points but fits at 10 ends at 10.
    ''' </summary>
    Private Sub CaptureTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Try
                Using G As Drawing.Graphics = txtValue.CreateGraphics
                Dim sz As Drawing.Size = G.MeasureString(txtValue.Text, txtValue.Font).ToSize
                If sz.Width > txtValue.ClientSize.Width OrElse sz.Height > txtValue.ClientSize.Height Then
                    Do Until (Not (txtValue.Font.Size > 8)) OrElse sz.Width <= txtValue.ClientSize.Width AndAlso sz.Height <= txtValue.ClientSize.Height
                        SetOwnFont(New Font(txtValue.Font.FontFamily, txtValue.Font.Size - 1, txtValue.Font.Style))
                        sz = G.MeasureString(txtValue.Text, txtValue.Font).ToSize
                    Loop
                ElseIf txtValue.Font.Size < 72 AndAlso sz.Width < txtValue.ClientSize.Width AndAlso sz.Height < txtValue.ClientSize.Height Then
                    Do While txtValue.Font.Size < 72 AndAlso (sz.Width < txtValue.ClientSize.Width AndAlso sz.Height < txtValue.ClientSize.Height)
                        SetOwnFont(New Font(txtValue.Font.FontFamily, txtValue.Font.Size + 1, txtValue.Font.Style))
                        sz = G.MeasureString(txtValue.Text, txtValue.Font).ToSize
                    Loop
                End If
                End Using
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
        ' Raised even when measuring throws, because both Try blocks above swallow errors.
        RaiseEvent ValueChanged(txtValue.Text)
    End Sub

    ''' <summary>
    ''' Setting Value goes through TextChanged, so the font is refitted and ValueChanged is raised.
    ''' </summary>
    Public Property Value() As String
        Get
            Return txtValue.Text
        End Get
        Set(ByVal value As String)
            txtValue.Text = value
        End Set
    End Property

    Private Sub CaptureOptionClick(ByVal sender As Object)
        Try
            ' The option is identified by the sender's Tag; a sender without a Tag throws, and the
            ' handler exits silently without raising OptionClick.
            Dim cOption As String = CType(sender, Control).Tag.ToString
            Select Case cOption
                ' Clears Alternate and Lower on every value button.
                Case "123"
                    Dim t9Btn As clsT9ButtonBase
                    For Each t9Btn In pnlT9.Controls
                        If Not t9Btn.IsOption Then
                            Try 'è sicuramente un clsT9Button
                                With DirectCast(t9Btn, clsT9Button)
                                    .Alternate = False
                                    .Lower = False
                                End With
                            Catch ex As Exception

                            End Try
                        End If
                    Next t9Btn
                Case "ABC"
                    Dim t9Btn As clsT9ButtonBase
                    For Each t9Btn In pnlT9.Controls
                        If Not t9Btn.IsOption Then
                            Try 'è sicuramente un clsT9Button
                                With DirectCast(t9Btn, clsT9Button)
                                    .Lower = False
                                    .Alternate = True
                                End With
                            Catch ex As Exception

                            End Try
                        End If
                    Next t9Btn
                ' Sets only Lower and leaves each button's Alternate as it was.
                Case "abc"
                    Dim t9Btn As clsT9ButtonBase
                    For Each t9Btn In pnlT9.Controls
                        If Not t9Btn.IsOption Then
                            Try 'è sicuramente un clsT9Button
                                With DirectCast(t9Btn, clsT9Button)
                                    .Lower = True
                                End With
                            Catch ex As Exception

                            End Try
                        End If
                    Next t9Btn
                Case "CANC"
                    txtValue.Text = ""
                ' Deletes the character before the caret after dropping any selection. For
                ' example, "abcd" with the caret at 2 becomes "a" & "cd" = "acd" with the caret at
                ' 1; at position 0 nothing is deleted.
                Case "BACKSPACE"
                    Dim locse As Integer
                    If txtValue.Text.Length > 0 Then
                        If txtValue.SelectionLength > 0 Then
                            txtValue.SelectionLength = 0
                        End If
                        If txtValue.SelectionStart = 0 Then
                            txtValue.SelectionStart = 0
                            txtValue.SelectionLength = 0
                        ElseIf txtValue.SelectionStart = txtValue.Text.Length Then
                            txtValue.Text = txtValue.Text.Substring(0, txtValue.Text.Length - 1)
                            txtValue.SelectionStart = txtValue.Text.Length
                            txtValue.SelectionLength = 0
                        Else
                            locse = txtValue.SelectionStart
                            txtValue.Text = txtValue.Text.Substring(0, txtValue.SelectionStart - 1) & txtValue.Text.Substring(txtValue.SelectionStart)
                            txtValue.SelectionStart = locse - 1
                            txtValue.SelectionLength = 0
                        End If
                    End If
                    ' Gives focus back to the box so that the new caret position shows.
                    txtValue.Select()
                    txtValue.Refresh()
                ' LEFT and RIGHT move the caret one step within 0 to Text.Length and clear any
                ' selection.
                Case "LEFT"
                    If txtValue.SelectionStart > 0 Then
                        txtValue.SelectionLength = 0
                        txtValue.SelectionStart -= 1
                        txtValue.Select()
                        txtValue.Refresh()
                    End If
                Case "RIGHT"
                    If txtValue.SelectionStart < txtValue.Text.Length Then
                        txtValue.SelectionLength = 0
                        txtValue.SelectionStart += 1
                        txtValue.Select()
                        txtValue.Refresh()
                    End If
            End Select
            RaiseEvent OptionClick(cOption)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Inserts Value at the caret. When lIsMultiValue is true, the inserted character stays
    ''' selected (start on it, length 1); otherwise the caret goes after it. OverWrite with a
    ''' selection replaces the single character at SelectionStart, whatever the selection length.
    ''' For example, "ab" with "b" selected and Value "x" gives "a" &amp; "x" &amp; "" = "ax".
    ''' </summary>
    Private Sub CaptureValueClick(ByVal Value As String, ByVal OverWrite As Boolean, ByVal lIsMultiValue As Boolean)
        If txtValue.Text.Length = 0 Then
            txtValue.Text = txtValue.Text & Value
            ' IIf returns Object, which is converted to Integer on assignment.
            txtValue.SelectionStart = IIf(lIsMultiValue, 0, 1)
            txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
        ElseIf txtValue.SelectionLength > 0 AndAlso OverWrite Then
            If txtValue.SelectionStart = 0 Then
                txtValue.Text = Value & txtValue.Text.Substring(1)
                txtValue.SelectionStart = IIf(lIsMultiValue, 0, 1)
                txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
            ElseIf txtValue.SelectionStart = txtValue.Text.Length Then
                txtValue.Text = txtValue.Text.Substring(0, txtValue.Text.Length - 1) & Value
                txtValue.SelectionStart = txtValue.Text.Length - IIf(lIsMultiValue, 1, 0)
                txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
            Else
                Dim locse As Integer
                locse = txtValue.SelectionStart
                txtValue.Text = txtValue.Text.Substring(0, txtValue.SelectionStart) & Value & txtValue.Text.Substring(txtValue.SelectionStart + 1)
                txtValue.SelectionStart = locse + IIf(lIsMultiValue, 0, 1)
                txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
            End If
        Else
            ' Without overwrite, a pending selected character is committed first by moving the
            ' caret past it. For example, "ab" with "b" selected moves the caret to 2, which
            ' equals Length, so Value is appended.
            If txtValue.SelectionLength > 0 Then
                txtValue.SelectionStart += 1
                txtValue.SelectionLength = 0
            End If
            If txtValue.SelectionStart = 0 Then
                txtValue.Text = Value & txtValue.Text
                txtValue.SelectionStart = IIf(lIsMultiValue, 0, 1)
                txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
            ElseIf txtValue.SelectionStart = txtValue.Text.Length Then
                txtValue.Text = txtValue.Text & Value
                txtValue.SelectionStart = txtValue.Text.Length - IIf(lIsMultiValue, 1, 0)
                txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
            Else
                Dim locse As Integer
                locse = txtValue.SelectionStart
                txtValue.Text = txtValue.Text.Substring(0, txtValue.SelectionStart) & Value & txtValue.Text.Substring(txtValue.SelectionStart)
                txtValue.SelectionStart = locse + IIf(lIsMultiValue, 0, 1)
                txtValue.SelectionLength = IIf(lIsMultiValue, 1, 0)
            End If
        End If
        txtValue.Select()
        txtValue.Refresh()
    End Sub

    ''' <summary>
    ''' Nothing happens when the timer starts.
    ''' </summary>
    Private Sub CaptureTimerStartedT9()
    End Sub
    Private Sub CaptureTimerElapsedT9()
        ' The timer event may arrive on another thread, so the call is re-run on the UI thread
        ' through Invoke.
        If txtValue.InvokeRequired Then
            Dim InvokeExit As MethodInvoker = New MethodInvoker(AddressOf CaptureTimerElapsedT9)
            txtValue.Invoke(InvokeExit)
            Exit Sub
        End If
        ' Commits the selected multi-value character by clearing the selection and stepping past
        ' it; with no selection, the caret still moves one place.
        txtValue.SelectionLength = 0
        txtValue.SelectionStart += 1
    End Sub
End Class
