' Extends the standard date picker with a push button drawn over its right edge that switches the
' control between an explicit date and the symbolic modes. In the symbolic modes the date text is
' replaced by a label. OnPaint stores the button rectangle in oRectInternalButton, and the
' MouseDown handler hit-tests against it. Clicks and the Space key go through the TipoValore
' setter, which puts back the remembered date, raises TipoValueIsChanged and repaints. The
' ValueChanged handler records dActualValue in EditData mode and reverts any other change, with
' lAssignValue guarding the nested ValueChanged that its own write causes.
Imports ClassiArticolo.ClassiArticoli
''' <summary>
''' Date picker with a button drawn over its right side that switches TipoValore. Inizio toggles
''' between EditData and Immediato, while Fine cycles EditData, Immediato, Indefinito.
''' For any other TipoData a click or Space does nothing.
''' </summary>
Public Class clsDateTimePikerValidita
    Inherits System.Windows.Forms.DateTimePicker

#Region "PROPRIETA Properties"
    ''' <summary>
    ''' Raised by the ValueChanged handler in both of its branches; outside EditData it carries the
    ''' date just put back, not the one the user tried to set.
    ''' </summary>
    Public Event ValueIsChanged(ByVal Value As Date)
    ''' <summary>
    ''' Raised on every assignment to TipoValore, even when the new mode equals the old one.
    ''' </summary>
    Public Event TipoValueIsChanged(ByVal Tipo As TipoValoreData, ByVal Value As Date)
    Private nTipoData As TipoDataValidita = Global.ClassiArticolo.ClassiArticoli.TipoDataValidita.Inizio
    Private nTipoValore As TipoValoreData = Global.ClassiArticolo.ClassiArticoli.TipoValoreData.EditData
    ''' <summary>
    ''' Recomputed on each paint and read by the MouseDown hit test; it stays all zero until the
    ''' first paint.
    ''' </summary>
    Dim oRectInternalButton As Rectangle = New Rectangle(0, 0, 0, 0)
    ''' <summary>
    ''' Last date chosen while in EditData mode. The other modes put Value back to this date, so
    ''' the explicit date comes back when EditData is chosen again.
    ''' </summary>
    Private dActualValue As Date = Date.MinValue
    ''' <summary>
    ''' Set while the ValueChanged handler writes Value itself, so the ValueChanged that write
    ''' raises is ignored instead of recursing.
    ''' </summary>
    Private lAssignValue As Boolean = False
    ''' <summary>
    ''' Bold 8-point face of the control's font family, used both to size the control and to draw
    ''' the button text.
    ''' </summary>
    Private oFontButton As Font = Nothing
    ''' <summary>
    ''' When true and not in design mode, button and label texts are passed through Translate before
    ''' painting.
    ''' </summary>
    Private lTranslateObject As Boolean = False
#End Region

