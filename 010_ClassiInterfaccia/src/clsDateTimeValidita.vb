''' <summary>
''' Extends DateTimePicker so a validity start or end date can be either an editable date or a
''' special state, drawn as a label plus an inner push button over the picker. TipoData says whether
''' the control is a start or an end date, and TipoValore holds the current state. A press inside
''' the inner button, or the Space key, moves the state through a cycle: a start date toggles
''' EditData and Immediato, and an end date goes EditData, Immediato, Indefinito, then back to
''' EditData. OnPaint recomputes the inner button rectangle on every paint, and the mouse handler
''' hit-tests against that stored rectangle. dActualValue keeps the last date edited in EditData
''' mode, and ValueChanged writes it back into the picker while another state is active, using
''' lAssignValue to ignore its own reassignment.
''' </summary>
<Serializable()> Public Class clsDateTimeValidita
    Inherits DateTimePicker

    ' ----- Enumerator
    Public Enum TipoDataValidita As Integer
        ''' <summary>
        ''' Inizio only ever cycles between EditData and Immediato; only Fine reaches Indefinito.
        ''' </summary>
        Inizio = 1
        Fine = 2
    End Enum

    ''' <summary>
    ''' EditData shows the normal picker; Immediato and Indefinito hide the date under a painted
    ''' label.
    ''' </summary>
    Public Enum TipoValoreData As Integer
        EditData = 1
        Immediato = 2
        Indefinito = 3
    End Enum


    ' ----- Evento Value Is Changed
    Public Event ValueIsChanged(ByVal Value As Date)
    ''' <summary>
    ''' Raised by the TipoValore setter with the new state and the current picker value, but not
    ''' when the setter rolls back after an exception.
    ''' </summary>
    Public Event TipoValueIsChanged(ByVal Tipo As TipoValoreData, ByVal Value As Date)

    ' ----- Proprietà locali
    Private nTipoData As TipoDataValidita = TipoDataValidita.Inizio
    Private nTipoValore As TipoValoreData = TipoValoreData.EditData
    ''' <summary>
    ''' Empty until the first OnPaint computes it; MouseDown reads it for the hit test.
    ''' </summary>
    Private oRectInternalButton As Rectangle = New Rectangle(0, 0, 0, 0)
    ''' <summary>
    ''' Last date accepted while in EditData; it is pushed back into the picker whenever another
    ''' state is active.
    ''' </summary>
    Private dActualValue As Date = Date.MinValue
    ''' <summary>
    ''' Set while ValueChanged reassigns the picker value itself, so the ValueChanged raised by that
    ''' assignment is ignored.
    ''' </summary>
    Private lAssignValue As Boolean = False
    ''' <summary>
    ''' Bold 8 pt font in the control's font family, used both to size the minimum width and to draw
    ''' the inner button.
    ''' </summary>
    Private oFontButton As Font = Nothing
    Private lTranslateObject As Boolean = False

    ' ----- Costruttore
    Public Sub New()
        MyBase.New()
        ' ----- Crea il font bottoni
        oFontButton = New Font(MyBase.Font.FontFamily, 8, FontStyle.Bold)
        ' Without this, dActualValue would stay at Date.MinValue, and switching to Immediato would
        ' try to put that date into the picker.
        dActualValue = MyBase.Value

        ' ----- Adeguo la dimensione minima
        ResizeRedraw = True
        ' Must run after oFontButton is created, because AdjustMinimumSize measures text with that
        ' font.
        AdjustMinimumSize()
    End Sub

    Public Sub New(ByVal dNow As Date)
        MyBase.New()
        ' ----- Crea il font bottoni
        oFontButton = New Font(MyBase.Font.FontFamily, 8, FontStyle.Bold)
        dActualValue = MyBase.Value
        ' Only the stored date takes dNow; the visible picker value is untouched until the state
        ' leaves EditData.
        dActualValue = dNow

        ' ----- Adeguo la dimensione minima
        ResizeRedraw = True
        AdjustMinimumSize()
    End Sub

    ' ----- Modifica dinamicamente la dimensione minima
    ' ----- in funzione del carattere del controllo
    ' ----- altrimenti si vedono solo decine
    Private Sub AdjustMinimumSize()
        Dim oGraphics As Graphics = CreateGraphics()
        ' Two-digit day, month and time fields make the measured sample about as wide as any date
        ' in the same format.
        Dim dTest As Date = New Date(2008, 9, 10, 23, 59, 59)
        ' Initial value from CustomFormat; it is kept only when no branch below replaces it.
        Dim sTest As String = Strings.Format(dTest, CustomFormat)

        If Format = DateTimePickerFormat.Custom AndAlso CustomFormat IsNot Nothing Then
            sTest = Strings.Format(dTest, CustomFormat)
        Else
            Select Case Format
                Case DateTimePickerFormat.Long
                    sTest = Strings.Format(dTest, "dddd dd MMMM yyyy")

                Case DateTimePickerFormat.Short
                    sTest = Strings.Format(dTest, "dd-MM-yyyy")

                Case DateTimePickerFormat.Time
                    sTest = Strings.Format(dTest, "HH.mm.ss")
            End Select
        End If

        ' ----- Estraggo la larghezza equivalente 
        ' ----- alla stringa più lunga del piorello
        Dim nSizeButtonOther As Single = oGraphics.MeasureString("  Nessuna  ", oFontButton, ClientRectangle.Width).Width
        Dim nSizeDateText As Single = oGraphics.MeasureString(sTest, Font, ClientRectangle.Width).Width
        oGraphics.Dispose()

        ' ----- Adeguo la dimensione
        ResizeRedraw = True
        ' Example: a date text of 120 and a button text of 60 give a minimum width of 202 (the
        ' Single sum is converted to Integer), with the height fixed at 23.
        MinimumSize = New Size(nSizeDateText + nSizeButtonOther + 22, 23)
    End Sub

    ' ----- Definizioni proprietà pubbliche
    Public Property TranslateObject() As Boolean
        Get
            Return lTranslateObject
        End Get
        Set(ByVal value As Boolean)
            ' Read only at paint time; setting it does not invalidate, so labels change on the
            ' next repaint.
            lTranslateObject = value
        End Set
    End Property

    Public Property TipoData() As TipoDataValidita
        Get
            Return nTipoData
        End Get
        Set(ByVal value As TipoDataValidita)
            nTipoData = value
            ' Repaint so the inner button label matches the new start or end role.
            Invalidate()
        End Set
    End Property

    Public Property TipoValore() As TipoValoreData
        Get
            Return nTipoValore
        End Get
        Set(ByVal value As TipoValoreData)
            ' Kept so a failed assignment can restore the previous state.
            Dim nOldTipoValore As TipoValoreData = nTipoValore
            nTipoValore = value

            ' ----- Debbo riproporre l'ultimo valore o aggiornarlo ?
            Try
                If nTipoValore = TipoValoreData.Immediato Then
                    If TipoData = TipoDataValidita.Inizio Then
                        ' Entering Immediato restores the stored date; if it differs from the
                        ' current value, ValueChanged fires, sees a non-EditData state and raises
                        ' ValueIsChanged. An out-of-range date throws and is handled below.
                        MyBase.Value = dActualValue
                    Else
                        MyBase.Value = dActualValue
                    End If
                End If
            Catch ex As Exception
                ex.ToString()
                ' On failure the old state comes back and the property exits without raising
                ' TipoValueIsChanged or repainting.
                nTipoValore = nOldTipoValore
                Exit Property
            End Try

            ' ----- Lancia un evento di modifica tipo
            RaiseEvent TipoValueIsChanged(nTipoValore, MyBase.Value)
            ' The event above fires on every successful assignment, even if the state did not
            ' change.
            Invalidate()

        End Set
    End Property

    '----- Reset del control
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base procedure does the native drawing first, so the overlay painted below lands on
        ' top of it.
        MyBase.WndProc(m)
        ' &HF is the Windows paint message; native painting does not route through OnPaint, so the
        ' overlay is redrawn here.
        If m.Msg = &HF Then
            Try
                ' Any exception during this extra paint is swallowed, so a drawing failure does
                ' not escape the window procedure.
                Using oPaintGraphics As Graphics = Me.CreateGraphics()
                    InvokePaint(Me, New PaintEventArgs(oPaintGraphics, Me.ClientRectangle))
                End Using
            Catch ex As Exception

            End Try
        End If
    End Sub

    ' **************************************************
    '   OnPaint
    ' **************************************************
    '   Disegna il controllo
    ' ********************************************
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' ----- Dichiara variabile di appoggio
        Dim sText As String = ""
        Dim nWidthValue As Single = 0

        ' Each branch measures its label, places the inner button at the right edge, then draws.
        Select Case TipoValore
            ' ------------------------------------
            ' --- Editor di data
            Case TipoValoreData.EditData
                ' ----- Aggiorno le scritte dei bottoni
                If TipoData = TipoDataValidita.Inizio Then
                    ' In EditData both roles show the same label.
                    sText = "  Adesso  "
                ElseIf TipoData = TipoDataValidita.Fine Then
                    sText = "  Adesso  "
                End If

                ' ----- Traduzione delle stringhe
                If TranslateObject = True AndAlso DesignMode = False Then
                    ' Translation is skipped in the designer, so design-time labels stay
                    ' untranslated.
                    sText = clsCulturMessages.Translate(sText)
                End If

                ' ----- Estrae la grandezza di questa stringa
                nWidthValue = e.Graphics.MeasureString(sText, oFontButton, ClientRectangle.Width).Width

                ' ----- Calcolo rettangolo di pressione del button interno
                oRectInternalButton = New Rectangle(ClientRectangle.Width - nWidthValue - 18, -1, nWidthValue, ClientRectangle.Height + 2)

                ' ----- Richiama il before disegno padre
                MyBase.OnPaint(e)

                ' ----- Disegno il button 
                If Enabled Then
                    ' Example for the rectangle computed above: a width of 200 and a label 60 wide
                    ' give X 122 to 182; top -1 and height + 2 push the button borders past the
                    ' client edges. A focused control draws it Hot.
                    ButtonRenderer.DrawButton(e.Graphics, oRectInternalButton, sText, oFontButton, False, IIf(Me.Focused, VisualStyles.PushButtonState.Hot, VisualStyles.PushButtonState.Normal))
                Else
                    ButtonRenderer.DrawButton(e.Graphics, oRectInternalButton, sText, oFontButton, False, VisualStyles.PushButtonState.Disabled)
                End If



                ' ------------------------------------
                ' --- Immediato o indefinito
            Case TipoValoreData.Immediato, TipoValoreData.Indefinito
                ' ----- Aggiorno le scritte dei bottoni
                If TipoData = TipoDataValidita.Inizio Then
                    ' A start date shows "Posticipa"; an end date shows "Nessuna" in Immediato and
                    ' "Modifica" in Indefinito.
                    sText = "  Posticipa  "
                ElseIf TipoData = TipoDataValidita.Fine Then
                    If TipoValore = TipoValoreData.Immediato Then
                        sText = "  Nessuna  "
                    Else
                        sText = "  Modifica  "
                    End If
                End If

                ' ----- Traduzione delle stringhe
                If TranslateObject = True AndAlso DesignMode = False Then
                    sText = clsCulturMessages.Translate(sText)
                End If

                ' ----- Estrae la grandezza di questa stringa
                nWidthValue = e.Graphics.MeasureString(sText, oFontButton, ClientRectangle.Width).Width

                ' ----- Calcolo rettangolo di pressione del button interno
                oRectInternalButton = New Rectangle(ClientRectangle.Width - nWidthValue - 18, -1, nWidthValue, ClientRectangle.Height + 2)

                ' ----- Sfondo
                Dim sValue As String = ""
                ' Text area spans the client width minus the button width, starting one pixel
                ' down.
                Dim oRectangleText As Rectangle = New Rectangle(0, 1, ClientRectangle.Width - oRectInternalButton.Width, ClientRectangle.Height)
                Dim oBackBrush = Brushes.White

                ' ----- Testo
                If TipoValore = TipoValoreData.Immediato Then
                    If TipoData = TipoDataValidita.Fine Then
                        sValue = "Fino ad ora"
                    Else
                        sValue = "Da subito"
                    End If
                ElseIf TipoValore = TipoValoreData.Indefinito Then
                    sValue = "Indefinito"
                End If

                ' ----- Traduzione delle stringhe
                If TranslateObject = True AndAlso DesignMode = False Then
                    sValue = clsCulturMessages.Translate(sValue)
                End If

                ' ----- Disegno
                If Enabled = True Then
                    oBackBrush = Brushes.White
                Else
                    oBackBrush = Brushes.White
                End If

                ' Filling the whole client area hides the native date text, so in these states
                ' only the label is visible.
                e.Graphics.FillRectangle(oBackBrush, ClientRectangle)
                e.Graphics.DrawString(sValue, Font, Brushes.Black, oRectangleText)

                ' ----- Disegno il button 
                If Enabled Then
                    ButtonRenderer.DrawButton(e.Graphics, oRectInternalButton, sText, oFontButton, False, IIf(Me.Focused, VisualStyles.PushButtonState.Hot, VisualStyles.PushButtonState.Normal))
                Else
                    ButtonRenderer.DrawButton(e.Graphics, oRectInternalButton, sText, oFontButton, False, VisualStyles.PushButtonState.Disabled)
                End If
        End Select

        ' ----- Debug della traduzione
        clsCulturMessages.DrawTranslateDebug(e.Graphics, Text, TranslateObject)

    End Sub

    ' ----- Questa routine adegua la dimensione 
    ' ----- minima sulla base del font del testo
    ' ----- poichè cambiando il font la dimensione
    ' ----- minima diventa troppo piccola.
    Private Sub clsDateTimePikerValidita_FormatChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormatChanged
        ' A format change alters the sample text width, so the minimum size is recomputed.
        AdjustMinimumSize()
    End Sub

    Private Sub clsDateTimePikerValidita_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StyleChanged
        AdjustMinimumSize()
    End Sub

    Private Sub clsDateTimePikerValidita_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim bRet As Boolean = False
        MyBase.OnMouseClick(e)

        ' ----- Debbo cercare il button interno ?
        If e.Location.X >= oRectInternalButton.Left And _
           e.Location.X <= oRectInternalButton.Right And _
           e.Location.Y >= oRectInternalButton.Top And _
           e.Location.Y <= oRectInternalButton.Bottom Then
            ' Bounds are inclusive, so a press on the right or bottom edge still counts as inside
            ' the button.
            bRet = True
        End If

        ' Disabled controls ignore presses; otherwise a press inside the button advances the cycle
        ' for the current role.
        If Enabled Then
            ' Start dates toggle between EditData and Immediato; an Indefinito start date is left
            ' as it is.
            If TipoData = TipoDataValidita.Inizio Then
                If TipoValore = TipoValoreData.EditData Then
                    If bRet Then
                        ' ----- Imposto lo stato immediato
                        TipoValore = TipoValoreData.Immediato
                    End If
                ElseIf TipoValore = TipoValoreData.Immediato Then
                    If bRet Then
                        ' ----- Imposto lo stato editData
                        TipoValore = TipoValoreData.EditData
                    End If
                End If
            ElseIf TipoData = TipoDataValidita.Fine Then
                ' End dates cycle EditData, Immediato, Indefinito, then back to EditData.
                If TipoValore = TipoValoreData.EditData Then
                    If bRet Then
                        ' ----- Imposto lo stato immediato
                        TipoValore = TipoValoreData.Immediato
                    End If
                ElseIf TipoValore = TipoValoreData.Immediato Then
                    If bRet Then
                        ' ----- Imposto lo stato indefinito
                        TipoValore = TipoValoreData.Indefinito
                    End If
                ElseIf TipoValore = TipoValoreData.Indefinito Then
                    If bRet Then
                        ' ----- Imposto lo stato editData
                        TipoValore = TipoValoreData.EditData
                    End If
                End If
            End If
        End If
    End Sub

    ' ----- Gestione della pressione del tasto spazio
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' The base handler runs first so normal picker keys keep working.
        MyBase.OnKeyDown(e)

        If Enabled Then
            ' KeyData equals Space only when no modifier is held, so Shift+Space does not cycle.
            ' Space follows the same cycle as a mouse press, with no hit test.
            If e.KeyData = Keys.Space Then
                If TipoData = TipoDataValidita.Inizio Then
                    If TipoValore = TipoValoreData.EditData Then
                        ' ----- Imposto lo stato immediato
                        TipoValore = TipoValoreData.Immediato
                    ElseIf TipoValore = TipoValoreData.Immediato Then
                        ' ----- Imposto lo stato editData
                        TipoValore = TipoValoreData.EditData
                    End If
                ElseIf TipoData = TipoDataValidita.Fine Then
                    If TipoValore = TipoValoreData.EditData Then
                        ' ----- Imposto lo stato immediato
                        TipoValore = TipoValoreData.Immediato
                    ElseIf TipoValore = TipoValoreData.Immediato Then
                        ' ----- Imposto lo stato indefinito
                        TipoValore = TipoValoreData.Indefinito
                    ElseIf TipoValore = TipoValoreData.Indefinito Then
                        ' ----- Imposto lo stato editData
                        TipoValore = TipoValoreData.EditData
                    End If
                End If
            End If
        End If
    End Sub

    ' ----- Questa routine tratta il cambiamento di data
    Private Sub clsDateTimePikerValidita_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged
        ' Any exception clears the flag below, so later changes are not ignored.
        Try
            ' ----- Verifica se sto assegnando 
            ' ----- un data per fornire 
            ' ----- posticipa ecc.
            If lAssignValue = False Then
                If TipoValore = TipoValoreData.EditData Then
                    ' ----- Memorizzo il valore attuale
                    dActualValue = MyBase.Value
                    RaiseEvent ValueIsChanged(MyBase.Value)
                Else
                    ' ----- Assegno il valore 
                    lAssignValue = True

                    ' In any other state a user edit is undone by restoring the stored date, and
                    ' ValueIsChanged reports the restored value.
                    If TipoData = TipoDataValidita.Inizio Then
                        MyBase.Value = dActualValue
                    Else
                        MyBase.Value = dActualValue
                    End If
                    RaiseEvent ValueIsChanged(MyBase.Value)
                    lAssignValue = False
                End If
            End If
        Catch ex As Exception
            ex.ToString()
            ' Clearing the flag here keeps one failed reassignment from leaving every later change
            ' ignored.
            lAssignValue = False
        End Try

    End Sub


End Class
