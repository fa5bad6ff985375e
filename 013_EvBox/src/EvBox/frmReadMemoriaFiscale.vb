' Displays the progress of a job run through shared members of clsMemoriaFiscale, whose shared
' events can arrive on a thread other than the UI thread. Each handler re-runs itself on the UI
' thread through Invoke, then appends messages, shows the current date period, moves the progress
' bar and switches the Stop and Exit buttons. Subscriptions are made in the constructor, reset on
' Load and removed on FormClosed. Stop only raises the shared StopThread flag. When ExecutionEnded
' arrives, the buttons flip and, if AutoExitOnEnd is set, the form fades out and closes itself.
Namespace EvBox
Public Class frmReadMemoriaFiscale

    ''' <summary>
    ''' When True, ExecutionEnded closes the form automatically, with the opacity fade in
    ''' CloseReadForm.
    ''' </summary>
    Public AutoExitOnEnd As Boolean = False

    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandler clsMemoriaFiscale.ExecutionEnded, AddressOf CaptureExecutionEnded
        AddHandler clsMemoriaFiscale.Message, AddressOf CaptureMessage
        AddHandler clsMemoriaFiscale.PeriodChanged, AddressOf CapturePeriodChanged
        AddHandler clsMemoriaFiscale.ProgressChanged, AddressOf CaptureProgressChanged
    End Sub

    Private Sub frmReadMemoriaFiscale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Subscribes again when the same window is shown another time after being closed.
        RemoveSharedHandlers()
        ' The removal just before these lines keeps one subscription per event, since the
        ' constructor has already added one before Load runs.
        AddHandler clsMemoriaFiscale.ExecutionEnded, AddressOf CaptureExecutionEnded
        AddHandler clsMemoriaFiscale.Message, AddressOf CaptureMessage
        AddHandler clsMemoriaFiscale.PeriodChanged, AddressOf CapturePeriodChanged
        AddHandler clsMemoriaFiscale.ProgressChanged, AddressOf CaptureProgressChanged
    End Sub

    Private Sub frmReadMemoriaFiscale_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The shared events would otherwise keep calling into this closed form.
        RemoveSharedHandlers()
    End Sub

    Private Sub RemoveSharedHandlers()
        RemoveHandler clsMemoriaFiscale.ExecutionEnded, AddressOf CaptureExecutionEnded
        RemoveHandler clsMemoriaFiscale.Message, AddressOf CaptureMessage
        RemoveHandler clsMemoriaFiscale.PeriodChanged, AddressOf CapturePeriodChanged
        RemoveHandler clsMemoriaFiscale.ProgressChanged, AddressOf CaptureProgressChanged
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        SetStopDisabled()
        ' The button is disabled before the flag is set, and the buttons return to their normal
        ' state only in CaptureExecutionEnded.
        clsMemoriaFiscale.StopThread = True
    End Sub

    Private Delegate Sub DelegateCaptureMessage(ByVal Message As String)

    Private Delegate Sub DelegateClose()

    Private Delegate Sub DelegateCapturePeriodChanged(ByVal StartDate As Date, ByVal StopDate As Date)

    Private Delegate Sub DelegateCaptureProgresChanged(ByVal Counter As Long, ByVal Maximum As Long)

    Private Sub frmReadMemoriaFiscale_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Matches the buttons to the job state at the moment the window appears, so a job that has
        ' already ended leaves only Exit usable.
        If clsMemoriaFiscale.Executing Then
            SetStopEnabled()
            SetExitDisabled()
        Else
            SetStopDisabled()
            SetExitEnabled()
        End If
    End Sub

    Private Sub SetStopEnabled()
        ' Invoke is synchronous, so a worker-thread caller waits until the button has changed;
        ' Refresh and DoEvents repaint the form at once.
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf SetStopEnabled)
            Me.Invoke(d)
        Else
            btnStop.Enabled = True
            Me.Refresh()
            Application.DoEvents()
        End If
    End Sub

    Private Sub SetStopDisabled()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf SetStopDisabled)
            Me.Invoke(d)
        Else
            btnStop.Enabled = False
            Me.Refresh()
            Application.DoEvents()
        End If
    End Sub

    Private Sub SetExitEnabled()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf SetExitEnabled)
            Me.Invoke(d)
        Else
            btnEXIT.Enabled = True
            Me.Refresh()
            Application.DoEvents()
        End If
    End Sub

    Private Sub SetExitDisabled()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf SetExitDisabled)
            Me.Invoke(d)
        Else
            btnEXIT.Enabled = False
            Me.Refresh()
            Application.DoEvents()
        End If
    End Sub

    Private Sub CloseReadForm()
        If Me.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf Me.CloseReadForm)
            Me.Invoke(d)
        Else
            'EXIT CODE
            Try
                If AutoExitOnEnd Then
                    ' Each pass lowers opacity by 0.02, so going from 1.0 to 0 takes about 50
                    ' repaints; the Else branch clamps a remainder such as 0.01 to 0, so the loop
                    ' ends.
                    While Me.Opacity > 0
                        If (Me.Opacity - 0.02) >= 0 Then
                            Me.Opacity = Me.Opacity - 0.02
                        Else
                            Me.Opacity = 0
                        End If
                        Me.Refresh()
                        My.Application.DoEvents()
                    End While
                End If
            Catch ex As Exception

            End Try
            ' Setting OK before Close lets a caller that used ShowDialog read that result.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        CloseReadForm()
    End Sub

    Private Sub CaptureExecutionEnded()
        ' The helpers marshal themselves, so this handler can run on any thread.
        SetStopDisabled()
        SetExitEnabled()
        If AutoExitOnEnd Then
            CloseReadForm()
        End If
    End Sub

    Private Sub CaptureMessage(ByVal Message As String)
        Try
            If Me.InvokeRequired Then
                Dim d As New DelegateCaptureMessage(AddressOf CaptureMessage)
                Me.Invoke(d, Message)
            Else
                ' A line break is added only when the box is not blank, so the first message has
                ' no leading empty line; the caret then moves to the end so the newest message
                ' scrolls into view.
                txtMessages.Text &= IIf(txtMessages.Text.Trim = "", "", vbCrLf) & Message
                txtMessages.SelectionLength = 0
                txtMessages.SelectionStart = txtMessages.Text.Length
                txtMessages.ScrollToCaret()
                Me.Refresh()
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CapturePeriodChanged(ByVal StartDate As Date, ByVal StopDate As Date)
        Try
            If Me.InvokeRequired Then
                Dim d As New DelegateCapturePeriodChanged(AddressOf CapturePeriodChanged)
                Me.Invoke(d, StartDate, StopDate)
            Else
                ' The dates are formatted with the current culture's short date pattern.
                lblINIZIO.Text = StartDate.ToShortDateString
                lblFINE.Text = StopDate.ToShortDateString
                Me.Refresh()
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CaptureProgressChanged(ByVal Counter As Long, ByVal Maximum As Long)
        Try
            If Me.InvokeRequired Then
                Dim d As New DelegateCaptureProgresChanged(AddressOf CaptureProgressChanged)
                Me.Invoke(d, Counter, Maximum)
            Else
                ' Counter 0 returns early without dividing, and Counter at or above Maximum fills
                ' the bar. Otherwise Counter is scaled to the bar's range: with Maximum 200,
                ' prgBar.Maximum 100 and Counter 50, the value is 50*100/200 = 25.
                If Counter = 0 Then
                    prgBar.Value = 0
                Else
                    If Counter >= Maximum Then
                        prgBar.Value = prgBar.Maximum
                    Else
                        prgBar.Value = CInt((Counter * prgBar.Maximum) / Maximum)
                    End If
                End If
                Me.Refresh()
                Application.DoEvents()
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
