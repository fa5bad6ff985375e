''' <summary>
''' Turns the rounded base button into one T9 keypad key that cycles through the characters of a
''' mapped symbol. Key looks up a principal and an alternate symbol through clsT9State.GetMap, and
''' Alternate and Lower decide which symbol is current and how captions are drawn. A press arrives
''' through the MyPushButtonState override, picks the character at Index, restarts the shared T9
''' timer and raises ValueClick. Shared clsT9State events set Index back to 1 when the timer elapses
''' or another value becomes current, and each change repaints so the caption and index dots stay in
''' step.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class clsT9Button
    Inherits ClassiInterfaccia.clsT9ButtonBase


#Region "Variables"

    ''' <summary>
    ''' OverWrite is True only when the same multi-character key is pressed again while its timer
    ''' runs; IsMultiValue is True whenever the current symbol has more than one character.
    ''' </summary>
    Event ValueClick(ByVal Value As String, ByVal OverWrite As Boolean, ByVal IsMultiValue As Boolean)

    Private oSymbPrincipal As clsT9Symb = Nothing
    Private oSymbAlternate As clsT9Symb = Nothing

    ''' <summary>
    ''' One-based position in the current principal symbol's Value; the setters of Key, both
    ''' symbols, Alternate and Lower put it back to 1.
    ''' </summary>
    Private nIndex As Integer = 1
    ''' <summary>
    ''' When True the alternate symbol acts as principal and the principal one is drawn as the
    ''' corner hint.
    ''' </summary>
    Private lAlternate As Boolean = False
    Private lLower As Boolean = False
    Private cKey As String = ""

#End Region

#Region "Initializations"

    Public Sub New()
        InitControl()
    End Sub

    Public Sub New(ByVal oSymbPrincipal As clsT9Symb, _
               ByVal oSymbAlternate As clsT9Symb)
        InitControl()

        SymbPrincipal = oSymbPrincipal
        SymbAlternate = oSymbAlternate
    End Sub

    ''' <summary>
    ''' The handlers go on shared clsT9State events, so every key instance reacts to the same timer
    ''' and value changes.
    ''' </summary>
    Private Sub InitControl()
        UseVisualStyleBackColor = False
        BackColor = System.Drawing.Color.Black

        Me.Text = ""

        Size = New System.Drawing.Size(82, 72)

        AddHandler clsT9State.TimerT9Elapsed, AddressOf CaptureTimerT9Elapsed
        AddHandler clsT9State.CurrentValueChanged, AddressOf CaptureCurrentValueChanged
    End Sub

    ''' <summary>
    ''' The event may arrive off the UI thread, so the call is repeated through Invoke before Index
    ''' is touched; after expiry the next press starts from the first character.
    ''' </summary>
    Private Sub CaptureTimerT9Elapsed()
        If InvokeRequired Then
            Dim delTimerT9Elapsed As New MethodInvoker(AddressOf CaptureTimerT9Elapsed)
            Invoke(delTimerT9Elapsed)
            Exit Sub
        End If

        Index = 1
        Invalidate()
    End Sub

    ''' <summary>
    ''' Another value becoming current resets this key to its first character; if the new value is
    ''' this key's own symbol, the position is kept.
    ''' </summary>
    Private Sub CaptureCurrentValueChanged(ByVal Value As String)
        If InvokeRequired Then
            Dim delCurrentValueChanged As New Action(Of String)(AddressOf CaptureCurrentValueChanged)
            Invoke(delCurrentValueChanged, Value)
            Exit Sub
        End If

        If CurrentSymbPrincipal Is Nothing Then
        ElseIf CurrentSymbPrincipal.Value <> Value Then
            Index = 1
            Invalidate()
        End If
    End Sub

#End Region

