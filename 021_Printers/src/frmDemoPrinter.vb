''' <summary>
''' Shows printed output in the UsrDemoPrinter control and animates a cutter picture sliding left
''' across the form. The text, image and font members pass straight through to that control, so the
''' form keeps no text or font state of its own. Expose first hides the form if it is already
''' visible, because ShowDialog fails on a visible form. It then starts the cutter, waits modally
''' and finally closes and disposes the form, so an instance serves one showing only. The timer
''' moves the cutter, clicking the cutter pauses or speeds it, and clicking close returns OK at once
''' or after the cutter finishes.
''' </summary>
Public Class frmDemoPrinter
    Inherits ClassiInterfaccia.frmBase
    ''' <summary>
    ''' Pixels the cutter moves per step. At 1 it moves only on every second tick, and the click
    ''' handlers raise it to 20.
    ''' </summary>
    Dim nIncrementCutter As Single = 1
    ''' <summary>
    ''' Toggled on each tick in slow mode, so that a move happens only when it was already True.
    ''' </summary>
    Dim lEveryTime As Boolean = False
    ''' <summary>
    ''' Set when close is clicked while the cutter runs, so that the tick ends the dialog with OK
    ''' once the cutter reaches the left edge.
    ''' </summary>
    Dim lBeforeFinalCut As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        MyBase.HeaderVisible = False
    End Sub

    Public Sub Clear()
        ' Puts the cutter back at its start, 1 pixel left of the close picture and level with its
        ' top.
        pctCutter.Left = pctClose.Left - pctCutter.Width - 1
        pctCutter.Top = pctClose.Top
        UsrDemoPrinter.Clear()
    End Sub

    Public Sub ConcatText(ByVal Text As String)
        UsrDemoPrinter.ConcatText(Text)
    End Sub

    Public Sub AddText(ByVal Text As String, ByVal align As System.Windows.Forms.HorizontalAlignment)
        UsrDemoPrinter.AddText(Text, align)
    End Sub
    Public Sub AddText(ByVal Text As String, ByVal Value As Decimal)
        UsrDemoPrinter.AddText(Text, Value)
    End Sub

    Public Property DisplayText() As String
        Get
            Return UsrDemoPrinter.DisplayText
        End Get
        Set(ByVal Value As String)
            UsrDemoPrinter.DisplayText = Value
        End Set
    End Property

    Public Sub StartCutter()
        TimerCutter.Start()
    End Sub

    Public Sub Expose()
        If MyBase.Visible Then
            MyBase.Hide()
        End If
        StartCutter()
        MyBase.ShowDialog()
        MyBase.Close()
        MyBase.Dispose()
    End Sub

    Public Sub SetImage(ByVal Image As System.Drawing.Bitmap)
        UsrDemoPrinter.SetImage(Image)
    End Sub

    Private Sub TimerCutter_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCutter.Tick
        ' In slow mode the first tick only flips the flag and the second moves 1 pixel. At 20 a
        ' cutter at Left 50 goes to 30, then 10, then -10, where it stops.
        If nIncrementCutter = 1 Then
            If lEveryTime Then
                pctCutter.Left -= nIncrementCutter
            End If
            lEveryTime = Not lEveryTime
        Else
            pctCutter.Left -= nIncrementCutter
        End If

        ' Reaching the edge only stops the timer; the form stays open unless close was clicked
        ' during the run.
        If pctCutter.Left <= 0 Then
            TimerCutter.Stop()
            If lBeforeFinalCut Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub pctCutter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctCutter.Click
        ' A running cutter pauses, and a paused or finished one restarts in fast mode.
        If TimerCutter.Enabled Then
            TimerCutter.Stop()
        Else
            nIncrementCutter = 20
            TimerCutter.Start()
        End If
    End Sub

    Private Sub pctClose_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pctClose.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' With no animation running the dialog closes now. Otherwise it finishes the cut
            ' quickly and closes from the tick.
            If Not TimerCutter.Enabled Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                lBeforeFinalCut = True
                nIncrementCutter = 20
                TimerCutter.Start()
            End If
        End If
    End Sub


    Public Property FontSize() As Long
        Get
            Return UsrDemoPrinter.FontSize
        End Get
        Set(ByVal Value As Long)
            UsrDemoPrinter.FontSize = Value
        End Set
    End Property

    Public Property FontNumber() As Long
        Get
            Return UsrDemoPrinter.FontNumber
        End Get
        Set(ByVal Value As Long)
            UsrDemoPrinter.FontNumber = Value
        End Set
    End Property

    Public Property FontBold() As Boolean
        Get
            Return UsrDemoPrinter.FontBold
        End Get
        Set(ByVal Value As Boolean)
            UsrDemoPrinter.FontBold = Value
        End Set
    End Property

    Public Property FontUnderLine() As Boolean
        Get
            Return UsrDemoPrinter.FontUnderLine
        End Get
        Set(ByVal Value As Boolean)
            UsrDemoPrinter.FontUnderLine = Value
        End Set
    End Property

    Public Property FontItalic() As Boolean
        Get
            Return UsrDemoPrinter.FontItalic
        End Get
        Set(ByVal Value As Boolean)
            UsrDemoPrinter.FontItalic = Value
        End Set
    End Property

    Public Property FontReverse() As Boolean
        Get
            Return UsrDemoPrinter.FontReverse
        End Get
        Set(ByVal Value As Boolean)
            UsrDemoPrinter.FontReverse = Value
        End Set
    End Property

    Public Property FontNegative() As Boolean
        Get
            Return UsrDemoPrinter.FontNegative
        End Get
        Set(ByVal Value As Boolean)
            UsrDemoPrinter.FontNegative = Value
        End Set
    End Property

    Public Property FontDoubleHeight() As Boolean
        Get
            Return UsrDemoPrinter.FontDoubleHeight
        End Get
        Set(ByVal Value As Boolean)
            UsrDemoPrinter.FontDoubleHeight = Value
        End Set
    End Property
End Class
