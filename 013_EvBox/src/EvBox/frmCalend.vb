' Shows one month as a grid of day labels, with days from the neighbouring months filling the
' spare cells, and lets the user pick a day. FirstDayOfMonth holds the month on show: each change
' to it is reduced to day 1 and redraws the grid through DrawDays, which then repaints today's
' border and the selection through DrawCurrentSelections. ResizeDays builds the label grid the
' first time it runs and rescales cells and font on later calls; each label's Tag holds the date
' it shows. A click on a day label or on the today label moves the view if needed, stores
' DaySelected, raises DayChanged and can close the dialog with OK.
Imports ClassiInterfaccia
Imports System.Windows.Forms

Namespace EvBox
Public Class frmCalend
    ''' <summary>
    ''' Raised only from clicks on day labels or the today label, after DaySelected is updated;
    ''' setting DaySelected from outside does not raise it.
    ''' </summary>
    Public Event DayChanged(ByVal dDay As Date)
    ''' <summary>
    ''' First day, at midnight, of the month on show; Month and Year read it, and DrawDays lays the
    ''' grid out from it.
    ''' </summary>
    Private dFirstDayOfMonth As Date = Date.MinValue
    ''' <summary>
    ''' Date.MinValue means nothing is selected, and DrawCurrentSelections then leaves the label
    ''' backgrounds untouched.
    ''' </summary>
    Private dDaySelected As Date = Date.MinValue
    Private lCloseOnDaySelected As Boolean = False
    Public Sub New()
        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Inserire il codice di inizializzazione dopo la chiamata a InitializeComponent()
        lblToday.Tag = Now.Date
        lblToday.Text = "Oggi " & CDate(lblToday.Tag).ToLongDateString
        AddHandler lblToday.MouseClick, AddressOf CaptureDayMouseClick
        ' Setting the property redraws the grid; DaySelected is set afterwards so the highlight is
        ' matched against the tags just drawn.
        FirstDayOfMonth = Now.Date
        DaySelected = Now.Date
    End Sub

    ''' <summary>
    ''' When True, a click on a day sets DialogResult to OK, which closes the form if it is shown
    ''' modally.
    ''' </summary>
    Public Property CloseOnDaySelected() As Boolean
        Get
            Return lCloseOnDaySelected
        End Get
        Set(ByVal Value As Boolean)
            lCloseOnDaySelected = Value
        End Set
    End Property
    Private Property FirstDayOfMonth() As Date
        Get
            Return dFirstDayOfMonth
        End Get

        Set(ByVal Value As Date)
            ' Any date is reduced to day 1 at midnight, e.g. 15 March 2024 becomes 1 March 2024,
            ' so navigation code may pass any day of the wanted month.
            dFirstDayOfMonth = New Date(Value.Year, Value.Month, 1, 0, 0, 0)
            DrawDays()
        End Set
    End Property

    Private Function GetLastDayOfMonth(ByVal dDate As Date) As Date
        Dim dLastDayOfTheMonth As Date = Date.MinValue

        ' Month + 1 would be 13 for December, which the Date constructor rejects, so December's
        ' last day is built directly.
        If dDate.Month = 12 Then
            dLastDayOfTheMonth = New Date(dDate.Year, 12, 31, 0, 0, 0)
        Else
            ' The first day of the next month minus one day, e.g. February 2024 gives 1 March 2024
            ' minus one, which is 29 February.
            dLastDayOfTheMonth = New Date(dDate.Year, dDate.Month + 1, 1, 0, 0, 0).AddDays(-1)
        End If
        Return dLastDayOfTheMonth
    End Function

    ''' <summary>
    ''' The month shown in the grid, not the month of DaySelected.
    ''' </summary>
    Public ReadOnly Property Month() As Integer
        Get
            Return dFirstDayOfMonth.Month
        End Get
    End Property

    Public ReadOnly Property Year() As Integer
        Get
            Return dFirstDayOfMonth.Year
        End Get
    End Property

    Private Sub SetPreviusMonth()
        ' The day before the first of the month is the last day of the previous one, and the
        ' setter takes it back to day 1: 1 March 2024, then 29 February, then 1 February.
        Me.FirstDayOfMonth = Me.FirstDayOfMonth.AddDays(-1)
    End Sub
    Private Sub SetNextMonth()
        ' AddMonths(1) lands on the first of the next month, GetLastDayOfMonth moves to its end
        ' and the setter reduces it to day 1 again: 1 March, then 30 April, then 1 April.
        Me.FirstDayOfMonth = Me.GetLastDayOfMonth(Me.FirstDayOfMonth.AddMonths(1))
    End Sub

    Private Sub ResizeDays()
        ' Seven weekday columns and six week rows share the panel's current size.
        Dim lWidth As Single = TableLayoutPanel.Width / 7
        Dim lHeigth As Single = TableLayoutPanel.Height / 6
        Dim l As Label = Nothing
        Dim Riga As Integer = 0
        Dim Colonna As Integer = 0

        TableLayoutPanel.SuspendLayout()
        For Each c As Control In pnlDayOfWeek.Controls
            c.Width = lWidth
        Next
        ' With no labels yet the grid is built here; the font is only fitted on later calls.
        If TableLayoutPanel.Controls.Count = 0 Then
            ' Six rows cover the worst case: a 31-day month starting on Sunday needs 6 leading
            ' cells plus 31 days, 37 of the 42 cells.
            TableLayoutPanel.RowCount = 6 'spesso deve visualizzare 6 riche
            TableLayoutPanel.ColumnCount = 8 '7 giorni + numero giorno della settimana
            TableLayoutPanel.RowStyles.Clear()
            TableLayoutPanel.ColumnStyles.Clear()
            'Imposto la larghezza delle colonne
            For Riga = 0 To TableLayoutPanel.RowCount
                ' Row 0 and column 0 get zero size, so visible cells start at index 1 and columns
                ' match the Monday 1 to Sunday 7 numbering used in DrawDays.
                If Riga = 0 Then
                    TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(SizeType.Absolute, 0))
                Else
                    TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(SizeType.Absolute, lHeigth))
                End If
            Next
            For Colonna = 0 To TableLayoutPanel.ColumnCount
                If Colonna = 0 Then
                    TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Absolute, 0))
                Else
                    TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(SizeType.Absolute, lWidth))
                End If
            Next
            'Aggiungo le label
            For Riga = 1 To TableLayoutPanel.RowCount
                For Colonna = 1 To TableLayoutPanel.ColumnCount
                    ' Each cell gets its own label wired to CaptureDayMouseClick; its Tag starts
                    ' as the current time until DrawDays writes a date into each cell it fills.
                    l = New Label
                    l.Tag = Now
                    l.Text = ""
                    l.TextAlign = ContentAlignment.MiddleCenter
                    l.Dock = DockStyle.Fill
                    l.ForeColor = Color.WhiteSmoke
                    AddHandler l.MouseClick, AddressOf CaptureDayMouseClick
                    TableLayoutPanel.Controls.Add(l, Colonna, Riga)
                    l.Visible = True
                    l.BringToFront()
                Next
            Next
        Else
            'Aggiorno la larghezza della griglia
            For Riga = 1 To TableLayoutPanel.RowCount
                ' Indices start at 1 so the zero-size row 0 and column 0 keep their size.
                TableLayoutPanel.RowStyles.Item(Riga).Height = lHeigth
            Next
            For Colonna = 1 To TableLayoutPanel.ColumnCount
                TableLayoutPanel.ColumnStyles.Item(Colonna).Width = lWidth
            Next
            'casto il font
            l = CType(TableLayoutPanel.GetControlFromPosition(1, 1), Label)
            ' The label at column 1, row 1 is the font model, since all labels receive the same
            ' font below.
            Dim fOld As System.Drawing.Font = l.Font
            Dim fReset As System.Drawing.Font = CType(l.Font.Clone, Font)
            Dim fNext As System.Drawing.Font = Nothing
            ' The font grows one point at a time until "00" is at least a quarter of a column
            ' wide. With lWidth = 84 it stops once "00" measures 21 pixels or more. It starts from
            ' the labels' current font, first shrinking it while it is already too wide.
            Using gr As System.Drawing.Graphics = l.CreateGraphics
                While gr.MeasureString("00", fReset).Width >= lWidth / 4 AndAlso fReset.Size > 1
                    fNext = New System.Drawing.Font(l.Font.FontFamily, fReset.Size - 1)
                    fReset.Dispose()
                    fReset = fNext
                End While
                While gr.MeasureString("00", fReset).Width < lWidth / 4
                    fNext = New System.Drawing.Font(l.Font.FontFamily, fReset.Size + 1)
                    fReset.Dispose()
                    fReset = fNext
                End While
            End Using
            ' All labels share the single new Font instance.
            For Each l In TableLayoutPanel.Controls
                l.Font = fReset
            Next
            ' The old font is disposed unless it is the panel's own font, which the labels may
            ' have inherited and which the panel still uses.
            If Not fOld Is TableLayoutPanel.Font Then
                fOld.Dispose()
            End If
        End If
        TableLayoutPanel.ResumeLayout()
    End Sub

    Private Sub TableLayoutPanel_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableLayoutPanel.SizeChanged
        ' Each size change of the panel goes through ResizeDays; the first one creates the labels.
        ResizeDays()
    End Sub

    Private Sub CaptureDayMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Any exception in the handler ends it silently, leaving in place whatever steps had
        ' already run.
        Try
            ' The date comes from the clicked label's Tag, set by DrawDays or by the constructor
            ' for the today label.
            Dim dDaySelectedCapture As Date = CType(CType(sender, Windows.Forms.Label).Tag, Date)
            ' A day outside the shown month moves the view first, so the selection lands on a
            ' visible cell.
            If dDaySelectedCapture.Month <> Me.FirstDayOfMonth.Month Then
                If dDaySelectedCapture.Year = Me.FirstDayOfMonth.Year Then
                    ' An adjacent month in the same year steps one month with the same helpers as
                    ' the arrow buttons.
                    If dDaySelectedCapture.Month = Me.FirstDayOfMonth.Month + 1 Then
                        SetNextMonth()
                    ElseIf dDaySelectedCapture.Month = Me.FirstDayOfMonth.Month - 1 Then
                        SetPreviusMonth()
                    Else
                        ' Any other month, such as the today label clicked far from the current
                        ' view, jumps straight to that month.
                        Me.FirstDayOfMonth = dDaySelectedCapture
                    End If
                Else
                    If dDaySelectedCapture.Year = Me.FirstDayOfMonth.Year + 1 Then
                        ' Crossing into the next year: with December 2024 shown, clicking 2
                        ' January 2025 gives 31 December plus one day, 1 January 2025.
                        Me.FirstDayOfMonth = Me.GetLastDayOfMonth(Me.FirstDayOfMonth).AddDays(1)
                    ElseIf dDaySelectedCapture.Year = Me.FirstDayOfMonth.Year - 1 Then
                        ' Crossing back: with January 2025 shown, clicking 30 December 2024 gives
                        ' 31 December 2024, which the setter reduces to 1 December.
                        Me.FirstDayOfMonth = Me.FirstDayOfMonth.AddDays(-1)
                    Else
                        Me.FirstDayOfMonth = dDaySelectedCapture
                    End If

                End If
            End If
            ' Set after the month change because that redraw replaces the tags the highlight is
            ' matched against.
            DaySelected = dDaySelectedCapture
            RaiseEvent DayChanged(DaySelected)
            If CloseOnDaySelected Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DrawDays()
        Dim dSearchDate As Date = Me.FirstDayOfMonth
        Dim lDayStarting As Integer = 0
        Dim l As Label = Nothing

        'Imposto dei giorni
        Dim lMaxGiorni As Integer = Me.GetLastDayOfMonth(Me.FirstDayOfMonth).Day
        ' The last day of the previous month, counted down from for the leading grey cells.
        Dim lMaxGiorniMesePrima As Integer = Me.GetLastDayOfMonth(Me.FirstDayOfMonth.AddDays(-1)).Day

        btnMonth.Text = ItalianMonth(Me.FirstDayOfMonth) & " "
        btnYear.Text = " " & Me.FirstDayOfMonth.Year.ToString

        'Imposto il giorno di partenza
        Select Case Me.FirstDayOfMonth.DayOfWeek
            ' Weeks start on Monday, and the first day's weekday gives its column, from Monday 1
            ' to Sunday 7.
            Case DayOfWeek.Monday
                lDayStarting = 1
            Case DayOfWeek.Tuesday
                lDayStarting = 2
            Case DayOfWeek.Wednesday
                lDayStarting = 3
            Case DayOfWeek.Thursday
                lDayStarting = 4
            Case DayOfWeek.Friday
                lDayStarting = 5
            Case DayOfWeek.Saturday
                lDayStarting = 6
            Case DayOfWeek.Sunday
                lDayStarting = 7
        End Select
        'disegno il mese
        Dim g As Integer = lDayStarting
        Dim GiornoCounter As Integer = 1
        Dim SettimanaCounter As Integer = 1
        ' Fills the month left to right and moves to the next row after column 7; March 2024
        ' starts on Friday, so days 1 to 3 fill row 1, columns 5 to 7, and day 31 ends row 5 at
        ' column 7.
        While (GiornoCounter <= lMaxGiorni)
            l = CType(TableLayoutPanel.GetControlFromPosition(g, SettimanaCounter), Label)
            ' Cells without a label are skipped.
            If Not l Is Nothing Then
                l.Text = GiornoCounter.ToString
                l.ForeColor = Color.WhiteSmoke
                l.Tag = dSearchDate
            End If
            If g = 7 Then
                SettimanaCounter = SettimanaCounter + 1
                g = 1
            Else
                g = g + 1
            End If
            GiornoCounter = GiornoCounter + 1
            dSearchDate = dSearchDate.AddDays(1)
        End While
        If g > 7 Then 'non partire subito dal giorno predefinito all'inizio
            g = 1
            SettimanaCounter = SettimanaCounter + 1
        End If
        'Disegno il mese successivo
        GiornoCounter = 1
        ' Continues from the next free cell to the end of row 6 with grey next-month days; for
        ' March 2024 that is row 6, 1 to 7 April.
        While (SettimanaCounter <= 6)
            l = CType(TableLayoutPanel.GetControlFromPosition(g, SettimanaCounter), Label)
            If Not l Is Nothing Then
                l.Text = GiornoCounter.ToString
                l.ForeColor = Color.Gray
                l.Tag = dSearchDate
            End If
            If g = 7 Then
                SettimanaCounter = SettimanaCounter + 1
                g = 1
            Else
                g = g + 1
            End If
            GiornoCounter = GiornoCounter + 1
            dSearchDate = dSearchDate.AddDays(1)
        End While

        'Disegno il mese precendete
        SettimanaCounter = 1
        dSearchDate = Me.FirstDayOfMonth.AddDays(-1)
        ' Walks row 1 right to left from the column before day 1, counting down from the previous
        ' month's last day: March 2024 gets 29, 28, 27 and 26 February in columns 4 to 1. A month
        ' starting on Monday runs no iterations.
        For g = lDayStarting - 1 To 1 Step -1
            l = CType(TableLayoutPanel.GetControlFromPosition(g, SettimanaCounter), Label)
            l.Text = lMaxGiorniMesePrima.ToString
            l.ForeColor = Color.Gray
            l.Tag = dSearchDate
            lMaxGiorniMesePrima = lMaxGiorniMesePrima - 1
            dSearchDate = dSearchDate.AddDays(-1)
        Next
        ' Selections are repainted after each redraw because the tags have changed.
        DrawCurrentSelections()
    End Sub
    Private Sub DrawCurrentSelections()
        'Disegna i giorni di oggi e del giorno selezionato
        Dim l As Label = Nothing
        Dim clr As Color = Color.DarkGray
        lblSelected.Text = DaySelected.ToLongDateString
        ' DarkGray at half alpha.
        clr = Color.FromArgb(128, clr.R, clr.G, clr.B)
        For Each l In TableLayoutPanel.Controls
            ' Today gets a sunken border wherever its date appears, grey cells included, whether
            ' or not it is selected.
            If l.Tag = Now.Date Then
                l.BorderStyle = BorderStyle.Fixed3D
            Else
                l.BorderStyle = BorderStyle.None
            End If
            ' With no selection, the backgrounds keep whatever they had.
            If DaySelected <> Date.MinValue Then
                If l.Tag = DaySelected Then
                    l.BackColor = clr
                Else
                    l.BackColor = Color.Transparent
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Setting it repaints only the highlight: it does not change the shown month or raise
    ''' DayChanged.
    ''' </summary>
    Public Property DaySelected() As Date
        Set(ByVal Value As Date)
            dDaySelected = Value
            DrawCurrentSelections()
        End Set
        Get
            Return dDaySelected
        End Get
    End Property
    Private Function ItalianMonth(ByVal dDay As Date) As String
        Dim RetVal As String = ""
        Select Case dDay.Month
            Case 1
                RetVal = "Gennaio"
            Case 2
                RetVal = "Febbraio"
            Case 3
                RetVal = "Marzo"
            Case 4
                RetVal = "Aprile"
            Case 5
                RetVal = "Maggio"
            Case 6
                RetVal = "Giugno"
            Case 7
                RetVal = "Luglio"
            Case 8
                RetVal = "Agosto"
            Case 9
                RetVal = "Settembre"
            Case 10
                RetVal = "Ottobre"
            Case 11
                RetVal = "Novembre"
            Case 12
                RetVal = "Dicembre"
        End Select
        Return RetVal
    End Function
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Me.SetNextMonth()
    End Sub
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click
        Me.SetPreviusMonth()
    End Sub

    Private Sub btnMonth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMonth.Click
        Dim m As Integer = 0
        ' While the list is disabled, its SelectedIndexChanged handler ignores the index set here,
        ' so only a user pick changes the month.
        cmbMese.Enabled = False 'blocco il controllo del cambio indice
        If cmbMese.Items.Count = 0 Then
            For m = 1 To 12
                ' The list is filled once; ItalianMonth reads only the month, so the year of these
                ' dates has no effect.
                cmbMese.Items.Add(ItalianMonth(New Date(2000, m, 1, 0, 0, 0)))
            Next
        End If
        cmbMese.SelectedIndex = cmbMese.FindString(Me.ItalianMonth(FirstDayOfMonth))
        cmbMese.Enabled = True
        cmbMese.Visible = True
        cmbMese.DroppedDown = True
        cmbMese.BringToFront()
    End Sub

    Private Sub btnYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYear.Click
        Dim i As Long = 0
        Dim lMinYear As Long = Date.MinValue.Year
        Dim lMaxYear As Long = Date.MaxValue.Year
        cmbYear.Enabled = False
        If cmbYear.Items.Count = 0 Then
            ' Lists each year a Date can hold, 1 to 9999, and is built only on the first opening.
            For i = lMinYear To lMaxYear
                cmbYear.Items.Add(i.ToString)
            Next
        End If
        ' FindString matches a prefix, but the years are in numeric order, so the shown year comes
        ' before longer numbers sharing its digits, e.g. 20 before 200.
        cmbYear.SelectedIndex = cmbYear.FindString(Me.Year.ToString)
        cmbYear.Enabled = True
        cmbYear.Visible = True
        cmbYear.DroppedDown = True
        cmbYear.BringToFront()
    End Sub

    Private Sub cmbYear_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYear.SelectedIndexChanged
        ' Enabled is False only while btnYear_Click sets the index, so this runs for user
        ' selections.
        If cmbYear.Enabled Then
            cmbYear.Visible = False
            If cmbYear.SelectedItem Is Nothing Then Exit Sub
            If IsNumeric(cmbYear.SelectedItem.ToString) Then
                SetYear(CInt(cmbYear.SelectedItem.ToString))
            End If
        End If
    End Sub

    Private Sub cmbMese_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMese.SelectedIndexChanged
        If cmbMese.Enabled Then
            cmbMese.Visible = False
            If cmbMese.SelectedItem Is Nothing Then Exit Sub
            ' Index 0 is January, so index + 1 is the month number.
            SetMonth(cmbMese.SelectedIndex + 1)
        End If
    End Sub

    Private Sub SetMonth(ByVal nMonth As Integer)
        ' Keeps the shown year.
        Me.FirstDayOfMonth = New Date(FirstDayOfMonth.Year, nMonth, 1, 0, 0, 0)
    End Sub
    Private Sub SetYear(ByVal nYear As Integer)
        If Date.IsLeapYear(Me.FirstDayOfMonth.Year) And Me.FirstDayOfMonth.Month = 2 And Me.FirstDayOfMonth.Day = 29 And Not Date.IsLeapYear(CInt(cmbYear.SelectedItem.ToString)) Then
            Me.FirstDayOfMonth = New Date(nYear, Me.FirstDayOfMonth.Month, 28, 0, 0, 0)
        Else
            ' FirstDayOfMonth's day is 1, so this gives the first of the same month in the chosen
            ' year.
            Me.FirstDayOfMonth = New Date(nYear, Me.FirstDayOfMonth.Month, Me.FirstDayOfMonth.Day, 0, 0, 0)
        End If
    End Sub

    Private Sub btnCloseCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseCalendar.Click
        ' Abort lets the caller tell a cancelled dialog from one confirmed with OK.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Confirms with the current DaySelected, without needing a click on a day.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
End Namespace