#Region "Properties"

    <ComponentModel.Browsable(True)> _
    Public Property Key() As String
        Get
            Return cKey
        End Get
        Set(ByVal value As String)
            cKey = value
            nIndex = 1

            ' The symbol setters do not repaint, so the Invalidate below is what refreshes the
            ' face.
            SymbPrincipal = clsT9State.GetMap("N", cKey)
            SymbAlternate = clsT9State.GetMap("A", cKey)

            Invalidate()
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Public Property Index() As Integer
        Get
            Return nIndex
        End Get
        Set(ByVal value As Integer)
            ' Values past the end wrap to 1, which makes repeated presses cycle: with Value "abc",
            ' setting 4 stores 1. With no current symbol the assignment is ignored.
            If CurrentSymbPrincipal Is Nothing Then
            ElseIf value <= CurrentSymbPrincipal.Value.Length Then
                nIndex = value

                Invalidate()
            Else
                nIndex = 1
                Invalidate()
            End If
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property SymbPrincipal() As clsT9Symb
        Get
            Return oSymbPrincipal
        End Get
        Set(ByVal Value As clsT9Symb)
            nIndex = 1
            oSymbPrincipal = Value
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property SymbAlternate() As clsT9Symb
        Get
            Return oSymbAlternate
        End Get
        Set(ByVal Value As clsT9Symb)
            nIndex = 1
            oSymbAlternate = Value
        End Set
    End Property

    Public Property Alternate() As Boolean
        Get
            Return lAlternate
        End Get
        Set(ByVal Value As Boolean)
            nIndex = 1
            lAlternate = Value

            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' True forces the alternate symbol to be current; False leaves lAlternate unchanged. Only
    ''' drawn captions are lowercased, not the value sent by ValueClick.
    ''' </summary>
    Public Property Lower()
        Get
            Return lLower
        End Get
        Set(ByVal Value)
            nIndex = 1
            lLower = Value

            If lLower Then
                lAlternate = True
            End If

            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Assigned text is discarded, so the base painter draws no text and the symbols drawn in
    ''' OnPaint are the only caption.
    ''' </summary>
    Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = ""
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property CurrentSymbPrincipal() As clsT9Symb
        Get
            ' CurrentSymbAlternate returns the opposite symbol, so the two always cover both
            ' mapped symbols.
            Return IIf(lAlternate = False, oSymbPrincipal, oSymbAlternate)
        End Get
    End Property

    <ComponentModel.Browsable(False)> _
    Public ReadOnly Property CurrentSymbAlternate() As clsT9Symb
        Get
            Return IIf(lAlternate = True, oSymbPrincipal, oSymbAlternate)
        End Get
    End Property

#End Region