#Region "METODI"

    ''' <summary>
    ''' The button font must exist before AdjustMinimumSize measures with it.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        Me.oFontButton = New Font(Me.Font.FontFamily, 8, FontStyle.Bold)
        Me.dActualValue = Me.Value
        Me.ResizeRedraw = True
        AdjustMinimumSize()
    End Sub
    Public Sub New(ByVal dNow As Date)
        MyBase.New()


        Me.oFontButton = New Font(Me.Font.FontFamily, 8, FontStyle.Bold)
        Me.dActualValue = Me.Value
        ' The given date replaces the one read from Value, so the other modes show dNow until the
        ' user picks a date in EditData mode.
        Me.dActualValue = dNow
        Me.ResizeRedraw = True
        AdjustMinimumSize()
    End Sub

    ''' <summary>
    ''' Minimum width is the measured width of a fixed sample date in the current format, plus the
    ''' measured button label, plus 22 pixels; height is fixed at 23. For example, a 90-pixel date
    ''' and a 60-pixel label give a minimum size of 172 by 23.
    ''' </summary>
    Private Sub AdjustMinimumSize()
        'SET MINIMUM SIZE
        Dim graphics As Graphics = Me.CreateGraphics()
        Dim myFormat As String
        Dim MyDate As Date = New Date(2008, 9, 10, 23, 59, 59)
        myFormat = Strings.Format(MyDate, Me.CustomFormat)
        ' A Custom format with no CustomFormat falls to the Select below, where no case matches,
        ' so the text formatted just above is kept.
        If Me.Format = DateTimePickerFormat.Custom AndAlso Not Me.CustomFormat Is Nothing Then
            myFormat = Strings.Format(MyDate, Me.CustomFormat)
        Else
            Select Case Me.Format
                Case DateTimePickerFormat.Long
                    myFormat = Strings.Format(MyDate, "dddd dd MMMM yyyy")
                Case DateTimePickerFormat.Short
                    myFormat = Strings.Format(MyDate, "dd-MM-yyyy")
                Case DateTimePickerFormat.Time
                    myFormat = Strings.Format(MyDate, "HH.mm.ss")
            End Select
        End If
        Dim sText As Object
        sText = "  Nessuna  "
        Dim Mywidth As Single = 0
        ' Only the "  Nessuna  " label is measured, whichever label is shown later; passing
        ' ClientRectangle.Width as the layout width lets long text wrap to the current width.
        Mywidth = graphics.MeasureString(sText, Me.oFontButton, Me.ClientRectangle.Width).Width
        Dim MyWidth1 As Single = graphics.MeasureString(myFormat, Me.Font, Me.ClientRectangle.Width).Width
        graphics.Dispose()
        Me.ResizeRedraw = True
        Me.MinimumSize = New Size(MyWidth1 + Mywidth + 22, 23)
    End Sub


    Public Property TranslateObject() As Boolean
        Get
            Return Me.lTranslateObject
        End Get
        Set(ByVal value As Boolean)
            Me.lTranslateObject = value
        End Set
    End Property
    Public Property TipoData() As TipoDataValidita
        Get
            Return nTipoData
        End Get
        Set(ByVal Value As TipoDataValidita)
            ' Invalidate is needed because the button label depends on TipoData.
            nTipoData = Value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Only Immediato touches Value; switching to EditData or Indefinito changes the mode and
    ''' repaints but leaves the shown date as it is.
    ''' </summary>
    Public Property TipoValore() As TipoValoreData
        Get
            Return nTipoValore
        End Get
        Set(ByVal Value As TipoValoreData)
            nTipoValore = Value
            ' An assignment outside MinDate..MaxDate throws in the date picker; it is swallowed
            ' here, so the event below still fires with the unchanged Value.
            Try
                ' Entering Immediato puts the remembered date back into Value. nTipoValore is
                ' already set, so the ValueChanged this raises takes the restoring branch.
                If nTipoValore = TipoValoreData.Immediato Then
                    If TipoData = TipoDataValidita.Inizio Then
                        Me.Value = Me.dActualValue
                    Else
                        Me.Value = Me.dActualValue
                    End If
                End If
            Catch ex As Exception
                ex.ToString()
            End Try
            RaiseEvent TipoValueIsChanged(nTipoValore, Me.Value)
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Message 15 is the paint message. After the native control has drawn, the custom painting is
    ''' run again on a fresh Graphics so the button sits on top; any error during that drawing is
    ''' ignored.
    ''' </summary>
    <DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        If m.Msg = 15 Then
            Try
                Using g As Graphics = Me.CreateGraphics
                    Me.InvokePaint(Me, New PaintEventArgs(g, Me.ClientRectangle))
                End Using
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' In EditData mode the base drawing is kept and the button is drawn over it. In the other
    ''' modes the base OnPaint is not called; the whole client area is painted white and a
    ''' descriptive label is drawn instead.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim sText As String = ""
        Dim s As Single = 0
        Select Case Me.TipoValore
            Case TipoValoreData.EditData
                If Me.TipoData = TipoDataValidita.Inizio Then
                    sText = "  Adesso  "
                ElseIf Me.TipoData = TipoDataValidita.Fine Then
                    sText = "  Adesso  "
                End If
                If Me.TranslateObject AndAlso Not Me.DesignMode Then
                    sText = ClassiInterfaccia.clsCulturMessages.Translate(sText)
                End If
                s = e.Graphics.MeasureString(sText, Me.oFontButton, Me.ClientRectangle.Width).Width
                ' The button sits 18 pixels in from the right edge and extends one pixel past the
                ' top and bottom. With a width of 200 and text 60 wide: X = 122, width 60, height
                ' client height + 2.
                Me.oRectInternalButton = New Rectangle(Me.ClientRectangle.Width - s - 18, -1, s, Me.ClientRectangle.Height + 2)
                MyBase.OnPaint(e)
                If Me.Enabled Then
                    ' IIf returns Object, so CInt turns the chosen state back into the enum value;
                    ' a focused control shows its button as Hot.
                    ButtonRenderer.DrawButton(e.Graphics, Me.oRectInternalButton, sText, Me.oFontButton, False, CInt(IIf(Me.Focused = True, Windows.Forms.VisualStyles.PushButtonState.Hot, Windows.Forms.VisualStyles.PushButtonState.Normal)))
                Else
                    ButtonRenderer.DrawButton(e.Graphics, Me.oRectInternalButton, sText, Me.oFontButton, False, Windows.Forms.VisualStyles.PushButtonState.Disabled)
                End If
            Case TipoValoreData.Immediato, TipoValoreData.Indefinito
                If Me.TipoData = TipoDataValidita.Inizio Then
                    sText = "  Posticipa  "
                ElseIf Me.TipoData = TipoDataValidita.Fine Then
                    ' For Fine, the button label names what the next click moves to: Immediato
                    ' shows "Nessuna" and Indefinito shows "Modifica".
                    If TipoValore = TipoValoreData.Immediato Then
                        sText = "  Nessuna  "
                    Else
                        sText = "  Modifica  "
                    End If
                End If
                If Me.TranslateObject AndAlso Not Me.DesignMode Then
                    sText = ClassiInterfaccia.clsCulturMessages.Translate(sText)
                End If
                s = e.Graphics.MeasureString(sText, Me.oFontButton, Me.ClientRectangle.Width).Width
                Me.oRectInternalButton = New Rectangle(Me.ClientRectangle.Width - s - 18, -1, s, Me.ClientRectangle.Height + 2)
                Dim sText2 As String = ""
                ' The label starts at the left edge and is narrowed only by the button width, so
                ' it may run into the 18-pixel gap to the right of the button.
                Dim rectLabel As Rectangle = New Rectangle(0, 1, Me.ClientRectangle.Width - Me.oRectInternalButton.Width, Me.ClientRectangle.Height)
                If Me.TipoValore = TipoValoreData.Immediato Then
                    If Me.TipoData = TipoDataValidita.Fine Then
                        sText2 = "Fino ad ora"
                    Else
                        sText2 = "In Vigore da subito"
                    End If
                ElseIf Me.TipoValore = TipoValoreData.Indefinito Then
                    sText2 = "Fino alla prossima modifica"
                End If
                If Me.TranslateObject AndAlso Not Me.DesignMode Then
                    sText2 = ClassiInterfaccia.clsCulturMessages.Translate(sText2)
                End If
                ' This fill covers the whole client area because the base painting was skipped in
                ' this branch.
                e.Graphics.FillRectangle(Brushes.White, Me.ClientRectangle)
                e.Graphics.DrawString(sText2, Me.Font, Brushes.Black, rectLabel)
                If Me.Enabled Then
                    ButtonRenderer.DrawButton(e.Graphics, Me.oRectInternalButton, sText, Me.oFontButton, False, CInt(IIf(Me.Focused = True, Windows.Forms.VisualStyles.PushButtonState.Hot, Windows.Forms.VisualStyles.PushButtonState.Normal)))
                Else
                    ButtonRenderer.DrawButton(e.Graphics, Me.oRectInternalButton, sText, Me.oFontButton, False, Windows.Forms.VisualStyles.PushButtonState.Disabled)
                End If
        End Select
    End Sub
