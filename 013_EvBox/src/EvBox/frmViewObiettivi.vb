' Shows a fixed, topmost dialog that lists the daily revenue targets held by a
' clsObiettiviGiornalieri against today's total, and lets the user add or delete comparison dates
' in the OBIETTIVI_GIORNALIERI table through the supplied IConnection. The constructor builds
' every control and fills the grid once. An add or delete that runs without error sets
' DialogResult to OK, which closes the form when it is shown modally. Adding takes two clicks: the
' first swaps the grid for a calendar, and the second inserts the chosen date. When a caller sets
' ObiettivoRaggiunto before showing the form, the Shown handler plays a blocking gauge animation
' on the nested clsPictureGauge and then clears that property.
Imports System.Windows.Forms
Imports System.Text
Imports System.Math
Imports Priradex.Data

Namespace EvBox
Public Class frmViewObiettivi

    ''' <summary>
    ''' The targets to display. When this is Nothing, the label says no targets are set and the grid
    ''' stays empty, and the first click on add loads today's targets.
    ''' </summary>
    Private oObiettivo As ClassiArticolo.ClassiArticoli.clsObiettiviGiornalieri = Nothing
    ''' <summary>
    ''' Connection used for the delete, search and insert statements, and passed to
    ''' GetObiettiviOdierni.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' A key of Date.MinValue, which is what Nothing gives a Date, is the sentinel for "no goal
    ''' reached". The constructor's title, the property setter and the Shown handler all test for
    ''' it.
    ''' </summary>
    Private oObiettivoRaggiunto As New KeyValuePair(Of Date, Decimal)(Nothing, 0)

    Public Sub New(ByVal Connection As IConnection, ByVal Obiettivo As ClassiArticolo.ClassiArticoli.clsObiettiviGiornalieri)
        MyBase.New()
        oConnection = Connection
        oObiettivo = Obiettivo

        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ControlBox = False
        Me.Size = New Size(600, 550)

        Me.Font = New Font("Tahoma", 10, FontStyle.Bold)
        Me.ForeColor = Color.Black
        Me.BackColor = Color.DarkOrange
        Me.Padding = New Padding(5)

        Dim oPanel As Panel = Nothing

        'Buttons
        '____________________________________________________________________________________
        oPanel = New Panel
        ' Docking is laid out in z-order, so each panel is added and brought to front in turn: the
        ' bottom button strip first, then the top title panel, and last the Fill panel that takes
        ' the space that remains.
        oPanel.Dock = DockStyle.Bottom
        oPanel.Height = 80
        Me.Controls.Add(oPanel)
        oPanel.BringToFront()

        'Aggiungi obiettivo
        oButtonADD.UseVisualStyleBackColor = True
        oButtonADD.BackColor = Me.BackColor
        oButtonADD.ForeColor = Me.ForeColor
        oButtonADD.Dock = DockStyle.Left
        ' Each side button gets a third of the strip's inner width. The "/" operator yields a
        ' Double, which VB rounds into the Integer Width.
        oButtonADD.Width = (oPanel.Width - oPanel.Padding.Horizontal) / 3
        oButtonADD.Height = 80
        oButtonADD.Text = "Aggiungi Obiettivo"
        oButtonADD.Font = New Font("Tahoma", 16, FontStyle.Bold)
        oPanel.Controls.Add(oButtonADD)
        oButtonADD.BringToFront()
        AddHandler oButtonADD.Click, AddressOf CaptureAddObiettivo

        'Elimina obiettivo
        oButtonDEL.UseVisualStyleBackColor = False
        oButtonDEL.BackColor = Me.BackColor
        oButtonDEL.ForeColor = Me.ForeColor
        oButtonDEL.Dock = DockStyle.Left
        oButtonDEL.Width = (oPanel.Width - oPanel.Padding.Horizontal) / 3
        oButtonDEL.Height = 80
        oButtonDEL.Text = "Elimina Obiettivo"
        oButtonDEL.Font = New Font("Tahoma", 16, FontStyle.Bold)
        oPanel.Controls.Add(oButtonDEL)
        oButtonADD.BringToFront()
        AddHandler oButtonDEL.Click, AddressOf CaptureDelObiettivo

        'ok
        oButtonOK.UseVisualStyleBackColor = False
        oButtonOK.BackColor = Me.BackColor
        oButtonOK.ForeColor = Me.ForeColor
        ' As the Fill control, the close button takes the width left over after the two
        ' Left-docked buttons.
        oButtonOK.Dock = DockStyle.Fill
        oButtonOK.Height = 80
        oButtonOK.Text = "Chiudi"
        oButtonOK.Font = New Font("Tahoma", 16, FontStyle.Bold)
        oPanel.Controls.Add(oButtonOK)
        oButtonOK.BringToFront()
        AddHandler oButtonOK.Click, AddressOf CaptureOK


        oPanel = New Panel
        oPanel.Padding = New Padding(0, 0, 0, 5)
        oPanel.Height = 120
        oPanel.Dock = DockStyle.Top
        Me.Controls.Add(oPanel)
        oPanel.BringToFront()

        oLabel.AutoSize = False
        If Obiettivo IsNot Nothing Then
            ' While the constructor runs, the field still holds its initial MinValue key, so this
            ' check picks the plain title. The ObiettivoRaggiunto setter switches to the "reached"
            ' title afterwards.
            If oObiettivoRaggiunto.Key <> Date.MinValue Then
                oLabel.Text = "Obiettivo Raggiunto" & vbCrLf & vbCrLf & "Incasso Giornaliero " & Obiettivo.Totale.ToString("#,##0.00") & " €"
            Else
                oLabel.Text = "Obiettivi" & vbCrLf & vbCrLf & "Incasso Giornaliero " & Obiettivo.Totale.ToString("#,##0.00") & " €"
            End If
        Else
            oLabel.Text = "Obiettivi Giornalieri Non impostati"
        End If
        oLabel.Font = New Font("Tahoma", 14, FontStyle.Bold)
        oLabel.TextAlign = ContentAlignment.MiddleCenter
        oLabel.Height = oPanel.Height
        oLabel.Dock = DockStyle.Fill
        oPanel.Controls.Add(oLabel)
        oLabel.BringToFront()

        oPanel = New Panel
        oPanel.Padding = New Padding(0, 0, 0, 5)
        oPanel.Dock = DockStyle.Fill
        Me.Controls.Add(oPanel)
        oPanel.BringToFront()

        oImageList.ImageSize = New Size(64, 64)
        oImageList.ColorDepth = ColorDepth.Depth32Bit
        ' Index 0 is the below-target gauge and index 1 the reached one; the status cell further
        ' down relies on this order.
        oImageList.Images.Add(My.Resources.speedometer_close_128)
        oImageList.Images.Add(My.Resources.speedometer_ok_128)

        oGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Rows are sized from the star bitmap plus 2 pixels; the header row uses half of that
        ' height.
        oGrid.RowTemplate.Height = My.Resources.miniStar.Height + 2
        oGrid.AllowDrop = False
        oGrid.AllowUserToAddRows = False
        oGrid.AllowUserToDeleteRows = False
        oGrid.AllowUserToOrderColumns = False
        oGrid.AllowUserToResizeColumns = False
        oGrid.AllowUserToResizeRows = False
        oGrid.DefaultCellStyle.ForeColor = Me.ForeColor
        oGrid.DefaultCellStyle.BackColor = Me.BackColor
        oGrid.AlternatingRowsDefaultCellStyle.ForeColor = Me.ForeColor
        oGrid.AlternatingRowsDefaultCellStyle.BackColor = Me.BackColor
        oGrid.RowHeadersVisible = False
        oGrid.ColumnHeadersVisible = False
        ' Six columns: a hidden date key, the long date, the target, the difference, the
        ' percentage and a status image.
        oGrid.Columns.Add(New System.Windows.Forms.DataGridViewTextBoxColumn)
        oGrid.Columns.Add(New System.Windows.Forms.DataGridViewTextBoxColumn)
        oGrid.Columns.Add(New System.Windows.Forms.DataGridViewTextBoxColumn)
        oGrid.Columns.Add(New System.Windows.Forms.DataGridViewTextBoxColumn)
        oGrid.Columns.Add(New System.Windows.Forms.DataGridViewTextBoxColumn)
        oGrid.Columns.Add(New System.Windows.Forms.DataGridViewImageColumn)
        ' Column 0 is hidden and holds each row's comparison Date, which delete reads back as the
        ' parameter value.
        oGrid.Columns(0).Visible = False
        ' The narrowest a column can be (0 is taken as the minimum; Mono refuses a width below it).
        oGrid.Columns(0).Width = oGrid.Columns(0).MinimumWidth
        oGrid.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oGrid.Columns(1).HeaderText = "Data di Confronto"
        oGrid.Columns(2).HeaderText = "Obiettivo"
        oGrid.Columns(3).HeaderText = "Diff"
        oGrid.Columns(4).HeaderText = "Diff %"

        Dim oRow As DataGridViewRow

        ' With no targets, no rows are added at all, not even the header.
        If Obiettivo IsNot Nothing AndAlso Obiettivo.Obiettivi.Count > 0 Then
            'Intestazione
            oRow = New DataGridViewRow
            ' The header is drawn as a data row because column headers are hidden. Its hidden key
            ' is 0 rather than a Date, and it is frozen, which is how delete knows to skip it.
            oRow.Cells.Add(New DataGridViewTextBoxCell)
            oRow.Cells.Add(New DataGridViewTextBoxCell)
            oRow.Cells.Add(New DataGridViewTextBoxCell)
            oRow.Cells.Add(New DataGridViewTextBoxCell)
            oRow.Cells.Add(New DataGridViewTextBoxCell)
            oRow.Cells.Add(New DataGridViewImageCell)
            oRow.Cells(0).Value = 0
            oRow.Cells(1).Value = "Data di Confronto"
            oRow.Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oRow.Cells(2).Value = "Obiettivo"
            oRow.Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oRow.Cells(3).Value = "Diff."
            oRow.Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oRow.Cells(4).Value = "Diff. %"
            oRow.Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The header star is scaled to half its width and height so it fits the half-height
            ' row.
            oRow.Cells(5).Value = New Drawing.Bitmap(My.Resources.miniStar.Clone, New Size(My.Resources.miniStar.Width / 2, My.Resources.miniStar.Height / 2))
            oRow.Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            oRow.Height = oGrid.RowTemplate.Height / 2
            oGrid.Rows.Add(oRow)
            ' Freezing the first row keeps it at the top while the other rows scroll.
            oRow.Frozen = True

            For Each oKVP As KeyValuePair(Of Date, Decimal) In Obiettivo.Obiettivi
                oRow = New DataGridViewRow
                oRow.Cells.Add(New DataGridViewTextBoxCell)
                oRow.Cells.Add(New DataGridViewTextBoxCell)
                oRow.Cells.Add(New DataGridViewTextBoxCell)
                oRow.Cells.Add(New DataGridViewTextBoxCell)
                oRow.Cells.Add(New DataGridViewTextBoxCell)
                oRow.Cells.Add(New DataGridViewImageCell)
                oRow.Cells(0).Value = oKVP.Key
                oRow.Cells(1).Value = oKVP.Key.ToLongDateString
                oRow.Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oRow.Cells(2).Value = oKVP.Value.ToString("#,##0.00") & " €"
                oRow.Cells(2).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                ' Diff is today's total minus the target. A total of 1,500.00 against a target of
                ' 1,200.00 gives 300.00 €; a shortfall shows as negative.
                oRow.Cells(3).Value = (Obiettivo.Totale - oKVP.Value).ToString("#,##0.00") & " €"
                oRow.Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                ' A zero or negative target would divide by zero or give a meaningless ratio, so
                ' it shows 0 % instead.
                If oKVP.Value > 0 Then
                    ' The total as a percentage of the target, rounded to two decimals: 1,500 over
                    ' 1,200 gives 125 %.
                    oRow.Cells(4).Value = Round(((Obiettivo.Totale * 100) / oKVP.Value), 2).ToString & " %"
                    oRow.Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Else
                    oRow.Cells(4).Value = "0 %"
                    oRow.Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                End If
                ' Targets that are reached (total at or above the target) show the ok gauge, and
                ' others show the closed one. For example, a total of 1,000 against 1,200 gets
                ' index 0.
                oRow.Cells(5).Value = IIf(Obiettivo.Totale >= oKVP.Value, oImageList.Images(1), oImageList.Images(0))
                oRow.Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                oRow.Height = oGrid.RowTemplate.Height
                oGrid.Rows.Add(oRow)
            Next

        End If
        oGrid.Dock = DockStyle.Fill
        oPanel.Controls.Add(oGrid)
        oGrid.BringToFront()
        oGrid.AutoResizeColumns()


        oCalendar.Font = New Font("Tahoma", 16, FontStyle.Bold)
        oCalendar.ShowWeekNumbers = True
        oCalendar.ShowTodayCircle = True
        oCalendar.ShowToday = True
        oCalendar.FirstDayOfWeek = Day.Default
        ' Only one date can be picked, and the insert reads SelectionRange.Start.
        oCalendar.MaxSelectionCount = 1
        oCalendar.BackColor = Color.Black
        oCalendar.ForeColor = Color.WhiteSmoke
        oCalendar.TitleBackColor = Color.DarkGray
        oCalendar.TitleForeColor = Color.WhiteSmoke

        ' The calendar panel sits hidden in the same Fill panel as the grid; the first add click
        ' swaps them.
        oPanelCalendar.Padding = New Padding(20, 20, 20, 20)
        oPanelCalendar.BackColor = Color.White
        oPanelCalendar.Controls.Add(oCalendar)
        oCalendar.Location = New Point(oPanelCalendar.Padding.Left, oPanelCalendar.Padding.Top)
        oCalendar.BringToFront()
        oPanel.Controls.Add(oPanelCalendar)
        oPanelCalendar.Visible = False


        ' The picture starts hidden at 10x5; the animation grows from this size and shrinks back
        ' to it.
        oPicture.Size = New Size(10, 5)
        oPicture.SizeMode = PictureBoxSizeMode.Zoom
        oPicture.BorderStyle = BorderStyle.Fixed3D
        Me.Controls.Add(oPicture)
        oPicture.Visible = False

        ' No row is preselected, so delete does nothing until the user picks a row.
        oGrid.ClearSelection()

    End Sub

    ''' <summary>
    ''' Returns OK without changing any data.
    ''' </summary>
    Private Sub CaptureOK(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Deletes today's entry for the comparison date of each selected row that is not the header. A
    ''' failing row is skipped silently and the rest still run. If at least one delete runs without
    ''' error, the dialog returns OK; otherwise it stays open unchanged.
    ''' </summary>
    Private Sub CaptureDelObiettivo(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The grid is hidden while the calendar is showing, so delete is ignored in that mode.
        If oGrid.Visible AndAlso oGrid.SelectedRows.Count > 0 Then
            Dim lDeleted As Boolean = False
            For Each oRow As DataGridViewRow In oGrid.SelectedRows
                If oRow.Frozen = False Then
                    Try
                        ' The date comes from hidden column 0, not from the displayed long-date
                        ' text.
                        Dim dData As Date = oRow.Cells(0).Value

                        Dim oSQL_DEL As New StringBuilder
                        oSQL_DEL.Append("DELETE FROM OBIETTIVI_GIORNALIERI WHERE GIORNO LIKE SYSDATE AND GIORNO_CONFRONTO LIKE :pGIORNO_CONFRONTO")
                        Dim oPars_DEL As New clsParameters
                        oPars_DEL.Add(":pGIORNO_CONFRONTO", dData)
                        oConnection.ExecuteNonQuery(oSQL_DEL.ToString, oPars_DEL, True)
                        lDeleted = True

                    Catch ex As Exception

                    End Try
                End If
            Next

            If lDeleted Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        End If
    End Sub

    ''' <summary>
    ''' Two-step handler driven by the calendar panel's visibility. The first click shows the
    ''' calendar; the second inserts today's target for the selected date unless one already exists.
    ''' Only a successful insert returns OK. A duplicate sets the title text and keeps the calendar
    ''' open, and errors are swallowed, leaving everything as it was.
    ''' </summary>
    Private Sub CaptureAddObiettivo(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not oPanelCalendar.Visible Then

            oGrid.Visible = False
            oPanelCalendar.Visible = True
            oPanelCalendar.BringToFront()
            ' Repaints before the panel's size is taken from the calendar's current size.
            Me.Refresh()

            oPanelCalendar.Width = oCalendar.Width + oPanelCalendar.Padding.Horizontal
            oPanelCalendar.Height = oCalendar.Height + oPanelCalendar.Padding.Vertical
            ' Centres the panel within the Fill panel: a 590x300 parent and a 300x260 panel give a
            ' location of (145, 20).
            oPanelCalendar.Location = New Point((oPanelCalendar.Parent.Width - oPanelCalendar.Width) / 2, (oPanelCalendar.Parent.Height - oPanelCalendar.Height) / 2)

            oButtonADD.Text = "Conferma nuovo obiettivo"

            ' Makes sure targets are loaded even when the form was opened with Nothing.
            If oObiettivo Is Nothing Then
                oObiettivo = ClassiArticolo.ClassiArticoli.clsTotaliGiornalieri.GetObiettiviOdierni(oConnection, Nothing)
            End If

        Else

            Dim lInserted As Boolean = False
            Try
                Dim dData As Date = oCalendar.SelectionRange.Start

                Dim oSQL_SEARCH As New StringBuilder
                oSQL_SEARCH.Append("SELECT * FROM OBIETTIVI_GIORNALIERI WHERE GIORNO LIKE SYSDATE AND GIORNO_CONFRONTO LIKE :pGIORNO_CONFRONTO")
                Dim oPars_SEARCH As New clsParameters
                oPars_SEARCH.Add(":pGIORNO_CONFRONTO", dData)
                ' The existence check runs first, so a second click for the same date reports the
                ' duplicate instead of inserting it.
                Dim oRS As IRecordSet = oConnection.ExecuteQuery(oSQL_SEARCH.ToString, oPars_SEARCH)
                If oRS.EOF Then
                    oRS.Close()

                    Dim oSQL_INS As New StringBuilder
                    oSQL_INS.Append("INSERT INTO OBIETTIVI_GIORNALIERI (GIORNO, GIORNO_CONFRONTO) VALUES (SYSDATE, :pGIORNO_CONFRONTO)")
                    Dim oPars_INS As New clsParameters
                    oPars_INS.Add(":pGIORNO_CONFRONTO", dData)
                    oConnection.ExecuteNonQuery(oSQL_INS.ToString, oPars_INS, True)
                    lInserted = True
                Else
                    oLabel.Text = "Obiettivo già inserito."
                    oRS.Close()
                End If

            Catch ex As Exception

            End Try

            If lInserted Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        End If

    End Sub

    ''' <summary>
    ''' Set by the caller before showing the form to trigger the celebration animation. The setter
    ''' also retitles the label when targets exist and the key is a real date; setting a MinValue
    ''' key leaves the label as it is.
    ''' </summary>
    Public Property ObiettivoRaggiunto() As KeyValuePair(Of Date, Decimal)
        Get
            Return oObiettivoRaggiunto
        End Get
        Set(ByVal value As KeyValuePair(Of Date, Decimal))
            oObiettivoRaggiunto = value
            If oObiettivo IsNot Nothing AndAlso value.Key <> Date.MinValue Then
                oLabel.Text = "Obiettivo Raggiunto" & vbCrLf & vbCrLf & "Incasso Giornaliero " & oObiettivo.Totale.ToString("#,##0.00") & " €"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plays the animation once on first display, then resets the property to the sentinel. The
    ''' reset keeps the "reached" title, because the setter only rewrites the label for real dates.
    ''' </summary>
    Private Sub frmViewObiettivi_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If ObiettivoRaggiunto.Key <> Date.MinValue Then
            AnimationObiettivo(ObiettivoRaggiunto)
            ObiettivoRaggiunto = New KeyValuePair(Of Date, Decimal)(Nothing, 0)
        End If
    End Sub

    ''' <summary>
    ''' Runs entirely on the UI thread with Sleep pauses: it grows the gauge picture, counts its
    ''' amount up in ten steps, holds for 5 s, counts down, then shrinks and hides the picture. It
    ''' expects oObiettivo to be set, since its Totale is read directly.
    ''' </summary>
    Private Sub AnimationObiettivo(ByVal ObiettivoRaggiunto As KeyValuePair(Of Date, Decimal))

        Const pW As Integer = 397
        Const pH As Integer = 400
        ' The static gauge is rendered once at 397x400 and assigned as the picture's Image;
        ' OnPaint later moves it into oBitMap.
        Dim oBMP As New Bitmap(pW, pH)
        Dim oG As Graphics = Graphics.FromImage(oBMP)
        oPicture.FontGauge = New Font(Me.Font.FontFamily, 20, FontStyle.Regular)
        usrViewScontrino.DrawGaugeObiettivo(oG, New RectangleF(0, 0, oBMP.Width, oBMP.Height), ObiettivoRaggiunto.Value, ObiettivoRaggiunto.Key.ToShortDateString, oObiettivo.Totale, oPicture.FontGauge, True, Nothing)
        oG.Dispose()
        oPicture.Image = oBMP
        oPicture.Width = 0
        oPicture.Height = 0


        Dim MoveStep As Integer = 10
        oPicture.Size = New Size(10, 5)
        oPicture.BringToFront()
        oPicture.Visible = True

        mdlBoxSound.clsSound.SharedPlayAsync(My.Resources.Applause)
        ' Grows by 10 pixels per side each tick until the picture is full width and at least half
        ' height. Width goes from 10 to 397 in 39 ticks, by which time height is 5 + 390 = 395, so
        ' it stops at 397x395.
        Do While oPicture.Width < pW Or oPicture.Height < pH / 2
            If oPicture.Width + MoveStep <= pW Then oPicture.Width += MoveStep Else oPicture.Width = pW
            If oPicture.Height + MoveStep <= pH Then oPicture.Height += MoveStep Else oPicture.Height = pH
            ' Keeps the picture centred on the form's outer size.
            oPicture.Location = New Point((Me.Width - oPicture.Width) / 2, (Me.Height - oPicture.Height) / 2)
            ' DoEvents lets the form repaint each new size inside this blocking loop.
            Application.DoEvents()
            System.Threading.Thread.Sleep(5)
        Loop

        ' Setting Giorno to a real date switches OnPaint to drawing the live gauge.
        oPicture.Giorno = ObiettivoRaggiunto.Key
        oPicture.Value = ObiettivoRaggiunto.Value
        oPicture.Incasso = 0
        ' The amount rises in ten equal increments: a value of 1,200 gives steps of 120. A zero
        ' value skips both count loops.
        Dim aStep As Decimal = ObiettivoRaggiunto.Value / 10
        Do While oPicture.Incasso < ObiettivoRaggiunto.Value
            If oPicture.Incasso + aStep <= ObiettivoRaggiunto.Value Then oPicture.Incasso += aStep Else oPicture.Incasso = ObiettivoRaggiunto.Value
            oPicture.Invalidate()
            ' Refresh paints synchronously, so each step is drawn without DoEvents; each paint
            ' also toggles the GOAL colour.
            oPicture.Refresh()
            System.Threading.Thread.Sleep(25)
        Loop

        System.Threading.Thread.Sleep(5000)

        ' Counts down to 1 rather than to 0.
        Do While oPicture.Incasso > 1
            If oPicture.Incasso - aStep >= 1 Then oPicture.Incasso -= aStep Else oPicture.Incasso = 1
            oPicture.Invalidate()
            oPicture.Refresh()
            System.Threading.Thread.Sleep(10)
        Loop

        ' Nothing turns the custom drawing off, and the static bitmap that OnPaint took out is put
        ' back as Image for the shrink.
        oPicture.Giorno = Nothing
        If oPicture.Image Is Nothing Then oPicture.Image = oPicture.oBitMap

        ' Mirrors the growth: the picture returns to 10x5 and is then hidden at that size, ready
        ' for the next run.
        Do While oPicture.Width > 10 Or oPicture.Height > 5
            If oPicture.Width - MoveStep >= 10 Then oPicture.Width -= MoveStep Else oPicture.Width = 10
            If oPicture.Height - MoveStep >= 5 Then oPicture.Height -= MoveStep Else oPicture.Height = 5
            oPicture.Location = New Point((Me.Width - oPicture.Width) / 2, (Me.Height - oPicture.Height) / 2)
            Application.DoEvents()
            System.Threading.Thread.Sleep(2)
        Loop
        oPicture.Visible = False
        oPicture.Size = New Size(10, 5)

    End Sub

    ''' <summary>
    ''' A PictureBox that, while Giorno holds a real date, draws a gauge for Value with Incasso as
    ''' progress, plus a tiled star bar labelled GOAL. Otherwise it paints like a plain PictureBox.
    ''' </summary>
    Private Class clsPictureGauge
        Inherits System.Windows.Forms.PictureBox

        Public Giorno As Date = Nothing
        Public Value As Decimal = 0
        Public Incasso As Decimal = 0
        Public FontGauge As Font = Nothing
        ''' <summary>
        ''' Holds the image moved out of Image on the first custom paint, which is then passed to
        ''' the gauge drawer.
        ''' </summary>
        Public oBitMap As System.Drawing.Bitmap = Nothing
        ''' <summary>
        ''' Flips between black and violet on every paint, so repeated refreshes make GOAL blink.
        ''' </summary>
        Private oLastColor As Color = Color.Black

        Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pe)

            If Giorno <> Date.MinValue Then

                Dim oRect As New RectangleF(0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
                ' Taking the image out stops the base PictureBox from drawing it under the gauge
                ' on later paints.
                If Me.Image IsNot Nothing Then
                    oBitMap = Me.Image.Clone
                    Me.Image = Nothing
                End If
                usrViewScontrino.DrawGaugeObiettivo(pe.Graphics, oRect, Value, Giorno.ToShortDateString, Incasso, FontGauge, False, oBitMap)

                Dim oBMP As Bitmap = My.Resources.miniStar
                ' Bar width grows with Incasso/Value up to 1.5 times the client width minus 2.
                ' With a width of 397 and Incasso equal to Value, the bar is 593.5 wide; at half,
                ' it is 296.75.
                Dim oBarra As New RectangleF(1, Me.ClientRectangle.Height / 2 + 50, (Incasso * ((Me.ClientRectangle.Width * 1.5) - 2)) / Value, oBMP.Height)
                ' The bar is centred horizontally, so a bar wider than the control starts at a
                ' negative X (-98.25 for 593.5) and is cut off at both sides.
                oBarra.X = (Me.ClientRectangle.Width - oBarra.Width) / 2
                ' Clipping to the bar trims the last star and the text to the bar's bounds.
                pe.Graphics.SetClip(oBarra)

                Dim vX As Single = 0
                vX = oBarra.X
                ' Stars are placed with a 1-pixel gap, and only whole stars that end before the
                ' bar's right edge are drawn.
                Do While vX + oBMP.Width < oBarra.Right
                    pe.Graphics.DrawImage(oBMP, New Point(vX, oBarra.Y))
                    vX += oBMP.Width + 1
                Loop

                Dim oSF As New StringFormat
                oSF.Alignment = StringAlignment.Center
                oSF.LineAlignment = StringAlignment.Center
                Using oBrush As New SolidBrush(oLastColor)
                    pe.Graphics.DrawString("GOAL", FontGauge, oBrush, oBarra, oSF)
                End Using
                oSF.Dispose()

                If oLastColor = Color.Black Then
                    oLastColor = Color.DarkViolet
                Else
                    oLastColor = Color.Black
                End If
                pe.Graphics.ResetClip()
                ' Each My.Resources access returns a new Bitmap, so disposing it here frees only
                ' this paint's copy.
                oBMP.Dispose()
            End If
        End Sub

    End Class

End Class
End Namespace
