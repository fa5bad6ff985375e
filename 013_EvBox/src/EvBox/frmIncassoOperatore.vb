' A two-step dialog that collects a start and an end date-time from a calendar and hour/minute
' labels filled by a numeric keypad. The Fase setter loads the calendar and labels from dInizio in
' step 1 or dTermin in step 2, and btnNEXT reads them back into the same field. The label drawn in
' red is the one the keypad edits, so its colour is the state shared by the label click handlers,
' AddNumber and btnReset. After an OK result callers read Inizio, Termine and the two "all" flags;
' Abort means the dialog was left.
Namespace EvBox
Public Class frmIncassoOperatore
    Inherits ClassiInterfaccia.frmBase

    Sub New(Optional ByVal dStart As Date = Nothing)
        InitializeComponent()
        ' A Date parameter defaulting to Nothing is DateTime.MinValue, so an omitted argument (or
        ' an explicit MinValue) falls back to the current time.
        If dStart <> Nothing Then
            dInizio = dStart
        Else
            dInizio = Now
        End If
        ' The end time defaults to one minute from now.
        dTermin = Now.AddMinutes(1)
        ' Assigning through the property rather than the field also fills the controls, so it must
        ' come after dInizio is set.
        Fase = 1
    End Sub

    Public ReadOnly Property Inizio() As Date
        Get
            Return dInizio
        End Get
    End Property
    Public ReadOnly Property Termine() As Date
        Get
            Return dTermin
        End Get
    End Property
#Region "Local property"
    Private nFase As Integer = 0
    Private dInizio As Date = Nothing
    Private dTermin As Date = Nothing
    Public TutteLePostazioni As Boolean = False
    Public TuttiGliOperatori As Boolean = False
