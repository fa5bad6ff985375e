' Shows a strip of day buttons: a fixed button for the current working day, plus a horizontally
' scrolling row of extra days kept in Days. Each extra day is stored under its short date string
' and has a matching clsBoxButton in pnlInside whose Tag holds the date. AddDay and RemoveDay keep
' the collection and the buttons in step, and the add, close and calendar buttons call them. Every
' selection, whether from a click, the arrow buttons or code, goes through the DaySelected setter.
' That setter redraws the highlight, scrolls the chosen button into view, updates the arrows and
' raises DayChanged. The constructor calls InitToday, so Today is set before any day is added.
Imports System.Windows.Forms
Imports ClassiInterfaccia
Namespace EvBox
Public Class usrGiorni

    ''' <summary>
    ''' Raised on every assignment to DaySelected, including an empty date when the selection is
    ''' cleared, and passes the control itself so one handler can serve several strips.
    ''' </summary>
    Event DayChanged(ByVal Day As Date, ByVal oUsrGiorni As usrGiorni)

    ''' <summary>
    ''' A Date set to Nothing holds DateTime.MinValue, and the whole class uses "= Nothing" to mean
    ''' no date has been set.
    ''' </summary>
    Dim dToday As Date = Nothing

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

        InitToday()

        ' btnToday shares the click handler with the day buttons, because its Tag is also a date.
        AddHandler btnToday.MouseClick, AddressOf CaptureDayClick

        oScroller.ScrollType = ClassiInterfaccia.clsScroller.ScrollTypeDef.Horizontal
        oScroller.ContainerToScroll = pnlInside

    End Sub


    ''' <summary>
    ''' Can be called again later with a connection to recompute the working day. It resets the
    ''' selection to that day but leaves the added days as they are.
    ''' </summary>
    Sub InitToday(Optional ByVal Connection As Priradex.Data.IConnection = Nothing)

        dToday = GetTodayFromTurni(Connection)
        btnToday.Text = GetDayDescr(dToday)
        btnToday.Tag = dToday
        DaySelected = dToday

    End Sub

    ''' <summary>
    ''' Reads only the first row, so the ORDER BY makes the earliest start date among the shifts
    ''' that cover the database's current time win. With no connection, no row, a null field or any
    ''' error, it returns Now, which keeps the time of day; dates later derived from it by AddDays
    ''' carry that same time.
    ''' </summary>
    Private Function GetTodayFromTurni(ByVal Connection As Priradex.Data.IConnection) As Date

        Dim dToday As Date = Now

        If Not Connection Is Nothing Then

            Try

                Dim sSQL As String = "" & _
                      "select trunc(inizio) as inizio " & _
                      "from v_turni_occupazione_cor " & _
                      "where sysdate >= inizio and sysdate <= fine " & _
                      "order by inizio"


                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)

                If oRs.EOF = False Then
                    If oRs.Fields("inizio").IsNull = False Then dToday = oRs.Fields("inizio").Value
                End If

                oRs.Close()

            Catch ex As Exception

            End Try

        End If

        Return dToday

    End Function

    Function Today() As Date

        Return dToday

    End Function

    ''' <summary>
    ''' With no argument it picks a free day. It takes the first gap between the earliest day (or
    ''' Today, if that is earlier) and the latest day, skipping Today. For example, with Today on
    ''' the 10th and days on the 11th and 13th, the scan skips the 10th and 11th and picks the 12th.
    ''' With days on the 11th and 12th there is no gap, so it picks the 13th. Returns False when the
    ''' day already exists.
    ''' </summary>
    Function AddDay(Optional ByVal dDay As Date = Nothing) As Boolean

        Dim bRes As Boolean = False
        Dim dtFrom, dtTo, dtIndex As Date

        If dDay = Nothing Then

            If Days.Count > 0 Then

                If Today() <> Nothing Then

                    dtFrom = Nothing
                    dtTo = Nothing

                    For Each dtIndex In Days

                        If dtFrom = Nothing OrElse dtIndex < dtFrom Then dtFrom = dtIndex
                        If dtTo = Nothing OrElse dtIndex > dtTo Then dtTo = dtIndex

                    Next

                    If Today() < dtFrom Then dtFrom = Today()

                    dtIndex = dtFrom
                    Do While dtIndex < dtTo
                        ' Membership is checked by the collection key, so only the calendar date
                        ' matters here, not the time of day.
                        If Days.Contains(dtIndex.ToShortDateString) = False And dtIndex <> Today() Then
                            dDay = dtIndex
                            Exit Do
                        End If
                        dtIndex = dtIndex.AddDays(1)
                    Loop

                    If dDay = Nothing Then dDay = dtTo.AddDays(1)

                Else

                    ' Collection indexes start at 1, so Days(Days.Count) is the most recently
                    ' added day.
                    dDay = CType(Days(Days.Count), Date).AddDays(1)

                End If

            Else

                If Today() <> Nothing Then dDay = Today.AddDays(1)

            End If

        End If

        If dDay <> Nothing AndAlso Days.Contains(dDay.ToShortDateString) = False Then

            Days.Add(dDay, dDay.ToShortDateString)

            Dim btn As New clsBoxButton

            btn.Text = GetDayDescr(dDay)
            btn.Tag = dDay
            btn.Dock = DockStyle.Left
            AddHandler btn.MouseClick, AddressOf CaptureDayClick

            pnlInside.Controls.Add(btn)

            btn.Visible = True
            ' Docked controls are laid out from the back of the z-order, so bringing the new
            ' button to the front places it after the earlier left-docked buttons.
            btn.BringToFront()

            bRes = True

            btnClose.Visible = Days.Count > 0
            btnClose.Enabled = Days.Count > 0

        End If

        Return bRes

    End Function

    ''' <summary>
    ''' Builds a two-line caption: the weekday name, then the day and month as two digits each. For
    ''' example, a Wednesday on 5 March gives "Mercoledi" and then "05-03".
    ''' </summary>
    Private Function GetDayDescr(ByVal dDay As Date) As String

        GetDayDescr = GetItalianDayOfWeek(dDay) & vbCrLf _
                      & Format(dDay.Day, "00") & "-" _
                      & Format(dDay.Month, "00")

    End Function

    ''' <summary>
    ''' Without an argument it removes the most recently added day. The button is matched by its Tag
    ''' and the collection entry by its key. btnClose is only disabled here, not hidden.
    ''' </summary>
    Function RemoveDay(Optional ByVal dDay As Date = Nothing) As Boolean

        Dim bRes As Boolean = False

        If dDay = Nothing AndAlso Days.Count > 0 Then dDay = Days(Days.Count)

        If dDay <> Nothing AndAlso Days.Contains(dDay.ToShortDateString) Then

            For Each btn As clsBoxButton In pnlInside.Controls

                If btn.Tag = dDay Then
                    RemoveHandler btn.MouseClick, AddressOf CaptureDayClick
                    pnlInside.Controls.Remove(btn)
                    btn.Dispose()
                    Days.Remove(dDay.ToShortDateString)
                    bRes = True
                End If

            Next


        End If

        btnClose.Enabled = (Days.Count > 0)

        Return bRes

    End Function

    Dim oDays As New Collection

    ''' <summary>
    ''' The setter replaces the collection but does not rebuild the buttons in pnlInside, which the
    ''' other methods expect to match its keys.
    ''' </summary>
    Property Days() As Collection
        Get
            Return oDays
        End Get
        Set(ByVal value As Collection)
            oDays = value
        End Set
    End Property

    Private Sub btnAddDay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddDay.Click

        ' Selects the new day only when AddDay actually added one.
        If AddDay() Then DaySelected = Days(Days.Count)

    End Sub

    ''' <summary>
    ''' Backing field for DaySelected, left as Nothing when no day is selected.
    ''' </summary>
    Dim dDaySelected As Date = Nothing

    <System.ComponentModel.Browsable(False)> _
    Property DaySelected() As Date
        Get
            Return dDaySelected
        End Get
        Set(ByVal value As Date)

            ' First clears the pressed look and bold font on every button. The old font is
            ' disposed unless it is the panel's own font, which the buttons may share.
            btnToday.LastPressed = False
            btnToday.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.DoubleColor

            Dim button As clsBoxButton
            For Each button In pnlInside.Controls
                button.LastPressed = False
                button.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.DoubleColor
                If button.Font.Bold Then
                    Dim oldFont As Font = button.Font
                    button.Font = New Font(oldFont, FontStyle.Regular)
                    If oldFont IsNot pnlInside.Font Then oldFont.Dispose()
                End If
            Next

            If Not value = Nothing Then

                If value = Today() Then

                    dDaySelected = value
                    btnToday.LastPressed = True
                    btnToday.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Pressed

                Else

                    ' dDaySelected changes only if a button with that date is found, but
                    ' DayChanged below is raised with value either way.
                    Try

                        For Each button In pnlInside.Controls

                            If CType(button.Tag, Date) = value Then

                                dDaySelected = value
                                button.LastPressed = True
                                button.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Pressed
                                Dim oldFont As Font = button.Font
                                button.Font = New Font(oldFont, FontStyle.Bold)
                                If oldFont IsNot pnlInside.Font Then oldFont.Dispose()

                                ' pnlInside is scrolled by moving its Left to zero or a negative
                                ' value, so f1 and f2 bound the part visible through pnlGiorni.
                                ' For example, with a width of 300 and Left at -100, the visible
                                ' range is 100 to 400. A button at 450 to 530 then sets Left to
                                ' -230.
                                Dim f1 As Single = System.Math.Abs(pnlInside.Left)
                                Dim f2 As Single = f1 + pnlGiorni.Width

                                If (button.Left >= f1 And button.Right <= f2) Then
                                Else

                                    If button.Left < f1 Then
                                        pnlInside.Left = 0 - button.Left
                                    ElseIf button.Right > f2 Then
                                        pnlInside.Left = pnlGiorni.Width - button.Right
                                    End If

                                End If

                                Exit For

                            End If

                        Next

                    Catch ex As Exception

                    End Try

                End If

                RaiseEvent DayChanged(value, Me)

            Else

                For Each button In pnlInside.Controls
                    button.LastPressed = False
                    button.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.DoubleColor
                Next

                btnToday.LastPressed = False
                btnToday.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.DoubleColor

                dDaySelected = value

                RaiseEvent DayChanged(value, Me)

            End If

            Dim dtFrom As Date = GetMinDay()
            Dim dtTo As Date = GetMaxDay()

            ' The arrows are enabled only if there are added days before or after the selection.
            ' Today is not in Days, so it only counts through this comparison.
            btnLEFT.Enabled = (dtFrom <> Nothing AndAlso dDaySelected > dtFrom)
            btnRIGHT.Enabled = (dtTo <> Nothing AndAlso dDaySelected < dtTo)

        End Set
    End Property

    Private Sub CaptureDayClick(ByVal sender As Object, ByVal e As MouseEventArgs)

        Try

            DaySelected = CType(CType(sender, clsBoxButton).Tag, Date)

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Maps the weekday to its Italian name without accents. The empty default is never left in
    ''' place, because all seven days are covered.
    ''' </summary>
    Private Function GetItalianDayOfWeek(ByVal dDay As Date) As String

        GetItalianDayOfWeek = ""

        Select Case dDay.DayOfWeek
            Case DayOfWeek.Monday : GetItalianDayOfWeek = "Lunedi"
            Case DayOfWeek.Tuesday : GetItalianDayOfWeek = "Martedi"
            Case DayOfWeek.Wednesday : GetItalianDayOfWeek = "Mercoledi"
            Case DayOfWeek.Thursday : GetItalianDayOfWeek = "Giovedi"
            Case DayOfWeek.Friday : GetItalianDayOfWeek = "Venerdi"
            Case DayOfWeek.Saturday : GetItalianDayOfWeek = "Sabato"
            Case DayOfWeek.Sunday : GetItalianDayOfWeek = "Domenica"
        End Select

    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' With nothing selected, the close button drops the last added day. Otherwise it first
        ' clears the selection, which resets the highlight and notifies listeners, and then
        ' removes the day that was selected.
        If DaySelected = Nothing Then
            RemoveDay()
        Else
            Dim dDay As Date = DaySelected
            DaySelected = Nothing
            RemoveDay(dDay)
        End If

    End Sub

    Dim oScroller As New ClassiInterfaccia.clsScroller

    Private Sub btnCalendario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalendario.Click

        Dim oFrm As New EvBox.frmCalend
        oFrm.CloseOnDaySelected = True

        ' CloseOnDaySelected lets a single pick end the dialog. If the picked day already exists,
        ' AddDay returns False and the selection stays as it was.
        If oFrm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If AddDay(oFrm.DaySelected) Then DaySelected = Days(Days.Count)
        End If

        oFrm.Close()
        oFrm.Dispose()
        oFrm = Nothing

    End Sub

    Private Sub btnLEFT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLEFT.Click

        If DaySelected <> Nothing Then

            Dim dDay As Date = GetMinDay()

            ' From Today, the left arrow jumps to the earliest added day. From the earliest day it
            ' does nothing, so it never steps back to Today.
            If DaySelected = Today() Then

                If dDay <> Nothing Then
                    DaySelected = dDay
                End If

            ElseIf DaySelected <> dDay Then

                dDay = GetPreviusDay(DaySelected)

                If dDay <> Nothing Then
                    DaySelected = dDay
                End If

            End If

        End If

    End Sub

    Private Sub btnRIGHT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRIGHT.Click

        If DaySelected <> Nothing Then

            Dim dDay As Date = GetMaxDay()

            ' From Today, the right arrow jumps straight to the latest added day, not the nearest
            ' one.
            If DaySelected = Today() Then

                If dDay <> Nothing Then
                    DaySelected = dDay
                End If

            ElseIf DaySelected <> dDay Then

                dDay = GetNextDay(DaySelected)

                If dDay <> Nothing Then
                    DaySelected = dDay
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when Days is empty. GetMaxDay works the same way in reverse.
    ''' </summary>
    Private Function GetMinDay() As Date

        GetMinDay = Nothing

        If Days.Count > 0 Then
            For Each dDay As Date In Days
                If GetMinDay = Nothing OrElse dDay < GetMinDay Then GetMinDay = dDay
            Next
        End If

    End Function

    Private Function GetMaxDay() As Date

        GetMaxDay = Nothing

        If Days.Count > 0 Then
            For Each dDay As Date In Days
                If GetMaxDay = Nothing OrElse dDay > GetMaxDay Then GetMaxDay = dDay
            Next
        End If

    End Function

    ''' <summary>
    ''' Returns the latest added day strictly before dDay, or Nothing if there is none. GetNextDay
    ''' returns the earliest added day strictly after it.
    ''' </summary>
    Private Function GetPreviusDay(ByVal dDay As Date) As Date

        GetPreviusDay = Nothing

        For Each dt As Date In Days
            If dt < dDay And (GetPreviusDay = Nothing OrElse dt > GetPreviusDay) Then GetPreviusDay = dt
        Next

    End Function

    Private Function GetNextDay(ByVal dDay As Date) As Date

        GetNextDay = Nothing

        For Each dt As Date In Days
            If dt > dDay And (GetNextDay = Nothing OrElse dt < GetNextDay) Then GetNextDay = dt
        Next

    End Function

End Class
End Namespace
