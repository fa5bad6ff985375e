' Runs a three-step dialog that takes a start date and an end date from one calendar and then asks
' for confirmation. The Passo setter drives each step: it relabels the title and next button, puts
' the date saved for that step back on the calendar, and switches the back button and calendar on
' or off. Calendar changes update the current step's date. Callers read StartDate and StopDate
' after an OK result; Exit returns Abort instead.
Namespace EvBox
Public Class frmStampaGiornale

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Step 1 is entered here, so dStart also takes the calendar's first selection because it
        ' is still MinValue.
        Me.Passo = 1

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.Close()

    End Sub

    ''' <summary>
    ''' Current step, 1 to 3. A date still at MinValue means its step has not been visited yet.
    ''' </summary>
    Private nPasso As Integer = 0
    Private dStart As DateTime = DateTime.MinValue
    Private dStop As DateTime = DateTime.MinValue
    Private Property Passo() As Integer
        Get
            Return nPasso
        End Get
        Set(ByVal value As Integer)
            nPasso = value
            Me.btnPREV.Enabled = (nPasso > 1)
            ' On step 3 the calendar is locked, so the confirmed range cannot change.
            Me.dCalendar.Enabled = (Me.Passo < 3)

            Select Case nPasso

                Case 1
                    Me.lblTitle.Text = "Dalla data"
                    Me.btnNEXT.Text = "Avanti"
                    If (dStart <> DateTime.MinValue) Then
                        Me.dCalendar.SelectionStart = dStart
                    Else
                        dStart = Me.dCalendar.SelectionStart
                    End If

                Case 2
                    Me.lblTitle.Text = "Alla data"
                    Me.btnNEXT.Text = "Avanti"
                    ' On the first visit the calendar still shows the start date, so the end date
                    ' starts as that date. For example, picking the 5th and pressing Avanti makes
                    ' dStop the 5th until another day is chosen.
                    If (dStop <> DateTime.MinValue) Then
                        Me.dCalendar.SelectionStart = dStop
                    Else
                        dStop = Me.dCalendar.SelectionStart
                    End If
                Case 3
                    Me.lblTitle.Text = "Conferma stampa giornale"
                    Me.btnNEXT.Text = "Stampa"

            End Select

        End Set
    End Property

    Private Sub btnNEXT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNEXT.Click
        ' On the confirmation step, setting DialogResult closes a modally shown form with OK.
        If (Me.Passo = 3) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.Passo += 1
        End If

    End Sub

    Private Sub btnPREV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPREV.Click
        If (2 <= Me.Passo) Then
            Me.Passo -= 1
        End If
    End Sub

    Public ReadOnly Property StartDate() As DateTime
        Get
            Return Me.dStart
        End Get
    End Property

    Public ReadOnly Property StopDate() As DateTime
        Get
            Return Me.dStop
        End Get
    End Property

    Private Sub dCalendar_DateChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles dCalendar.DateChanged
        Select Case Me.Passo
            Case 1
                Me.dStart = Me.dCalendar.SelectionStart
            Case 2
                Me.dStop = Me.dCalendar.SelectionStart
        End Select
    End Sub
End Class
End Namespace