#End Region

    ''' <summary>
    ''' Values 1 and 2 load the matching stored time and reset the hour label as the edit target.
    ''' Any other value is only stored and leaves the controls unchanged.
    ''' </summary>
    Private Property Fase() As Integer
        Get
            Return nFase
        End Get
        Set(ByVal nValue As Integer)
            nFase = nValue

            If (nFase = 1) Then
                lblData.Text = "Dalla Data"
                lblHH.ForeColor = Color.Red
                lblMI.ForeColor = Color.Black
                dCalendarSTART.SelectionStart = dInizio.Date
                lblHH.Text = Format(dInizio.Hour, "00")
                lblMI.Text = Format(dInizio.Minute, "00")
            ElseIf (nFase = 2) Then
                lblData.Text = "Alla Data"
                lblHH.ForeColor = Color.Red
                lblMI.ForeColor = Color.Black
                dCalendarSTART.SelectionStart = dTermin.Date
                lblHH.Text = Format(dTermin.Hour, "00")
                lblMI.Text = Format(dTermin.Minute, "00")
            End If
        End Set
    End Property

    Private Sub lblHH_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblHH.Click
        lblHH.ForeColor = Color.Red
        lblMI.ForeColor = Color.Black
    End Sub

    Private Sub lblMI_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblMI.Click
        lblHH.ForeColor = Color.Black
        lblMI.ForeColor = Color.Red
    End Sub

    ''' <summary>
    ''' Digits shift in from the right, two at most, and a digit is dropped if the result would
    ''' exceed 23 hours or 59 minutes. Example: hours "00", press 2 gives "02"; press 5 would give
    ''' 25 and is ignored; press 3 gives "23". If neither label is red, nothing changes.
    ''' </summary>
    Private Sub AddNumber(ByVal Text As String)
        If (lblHH.ForeColor = Color.Red) Then
            If lblHH.Text.Length = 1 Then
                If (Val(lblHH.Text + Text) <= 23) Then lblHH.Text += Text

            Else
                If (Val(lblHH.Text.Substring(1, 1) + Text) <= 23) Then lblHH.Text = lblHH.Text.Substring(1, 1) + Text
            End If
        ElseIf (lblMI.ForeColor = Color.Red) Then
            If lblMI.Text.Length = 1 Then
                If (Val(lblMI.Text + Text) <= 59) Then lblMI.Text += Text

            Else
                If (Val(lblMI.Text.Substring(1, 1) + Text) <= 59) Then lblMI.Text = lblMI.Text.Substring(1, 1) + Text
            End If
        End If
    End Sub

    Private Sub btn1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn1.Click
        AddNumber("1")
    End Sub

    Private Sub btn2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn2.Click
        AddNumber("2")
    End Sub

    Private Sub btn3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn3.Click
        AddNumber("3")
    End Sub

    Private Sub btn4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn4.Click
        AddNumber("4")
    End Sub

    Private Sub btn5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn5.Click
        AddNumber("5")
    End Sub

    Private Sub btn6_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn6.Click
        AddNumber("6")
    End Sub

    Private Sub btn7_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn7.Click
        AddNumber("7")
    End Sub

    Private Sub btn8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn8.Click
        AddNumber("8")
    End Sub

    Private Sub btn9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn9.Click
        AddNumber("9")
    End Sub

    Private Sub btn0_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn0.Click
        AddNumber("0")
    End Sub

    ''' <summary>
    ''' Reset leaves a single "0", so the next digit is appended and gives "0n".
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        If (lblHH.ForeColor = Color.Red) Then
            lblHH.Text = "0"
        ElseIf (lblMI.ForeColor = Color.Red) Then
            lblMI.Text = "0"
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        ' Setting DialogResult on a modal form closes it.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnPREV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPREV.Click
        ' In step 1 there is nothing earlier to return to. From step 2 the start values are shown
        ' again, and any end entered in step 2 is not kept.
        If Fase = 1 Then
        ElseIf Fase = 2 Then
            Fase = 1
        End If
    End Sub

    Private Sub btnNEXT_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNEXT.Click
        If Fase = 1 Then
            ' The labels' text is converted implicitly to a number of hours and minutes, so 14 and
            ' 05 add 14 hours and 5 minutes to the selected date.
            dInizio = dCalendarSTART.SelectionStart
            dInizio = dInizio.AddHours(lblHH.Text)
            dInizio = dInizio.AddMinutes(lblMI.Text)
            ' An end time earlier than the new start is replaced with the current time before step
            ' 2 displays it.
            If (dTermin < dInizio) Then dTermin = Now
            Fase = 2

        ElseIf Fase = 2 Then
            dTermin = dCalendarSTART.SelectionStart
            dTermin = dTermin.AddHours(lblHH.Text)
            dTermin = dTermin.AddMinutes(lblMI.Text)
            ' The flags are copied only on the final confirmation, so cancelling leaves them
            ' unchanged.
            TutteLePostazioni = chkPOSTAZIONI_ALL.Checked
            TuttiGliOperatori = chkOPERATORI_ALL.Checked
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Each check box pair is kept in opposite states: the clicked box inverts itself and its
    ''' partner takes the other value. Both boxes are disabled while the pair is updated, and the
    ''' handler acts only when the box is enabled.
    ''' </summary>
    Private Sub chkPOSTAZIONE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkPOSTAZIONE.Click
        If chkPOSTAZIONE.Enabled Then
            chkPOSTAZIONE.Enabled = False
            chkPOSTAZIONI_ALL.Enabled = False
            chkPOSTAZIONE.Checked = Not chkPOSTAZIONE.Checked
            chkPOSTAZIONI_ALL.Checked = Not chkPOSTAZIONE.Checked '//For behavior.
            chkPOSTAZIONE.Enabled = True
            chkPOSTAZIONI_ALL.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This mirrors the single-station handler, but the "all stations" box drives the pair.
    ''' </summary>
    Private Sub chkPOSTAZIONI_ALL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkPOSTAZIONI_ALL.Click
        If chkPOSTAZIONI_ALL.Enabled Then
            chkPOSTAZIONE.Enabled = False
            chkPOSTAZIONI_ALL.Enabled = False
            chkPOSTAZIONI_ALL.Checked = Not chkPOSTAZIONI_ALL.Checked
            chkPOSTAZIONE.Checked = Not chkPOSTAZIONI_ALL.Checked '//For behavior.
            chkPOSTAZIONE.Enabled = True
            chkPOSTAZIONI_ALL.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' This pair works the same way for operators.
    ''' </summary>
    Private Sub chkOPERATORE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkOPERATORE.Click
        If chkOPERATORE.Enabled Then
            chkOPERATORE.Enabled = False
            chkOPERATORI_ALL.Enabled = False
            chkOPERATORE.Checked = Not chkOPERATORE.Checked
            chkOPERATORI_ALL.Checked = Not chkOPERATORE.Checked '//For behavior.
            chkOPERATORE.Enabled = True
            chkOPERATORI_ALL.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The "all operators" box drives its pair the same way.
    ''' </summary>
    Private Sub chkOPERATORI_ALL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkOPERATORI_ALL.Click
        If chkOPERATORI_ALL.Enabled Then
            chkOPERATORE.Enabled = False
            chkOPERATORI_ALL.Enabled = False
            chkOPERATORI_ALL.Checked = Not chkOPERATORI_ALL.Checked
            chkOPERATORE.Checked = Not chkOPERATORI_ALL.Checked '//For behavior.
            chkOPERATORE.Enabled = True
            chkOPERATORI_ALL.Enabled = True
        End If
    End Sub
End Class


End Namespace
