''' <summary>
''' Lists the days that the planning object returns between the two picker dates, and shows the
''' times of whichever day is selected. The test button starts a BackgroundWorker that fills the
''' shared CollectionWorker with list items. Timer1 moves those items into the date list, and Timer2
''' restores the buttons once the collection is empty. The exit button first cancels the worker,
''' then drops items not yet shown, and closes the form only when neither remains.
''' </summary>
Public Class frmTestPianificazione

  Private oPianificazione As clsPianificaGiorni
  Private CollectionWorker As New Collection

  Public Sub New(ByVal Pianificazione As clsPianificaGiorni)

    InitializeComponent()
    Me.Pianificazione = Pianificazione

  End Sub


  Public Property Pianificazione() As clsPianificaGiorni
    Get
      Return oPianificazione
    End Get
    Set(ByVal value As clsPianificaGiorni)
      oPianificazione = value
    End Set
  End Property

  Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click

    btnExit.Text = "Ferma"

    btnTest.Enabled = False

    ProgressBar1.Visible = True

    ListViewDate.Items.Clear()

    ListViewTime.Items.Clear()

    Timer1.Enabled = True
    Timer1.Start()
    Timer2.Enabled = True
    Timer2.Start()

    Me.Refresh()

    BackgroundWorker1.RunWorkerAsync()

  End Sub

  Private Sub ListViewDate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewDate.SelectedIndexChanged

    ListViewTime.Items.Clear()

    If ListViewDate.SelectedItems.Count > 0 Then

      ' The cast holds because every item in this list is a clsItemDate added by Timer1.
      Dim Elemento As clsItemDate = ListViewDate.SelectedItems.Item(0)

      ' The same day is passed as start and end, so only that day's times come back.
      Dim colDate As Collection = Pianificazione.GetGiorniOrari(Elemento.Day, Elemento.Day)

      For Each odat As Date In colDate

        ListViewTime.Items.Add(odat.ToShortTimeString)

      Next

    End If

  End Sub

  Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click

    If BackgroundWorker1.IsBusy Then
      BackgroundWorker1.CancelAsync()
    ElseIf CollectionWorker.Count > 0 Then
      ' Dropping the pending items lets Timer2 see an empty collection and reset the form.
      CollectionWorker.Clear()
    Else
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If

  End Sub

  Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

    Dim BackGrWr As System.ComponentModel.BackgroundWorker = DirectCast(sender, System.ComponentModel.BackgroundWorker)

    Dim colGiorni As Collection = Pianificazione.GetGiorni(Me.dtStart.Value, Me.dtStop.Value)

    Dim Elemento As clsItemDate = Nothing

    CollectionWorker.Clear()

    For Each odat As Date In colGiorni

      ' Cancelling stops between days, and the items already added stay queued.
      If BackGrWr.CancellationPending Then Exit Sub

      Elemento = New clsItemDate(odat)

      CollectionWorker.Add(Elemento)

    Next

  End Sub

  Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    ' The timer is paused while draining so DoEvents cannot start another tick.
    Timer1.Stop()

    Do While CollectionWorker.Count > 0

      Try

        ListViewDate.Items.Add(CollectionWorker.Item(1))
        ' Collection indexes start at 1, so removing the first item keeps the days in the order
        ' they were added.
        CollectionWorker.Remove(1)
        ListViewDate.Items.Item(ListViewDate.Items.Count - 1).EnsureVisible()
        ListViewDate.Refresh()
        My.Application.DoEvents()

      Catch ex As Exception

      End Try

    Loop

    Timer1.Start()

  End Sub

  Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick

    ' An empty collection ends the run.
    If CollectionWorker.Count = 0 Then

      btnExit.Text = "Esci"

      Timer2.Stop()
      Timer2.Enabled = False
      Timer1.Stop()
      Timer1.Enabled = False

      ProgressBar1.Visible = False

      btnTest.Enabled = True

    End If

  End Sub

  ''' <summary>
  ''' A list item that keeps its Date, so a selection can give back the day it shows.
  ''' </summary>
  Private Class clsItemDate
    Inherits ListViewItem
    Public Day As Date
    Sub New(ByVal dDay As Date)
      Day = dDay
      Text = Day.ToLongDateString
    End Sub
  End Class

End Class