#End Region

#Region "GESTIONE EVENTI DEL CONTROLLO"

    ''' <summary>
    ''' A format change alters the sample text width, so the minimum size is recomputed.
    ''' </summary>
    Private Sub clsDateTimePikerValidita_FormatChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormatChanged
        AdjustMinimumSize()
    End Sub
    Private Sub clsDateTimePikerValidita_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StyleChanged
        AdjustMinimumSize()
    End Sub
    ''' <summary>
    ''' The hit test counts the rectangle's Right and Bottom edges as inside. It runs before the
    ''' Enabled check but has no effect when disabled; a press outside the button leaves the mode
    ''' unchanged.
    ''' </summary>
    Private Sub clsDateTimePikerValidita_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        Dim bClicked As Boolean = False
        ' Calling OnMouseClick here raises MouseClick on the press, not on release.
        MyBase.OnMouseClick(e)
        If e.Location.X >= Me.oRectInternalButton.Left And e.Location.X <= Me.oRectInternalButton.Right And e.Location.Y >= Me.oRectInternalButton.Top And e.Location.Y <= Me.oRectInternalButton.Bottom Then
            bClicked = True
        End If
        If Me.Enabled Then
            If TipoData = TipoDataValidita.Inizio Then
                If TipoValore = TipoValoreData.EditData Then
                    If bClicked Then
                        Me.TipoValore = TipoValoreData.Immediato
                    End If
                ElseIf TipoValore = TipoValoreData.Immediato Then
                    If bClicked Then
                        Me.TipoValore = TipoValoreData.EditData
                    End If
                End If
            ElseIf TipoData = TipoDataValidita.Fine Then
                If TipoValore = TipoValoreData.EditData Then
                    If bClicked Then
                        Me.TipoValore = TipoValoreData.Immediato
                    End If
                ElseIf TipoValore = TipoValoreData.Immediato Then
                    If bClicked Then
                        Me.TipoValore = TipoValoreData.Indefinito
                    End If
                ElseIf TipoValore = TipoValoreData.Indefinito Then
                    If bClicked Then
                        Me.TipoValore = TipoValoreData.EditData
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' KeyData includes modifier keys, so only a bare Space matches; Shift+Space or Ctrl+Space does
    ''' not cycle the mode.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        If Me.Enabled Then
            If e.KeyData = Keys.Space Then
                If TipoData = TipoDataValidita.Inizio Then
                    If TipoValore = TipoValoreData.EditData Then
                        Me.TipoValore = TipoValoreData.Immediato
                    ElseIf TipoValore = TipoValoreData.Immediato Then
                        Me.TipoValore = TipoValoreData.EditData
                    End If
                ElseIf TipoData = TipoDataValidita.Fine Then
                    If TipoValore = TipoValoreData.EditData Then
                        Me.TipoValore = TipoValoreData.Immediato
                    ElseIf TipoValore = TipoValoreData.Immediato Then
                        Me.TipoValore = TipoValoreData.Indefinito
                    ElseIf TipoValore = TipoValoreData.Indefinito Then
                        Me.TipoValore = TipoValoreData.EditData
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' A nested call caused by this handler's own write finds lAssignValue set and does nothing.
    ''' </summary>
    Private Sub clsDateTimePikerValidita_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged
        Try
            If Not Me.lAssignValue Then
                ' Only EditData records what the user picks. In the other modes the date is
                ' frozen and any change is reverted.
                If Me.TipoValore = TipoValoreData.EditData Then
                    Me.dActualValue = Me.Value
                    RaiseEvent ValueIsChanged(Me.Value)
                Else
                    ' The guard must be raised before writing Value, or the nested ValueChanged
                    ' would come back into this branch.
                    Me.lAssignValue = True
                    If Me.TipoData = TipoDataValidita.Inizio Then
                        Me.Value = Me.dActualValue
                    Else
                        Me.Value = Me.dActualValue
                    End If
                    ' Raised even though the value was just reverted, so listeners still get the
                    ' date that is in effect.
                    RaiseEvent ValueIsChanged(Me.Value)
                    Me.lAssignValue = False
                End If
            End If
        Catch ex As Exception
            ' The guard is cleared on failure as well; otherwise every later user change would be
            ' ignored.
            Me.lAssignValue = False
            ex.ToString()
        End Try
    End Sub


#End Region

End Class
