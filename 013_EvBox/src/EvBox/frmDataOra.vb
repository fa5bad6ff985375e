' Lets the user pick a date on a calendar and type an hour and minute with an on-screen digit
' keypad. The hour and minute live only as text in lblHH and lblMI. Whichever label is painted red
' is the one the keypad and reset button edit, and clicking a label makes it the red one. DataOra
' joins the calendar date with both labels. The buttons close the dialog with OK or Abort so the
' caller knows whether to read the result.
Namespace EvBox
Public Class frmDataOra

    Sub New()
        InitializeComponent()
        ' Starts on the current date, hour and minute, shown as two-digit text.
        dCalendarSTART.SelectionStart = Now.Date
        lblHH.Text = Format(Now.Hour, "00")
        lblMI.Text = Format(Now.Minute, "00")
    End Sub


    ReadOnly Property DataOra As DateTime
        Get
            ' Takes the calendar date at midnight and adds the label values as hours and minutes,
            ' so labels "9" and "05" give 09:05 on the selected day.
            Dim dOraMinuti As New DateTime
            dOraMinuti = dCalendarSTART.SelectionStart
            dOraMinuti = dOraMinuti.AddHours(CLng(lblHH.Text))
            dOraMinuti = dOraMinuti.AddMinutes(CLng(lblMI.Text))
            DataOra = dOraMinuti
        End Get
    End Property

    Public Sub SetDataOra(ByVal dDataOra As DateTime)
        ' Seconds are dropped because only the date, hour and minute are shown.
        dCalendarSTART.SelectionStart = dDataOra.Date
        lblHH.Text = Format(dDataOra.Hour, "00")
        lblMI.Text = Format(dDataOra.Minute, "00")
    End Sub
    Private Sub lblHH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHH.Click
        ' Red is the only record of which field is active; AddNumber and btnReset both test for
        ' it.
        lblHH.ForeColor = Color.Red
        lblMI.ForeColor = Color.Black
    End Sub

    Private Sub lblMI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMI.Click
        lblHH.ForeColor = Color.Black
        lblMI.ForeColor = Color.Red
    End Sub

    Private Sub AddNumber(ByVal Text As String)
        ' Digits shift in from the right. One-character text gets the digit appended, and
        ' two-character text keeps its last digit plus the new one. A result over the limit is
        ' ignored, so "12" then 3 gives "23", while "14" then 7 would give "47" and stays "14".
        If lblHH.ForeColor = Color.Red Then
            If lblHH.Text.Length = 1 Then
                If Val(lblHH.Text & Text) <= 23 Then
                    lblHH.Text &= Text
                End If
            Else
                If Val(lblHH.Text.Substring(1, 1) & Text) <= 23 Then
                    lblHH.Text = lblHH.Text.Substring(1, 1) & Text
                End If
            End If

        ElseIf lblMI.ForeColor = Color.Red Then
            If lblMI.Text.Length = 1 Then
                If Val(lblMI.Text & Text) <= 59 Then
                    lblMI.Text &= Text
                End If
            Else
                If Val(lblMI.Text.Substring(1, 1) & Text) <= 59 Then
                    lblMI.Text = lblMI.Text.Substring(1, 1) & Text
                End If
            End If
        End If
    End Sub
    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        AddNumber("1")
    End Sub

    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        AddNumber("2")
    End Sub

    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        AddNumber("3")
    End Sub

    Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
        AddNumber("4")
    End Sub

    Private Sub btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
        AddNumber("5")
    End Sub

    Private Sub btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
        AddNumber("6")
    End Sub

    Private Sub btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
        AddNumber("7")
    End Sub

    Private Sub btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
        AddNumber("8")
    End Sub

    Private Sub btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
        AddNumber("9")
    End Sub

    Private Sub btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
        AddNumber("0")
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        If lblHH.ForeColor = Color.Red Then
            ' A single "0" lets the next digit append, so pressing 7 afterwards gives "07".
            lblHH.Text = "0"
        ElseIf lblMI.ForeColor = Color.Red Then
            lblMI.Text = "0"
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort tells the caller to ignore DataOra.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub


    Private Sub btnNEXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEXT.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
