' Shows, in a dialog, terminal IDs found in WEB_IIS_REQUEST that have no matching stringid in
' postazioni, and lets the user pick one. The constructor builds the grid and starts a background
' worker. The worker queries one day at a time, from today backward, and hands each row to the UI
' thread to be added. StopSearch cancels the worker and keeps processing messages until the shared
' lSearching flag is cleared. OK then copies the chosen terminal ID into NameSelected.
Imports ClassiInterfaccia
Imports System.Windows.Forms
Imports Priradex.Data
Imports System.Threading

Public Class frmISSStringIdRequest
    Inherits frmBase

    ''' <summary>
    ''' Set once in the constructor; the worker thread uses it for every query.
    ''' </summary>
    Private Connection As IConnection = Nothing
    Delegate Sub AppendGridRowCallBack(ByVal oRS As IRecordSet)
    ''' <summary>
    ''' Set before the worker starts, so a StopSearch called straight away still waits. The worker
    ''' and the completion handler both clear it.
    ''' </summary>
    Private lSearching As Boolean = False
    ''' <summary>
    ''' Holds the TERMINALID cell of the selected row once OK succeeds; otherwise it stays empty.
    ''' </summary>
    Public NameSelected As String = ""

    Public Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta dalla finestra di progettazione
        InitializeComponent()

        'memorizzo la connessione
        Me.Connection = Connection

        'preparo la griglia
        InitGrid()

        'carico gli Nomi
        lSearching = True
        'coi background worker
        BackgroundWorkerloadNames.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' CreateGridRow uses each DataPropertyName as the record set field name. Column order matters,
    ''' because btnOK reads Cells(1) as TERMINALID.
    ''' </summary>
    Private Sub InitGrid()

        dgvIISRequest.Rows.Clear()
        dgvIISRequest.Columns.Clear()

        'definisco le colonne
        Dim objC As DataGridViewTextBoxColumn
        objC = New DataGridViewTextBoxColumn
        ' DATA_INS arrives from the query already formatted as text, so the column shows the
        ' string unchanged.
        objC.DataPropertyName = "DATA_INS"
        objC.HeaderText = "Orario"
        objC.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        objC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        dgvIISRequest.Columns.Add(objC)
        objC = New DataGridViewTextBoxColumn
        objC.DataPropertyName = "TERMINALID"
        objC.HeaderText = "Codice Postazione"
        objC.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        objC.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        dgvIISRequest.Columns.Add(objC)

    End Sub

    ''' <summary>
    ''' Builds one cell per grid column, in column order, from the current record. It always returns
    ''' a new row, never Nothing.
    ''' </summary>
    Private Function CreateGridRow(ByVal oRS As IRecordSet) As DataGridViewRow

        Dim objR As DataGridViewRow = New DataGridViewRow
        Dim objCell As DataGridViewTextBoxCell
        For Each objC As DataGridViewTextBoxColumn In dgvIISRequest.Columns
            objCell = New DataGridViewTextBoxCell
            objCell.Value = oRS.Fields(objC.DataPropertyName).Value.ToString
            objR.Cells.Add(objCell)
        Next

        Return objR

    End Function

    ''' <summary>
    ''' Called from the worker thread. Invoke runs this method again on the UI thread and blocks
    ''' until the row is added, so the worker calls MoveNext only after the current record has been
    ''' read.
    ''' </summary>
    Private Sub AppendGridRow(ByVal oRS As IRecordSet)

        If Me.InvokeRequired Then
            Dim objD As New AppendGridRowCallBack(AddressOf AppendGridRow)
            Me.Invoke(objD, New Object() {oRS})
            Exit Sub
        End If

        Dim objR As DataGridViewRow = CreateGridRow(oRS)
        If objR IsNot Nothing Then
            dgvIISRequest.Rows.Add(objR)
        End If

    End Sub

    ''' <summary>
    ''' Starts at today's date and moves back one day per pass. It stops only on cancellation or an
    ''' exception.
    ''' </summary>
    Private Sub BackgroundWorkerloadNames_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerloadNames.DoWork

        Try
            'cerco le richieste un giorno per volta, andando indietro fino all'annullamento
            Dim strSQL As String = ""
            Dim oRs As IRecordSet = Nothing
            Dim dDate As DateTime = Now.Date

            Dim fContinue = True
            fContinue = Not BackgroundWorkerloadNames.CancellationPending
            Do While fContinue

                strSQL = "select "
                strSQL &= " terminalid, "
                strSQL &= " to_char(data_ins,'DD-MM-YYYY HH24.MI') as data_ins"
                strSQL &= " from"
                strSQL &= " ("
                strSQL &= " select"
                strSQL &= " terminalid,"
                strSQL &= " max(data_ins) as data_ins "
                strSQL &= " from WEB_IIS_REQUEST "
                strSQL &= " where "
                ' dDate is formatted dd-MM-yyyy to match the DD-MM-YYYY mask given to to_date.
                strSQL &= " data_ins like to_date('" & Format(dDate, "dd-MM-yyyy") & "','DD-MM-YYYY') "
                strSQL &= " group by "
                strSQL &= " terminalid "
                ' Per terminal, keeps only the latest request of that day, and only for IDs absent
                ' from postazioni; results are ordered by that time.
                strSQL &= " having terminalid not in (select stringid from postazioni)"
                strSQL &= " )"
                strSQL &= " order by"
                strSQL &= " data_ins"

                oRs = Connection.ExecuteQuery(strSQL)
                ' Ends when the day's records run out, or when cancellation is seen after a row
                ' has been appended.
                Do While Not oRs.EOF And fContinue
                    AppendGridRow(oRs)
                    oRs.MoveNext()
                    fContinue = Not BackgroundWorkerloadNames.CancellationPending
                Loop
                oRs.Close()

                ' Catches a cancellation that arrived during a day with no rows or after the last
                ' row.
                fContinue = fContinue AndAlso Not BackgroundWorkerloadNames.CancellationPending

                dDate = dDate.Date.AddDays(-1)

            Loop

        Finally
            ' Cleared here as well as on completion, because StopSearch waits on the UI thread for
            ' this flag. An error goes on to RunWorkerCompleted through e.Error.
            lSearching = False
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread; an exception thrown in DoWork is shown here.
    ''' </summary>
    Private Sub BackgroundWorkerloadNames_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerloadNames.RunWorkerCompleted
        lSearching = False
        If e.Error IsNot Nothing Then
            BoxMsgBox.Message(e.Error.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If
    End Sub

    Private Sub StopSearch()

        ' Cancels only while the worker is marked running, so a finished search returns at once.
        If lSearching Then
            BackgroundWorkerloadNames.CancelAsync()
            ' Pending messages are processed while waiting, so rows the worker is appending
            ' through Invoke can still be added and the worker can reach its end.
            While lSearching = True
                Application.DoEvents()
                Thread.Sleep(100)
            End While
            lSearching = False
        End If

    End Sub

    ''' <summary>
    ''' Waits for the worker to stop before the dialog result is set.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        StopSearch()

        DialogResult = System.Windows.Forms.DialogResult.Abort

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' With no selected row nothing happens, and the search keeps running.
        If dgvIISRequest.SelectedRows.Count > 0 Then
            StopSearch()
            ' Index 1 is the TERMINALID column, following the order set in InitGrid.
            NameSelected = dgvIISRequest.SelectedRows(0).Cells(1).Value.ToString()
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

End Class