#Region "Events Override"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

        Dim rect As New Rectangle(0, 0, ClientRectangle.Width() - 1, ClientRectangle.Height() - 1)

        ' Spaces become "_" before the trim test, so a space symbol is still drawn and an empty
        ' Value skips the caption.
        If CurrentSymbPrincipal Is Nothing Then
        ElseIf CurrentSymbPrincipal.Value.Replace(" ", "_").Trim = "" Then
        Else
            Dim r As Rectangle = rect
            ' At 82x72, rect is 81x71 and this gives a caption area at (4, 20) measuring 73x31.
            r.Inflate(-4, -20)

            Dim stringFormat As New StringFormat

            Dim brushText As New SolidBrush(clsT9State.ForeColorPrincipal)

            stringFormat.LineAlignment = StringAlignment.Center
            stringFormat.Alignment = StringAlignment.Near


            Dim caption As String = CurrentSymbPrincipal.Value

            If lLower = True Then caption = caption.ToLower

            If caption = " " Then
                caption = CurrentSymbPrincipal.Value.Replace(" ", "_")
                e.Graphics.DrawString(caption, clsT9State.FontPrincipal, brushText, r, stringFormat)
            Else
                e.Graphics.DrawString(caption, clsT9State.FontPrincipal, brushText, r, stringFormat)
            End If

            '--- Points

            If CurrentSymbPrincipal.Value.Length > 1 Then
                ' One 5x5 dot per character, 7 pixels apart; the dot at nIndex is green, the
                ' others in the caption colour.
                Dim rP As New Rectangle(r.Top, r.Left, 5, 5)
                For i As Integer = 1 To CurrentSymbPrincipal.Value.Length
                    If i = nIndex Then
                        e.Graphics.FillEllipse(Brushes.Green, rP)
                    Else
                        e.Graphics.FillEllipse(brushText, rP)
                    End If
                    rP.Offset(7, 0)
                Next i
            End If

            brushText.Dispose()
            stringFormat.Dispose()
        End If

        '--- Alternate

        If CurrentSymbAlternate Is Nothing Then
        ElseIf CurrentSymbAlternate.Value.Replace(" ", "_").Trim = "" Then
        Else
            Dim r2 As Rectangle = rect
            r2.Inflate(-10, 0)
            ' With rect 81x71 this leaves a 61x71 box at (0, -5), so the far-aligned hint ends
            ' near x 61, y 66.
            r2.Offset(-10, -5)

            Dim sf2 As New StringFormat
            Dim brushAlt As New SolidBrush(clsT9State.ForeColorAlternate)
            sf2.LineAlignment = StringAlignment.Far
            sf2.Alignment = StringAlignment.Far

            Dim caption As String = CurrentSymbAlternate.Value

            If lLower = True Then caption = caption.ToLower

            ' A space hint is drawn as "_" in the principal font; other hints use FontAlternate.
            If caption = " " Then
                caption = CurrentSymbAlternate.Value.Replace(" ", "_")
                e.Graphics.DrawString(caption, clsT9State.FontPrincipal, brushAlt, r2, sf2)
            Else
                e.Graphics.DrawString(caption, clsT9State.FontAlternate, brushAlt, r2, sf2)
            End If

            brushAlt.Dispose()
            sf2.Dispose()
        End If
    End Sub

    <ComponentModel.Browsable(False)> _
    Public Overrides Property MyPushButtonState() As System.Windows.Forms.VisualStyles.PushButtonState
        Get
            Return MyBase.MyPushButtonState
        End Get
        Set(ByVal value As System.Windows.Forms.VisualStyles.PushButtonState)
            ' The base setter runs first so OptionClick is still raised; only Pressed emits a
            ' value, and disabled keys emit nothing.
            If Enabled Then
                MyBase.MyPushButtonState = value

                If MyBase.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Pressed Then
                    If CurrentSymbPrincipal Is Nothing Then
                    Else
                        Dim cValue As String = ""

                        If CurrentSymbPrincipal.Value.Length = 1 Then
                            cValue = CurrentSymbPrincipal.Value

                            RaiseEvent ValueClick(cValue, False, False)
                        Else
                            ' If the timer runs for this value, Index advances: with "abc" at
                            ' Index 3 the next press sets 4, which wraps to 1 and emits "a".
                            Dim lInTimer As Boolean = clsT9State.InTimer(CurrentSymbPrincipal.Value)

                            If lInTimer Then
                                Index += 1
                            End If

                            cValue = CurrentSymbPrincipal.Value.Substring(Index - 1, 1)

                            ' A repeat of the last key passes lInTimer as OverWrite; a different
                            ' key always passes False. The timer restarts in both branches.
                            If CurrentSymbPrincipal.Value = clsT9State.LastKeyValue Then
                                clsT9State.StartTimerT9(CurrentSymbPrincipal.Value)

                                RaiseEvent ValueClick(cValue, lInTimer, True)
                            Else
                                clsT9State.StartTimerT9(CurrentSymbPrincipal.Value)

                                RaiseEvent ValueClick(cValue, False, True)

                            End If
                        End If




                    End If
                End If
            Else
                MyBase.MyPushButtonState = System.Windows.Forms.VisualStyles.PushButtonState.Disabled
            End If

            Me.Invalidate()
        End Set
    End Property

#End Region

End Class
