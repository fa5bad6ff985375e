' Lists the enabled branches, runs a propagation for each ticked one on its own background thread
' and shows live progress per branch. The constructor reads a concurrency cap and builds one
' usrProgressPropagazione row per branch from the source connection, so that connection must not
' be Nothing. The Propaga button starts one thread per ticked row. Each thread waits for a slot in
' a lock-guarded counter, opens its own Oracle connection, attaches a clsPropagazione to its row,
' runs it and colours the row. The row subscribes to the Optimizer's events and marshals every
' update onto the UI thread, while a one-second timer polls rows and threads and re-enables Exit
' when all are idle.
Imports Priradex.Data.oracle
Imports ClassiInterfaccia

Public Class frmPropagazioneGenerale
    Inherits frmBase

#Region " Variabili Oggetto "
    ''' <summary>
    ''' Connection given to the constructor; it is used to read the concurrency setting and the
    ''' branch list, and its connection string supplies the data source for every worker's own
    ''' connection.
    ''' </summary>
    Private oSourceConnection As Priradex.Data.IConnection = Nothing
    ''' <summary>
    ''' Threads started by PropagazioneGenerale, keyed 0, 1, 2… in start order; the timer checks
    ''' IsAlive on each one, and the list is replaced on every start.
    ''' </summary>
    Private oThreadPool As New SortedList
    ''' <summary>
    ''' Maximum number of workers allowed to hold a slot at once; 0 means no limit.
    ''' </summary>
    Private nMaxThreads As Long = 0
    ''' <summary>
    ''' Number of workers currently holding a slot; it changes only inside IsCountThreadProceed
    ''' while oLockCounter is held.
    ''' </summary>
    Private nCountThreads As Long = 0
    ''' <summary>
    ''' Lock object that makes the read-compare-increment of nCountThreads atomic across worker
    ''' threads.
    ''' </summary>
    Private oLockCounter As New Object
#End Region

#Region " New, Load e Completamento Form "
    ' Sub NEW dell'oggetto
    Public Sub New(ByVal oCon As Priradex.Data.IConnection, Optional ByVal CanIconize As Boolean = False)
        ' Chiamata richiesta da Progettazione Windows Form.
        Me.InitializeComponent()
        ' Imposta connessione di lavoro
        oSourceConnection = oCon

        ' Zero (no limit) is kept when there is no connection, when the property is missing (its
        ' fallback is "0"), when the value is not numeric, or when reading it throws.
        nMaxThreads = 0
        Try
            ' Recupera il numero massimo di thread in esecuzione
            If Not oSourceConnection Is Nothing Then
                Dim cMaxThread = ClassiArticoli.clsProgressivoDocumento.GetProprietaGenerale(oSourceConnection, "MAX_CONNESSIONI_PROPAGAZIONE", "0")
                If IsNumeric(cMaxThread) Then
                    ' A value of "3" here lets at most three branches propagate at the same time;
                    ' any further workers poll until a slot frees.
                    nMaxThreads = Val(cMaxThread)
                End If
            End If
        Catch ex As Exception

        End Try

        ' Abilita/Disabilita pulsante "Iconizza"
        Me.btnIconize.Enabled = CanIconize
        ' Hidden as well as disabled, so the button does not appear at all when minimising is not
        ' allowed.
        Me.btnIconize.Visible = CanIconize

        ' Inizializza Grafica e Dati
        Me.Initgrid()
    End Sub
#End Region

#Region " Routine Private in interfaccia utente "
    ' Evento Fine Procedura
    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' All three buttons are disabled first so that no further click can be handled while the
        ' form closes.
        Me.btnEXIT.Enabled = False
        Me.btnPropaga.Enabled = False
        Me.btnCheckInvert.Enabled = False

        ' The dialog always reports OK, whether or not a propagation was run or succeeded.
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    ' Evento di Partenza Propagazione
    Private Sub btnPropaga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPropaga.Click

        ' Only Exit is enabled again later, by Timer1_Tick once everything is idle; Propaga and
        ' the invert button stay disabled, so a run can be started only once per form.
        Me.btnEXIT.Enabled = False
        Me.btnPropaga.Enabled = False
        Me.btnCheckInvert.Enabled = False

        ' Esegue la Propagazione Generale
        Me.PropagazioneGenerale()
    End Sub

    ' Inizializza griglia 
    Private Sub Initgrid()

        Dim oSql As New System.Text.StringBuilder

        ' Only branches with FILIALI.ENABLED = 1 are listed, ordered by description.
        oSql.Append("select" & _
                    " ANAGRAFICA.IDANAGRAFICA, ANAGRAFICA.DESCR from ANAGRAFICA, FILIALI where" & _
                    " ANAGRAFICA.IDANAGRAFICA = FILIALI.IDANAGRAFICA and FILIALI.ENABLED = 1 order by ANAGRAFICA.DESCR")

        Dim oRec As Priradex.Data.IRecordSet = oSourceConnection.ExecuteQuery(oSql.ToString)
        Do Until oRec.EOF
            ' Each row receives the branch id as a Long and the description converted to its
            ' string form.
            Dim oProgressProp As New usrProgressPropagazione(CLng(oRec.Fields("idanagrafica").Value), DirectCast(oRec.Fields("descr").Value, Object).ToString)
            Me.PanelControls.Controls.Add(oProgressProp)

            ' With top docking, the control at the front of the z-order is laid out last, so
            ' bringing each new row to the front places it below the earlier rows and keeps the
            ' query order from top to bottom.
            oProgressProp.Dock = System.Windows.Forms.DockStyle.Top
            oProgressProp.BringToFront()

            oRec.MoveNext()
        Loop
        ' The recordset is closed once every row has been built.
        oRec.Close()
    End Sub

    ' Esegui Propagazione Generale
    Private Sub PropagazioneGenerale()

        ' Oggetto per propagazione generale
        Me.oThreadPool = New SortedList

        ' Per ogni filiale nel PanelControls
        For Each oProgressProp As usrProgressPropagazione In Me.PanelControls.Controls
            ' Se filiale permette propagazione
            If oProgressProp.PropagazioneIsChecked Then

                Dim oDelegate As System.Threading.ParameterizedThreadStart
                ' Each worker runs PropagazioneSingolaFiliale; the branch id is passed through the
                ' object parameter of ParameterizedThreadStart.
                oDelegate = New System.Threading.ParameterizedThreadStart(AddressOf PropagazioneSingolaFiliale)

                Dim oThread As New System.Threading.Thread(oDelegate)
                ' The key is the count before adding, so keys stay unique and follow the start
                ' order.
                Me.oThreadPool.Add(Me.oThreadPool.Count, oThread)
                ' Threads start at once; the concurrency cap is applied inside the worker, not
                ' here.
                oThread.Start(oProgressProp.IdFiliale)
            End If
        Next

        ' The timer starts even when no row is ticked; in that case the first tick finds nothing
        ' working and enables Exit.
        Me.Timer1.Interval = 1000
        Me.Timer1.Start()


    End Sub

    ''' <summary>
    ''' With Increment True this tries to take a slot: it returns False and leaves the count
    ''' unchanged when a cap is set and reached, otherwise it increments and returns True. With
    ''' False it releases a slot and returns True. Example: with the cap at 2 and the count at 2, a
    ''' third worker gets False and keeps sleeping until one worker decrements.
    ''' </summary>
    Private Function IsCountThreadProceed(ByVal Increment As Boolean) As Boolean
        ' Ritorna Valore
        IsCountThreadProceed = False

        ' Without the lock two workers could both see a count of 1 under a cap of 2 and both
        ' increment, ending at 3.
        SyncLock Me.oLockCounter
            ' Se procedure in Increment
            If Increment Then
                ' Se numero thread massimi definito e se count >= Massimo Thread 
                ' Esci e procedi senza aumentare
                If Me.nMaxThreads <> 0 AndAlso Me.nCountThreads >= Me.nMaxThreads Then
                    ' Leaving the function inside SyncLock still releases the lock, and the result
                    ' stays False.
                    Exit Function
                End If
                ' Alla fine incementa e restituisci True
                Me.nCountThreads += 1
                IsCountThreadProceed = True
            Else
                ' Decrementa e restituisci True
                Me.nCountThreads -= 1
                IsCountThreadProceed = True
            End If
        End SyncLock


    End Function

    ''' <summary>
    ''' Worker for one branch, run on its own thread. It polls every 100 ms until it gets a slot,
    ''' does all its work inside the outer Try, swallows any exception, and always gives the slot
    ''' back in the outer Finally, including when the connection cannot be opened.
    ''' </summary>
    Private Sub PropagazioneSingolaFiliale(ByVal IdFiliale As Long)

        ' Se non posso procedere attendi
        While Not IsCountThreadProceed(True)
            ' Attende 100 millisecondi
            System.Threading.Thread.Sleep(100)
        End While

        Try
        ' Each worker has its own connection instead of sharing oSourceConnection, so branches
        ' work on separate sessions in parallel.
        Dim oDatabaseConnection As New Priradex.Data.oracle.CConnectionOracle
        ' Default data source, used when the source connection string has no "DATA SOURCE=" part.
        Dim cDataSource As String = "evolution"

        Try
            If Not Me.oSourceConnection Is Nothing AndAlso Me.oSourceConnection.ConnectionString.Trim <> "" AndAlso _
                    Me.oSourceConnection.ConnectionString.Trim.ToUpper.Contains("DATA SOURCE=") Then
                ' The value after "DATA SOURCE=" up to the next semicolon is taken in upper case,
                ' so "User Id=u;Data Source=prod;" yields "PROD". When the value is empty, the
                ' default data source is kept.
                Dim cTmpDataSource As String = Me.oSourceConnection.ConnectionString.Substring(Me.oSourceConnection.ConnectionString.ToUpper.IndexOf("DATA SOURCE=")).ToUpper.Replace("DATA SOURCE=", "")
                If cTmpDataSource.Contains(";") Then
                    cTmpDataSource = cTmpDataSource.Substring(0, cTmpDataSource.IndexOf(";"))
                End If
                If cTmpDataSource.Trim <> "" Then
                    cDataSource = cTmpDataSource.Trim
                End If
            End If
        Catch ex As Exception
            ' Any failure while parsing falls back to the same default.
            cDataSource = "evolution"
        End Try

        ' The user and password are fixed here; only the data source comes from the source
        ' connection.
        oDatabaseConnection.ConnectionString = "user=evolution;password=YOUR_PASSWORD;data source=" & cDataSource & ";"
        ' When Open fails, the row never gets a Propagazione, so the timer treats it as finished
        ' once this thread ends and its label keeps its colour.
        If oDatabaseConnection.Open Then
            Try

            ' The propagation works on this worker's connection for this branch only.
            Dim oPropagazione As New mdlPropagazione.clsPropagazione(oDatabaseConnection, IdFiliale)

            Dim oProgressProp As usrProgressPropagazione = Nothing
            For Each oProp As usrProgressPropagazione In Me.PanelControls.Controls
                ' Assigning Propagazione subscribes the row to the Optimizer's events, so it has
                ' to happen before Propaga runs for progress to be shown; from then on the timer
                ' also watches this row's Optimizer.Working.
                If oProp.IdFiliale = IdFiliale.ToString Then
                    oProp.Propagazione = oPropagazione
                    oProgressProp = oProp
                    Exit For
                End If
            Next


            ' Sposto la propagazione su thread ed eseguo il monitor sullo stato
            If oPropagazione.Propaga Then
                ' Propagazione eseguita
                oProgressProp.SetEndProcedure(Color.Green)
            Else
                ' Errore in procedura
                oProgressProp.SetEndProcedure(Color.Red)
            End If

            Finally
                ' Disconnette connessione
                oDatabaseConnection.Close()
                ' Close and Dispose run in Finally, so the session is released even when Propaga
                ' throws.
                oDatabaseConnection.Dispose()
            End Try
        End If
        Catch ex As Exception

        Finally
            ' Libera CountThread
            Call Me.IsCountThreadProceed(False)
        End Try
    End Sub

#Region " DELEGATE "
    ''' <summary>
    ''' Signature that lets SetRow call itself back on the UI thread.
    ''' </summary>
    Private Delegate Sub DelegateSetRow(ByVal oRow As DataGridViewRow, ByVal Message As String, ByVal CounterMessage As String, ByVal Status As Long, ByVal nWrite As Long)
#End Region

    ''' <summary>
    ''' Updates a grid row from any thread. A blank message keeps the previous MESSAGE cell, and
    ''' WRITE is set only when nWrite is 1, so once set it is never cleared by this method.
    ''' </summary>
    Private Sub SetRow(ByVal oRow As DataGridViewRow, ByVal Message As String, ByVal CounterMessage As String, ByVal Status As Long, ByVal nWrite As Long)
        If Me.InvokeRequired Then
            ' Invoke is synchronous: the calling thread waits until the UI thread has updated the
            ' row.
            Me.Invoke(New DelegateSetRow(AddressOf SetRow), New Object() {oRow, Message, CounterMessage, Status, nWrite})
        Else
            ' Seleziona Messaggio
            If Message.Trim <> "" Then
                oRow.Cells("MESSAGE").Value = Message
            End If
            oRow.Cells("COUNTER").Value = CounterMessage
            oRow.Cells("STATUS").Value = Status
            If nWrite = 1 Then
                oRow.Cells("WRITE").Value = nWrite
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides every second whether any propagation is still running. The timer is stopped on entry
    ''' so ticks never overlap, and it is restarted only while work remains.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Starting at True means an exception during counting keeps the timer polling instead of
        ' ending it.
        Dim bWorking As Boolean = True

        Me.Timer1.Stop()

        ' Imposta numero di processi totali
        Dim n As Long = Me.PanelControls.Controls.Count

        ' Example with 5 rows and 3 ticked: the 2 unticked rows and 2 finished Optimizers each
        ' subtract 1, leaving n = 1 for the one still working; its live thread adds 1 more, so n =
        ' 2 and polling continues.
        Try
            ' Cerca dentro le prop se ne ha trovato una ancora non finita
            For Each oProgressProp As usrProgressPropagazione In Me.PanelControls.Controls
                ' A row with no Propagazione or no Optimizer counts as finished. This covers
                ' unticked rows and rows whose connection failed; rows still waiting for a slot
                ' are caught by the thread check below.
                If Not oProgressProp.Propagazione Is Nothing AndAlso Not oProgressProp.Propagazione.Optimizer Is Nothing Then
                    ' A row whose Optimizer is no longer Working counts as finished.
                    If Not oProgressProp.Propagazione.Optimizer.Working Then
                        n -= 1
                    End If
                Else
                    n -= 1
                End If
            Next
            ' Ticked rows not yet attached to a Propagazione still have a live thread.
            For Each oThread As System.Threading.Thread In Me.oThreadPool.Values
                ' A thread still waiting for a slot, or still closing its connection, keeps n
                ' above zero.
                If oThread.IsAlive Then
                    n += 1
                End If
            Next
            ' Any positive total means work is still in progress.
            bWorking = (n > 0)
        Catch ex As Exception

        End Try

        ' When idle, only Exit is enabled again and the timer is left stopped.
        If Not bWorking Then
            Me.btnEXIT.Enabled = True
            Exit Sub
        End If

        ' Polling continues one second later.
        Me.Timer1.Start()

    End Sub

    Private Sub btnIconize_Click(sender As Object, e As EventArgs) Handles btnIconize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub btnCheckInvert_Click(sender As Object, e As EventArgs) Handles btnCheckInvert.Click
        ' Each row's tick is flipped on its own, so ticked A and unticked B become unticked A and
        ' ticked B rather than all taking one state.
        For Each oProgressProp As usrProgressPropagazione In Me.PanelControls.Controls
            oProgressProp.SetPropagazioneChecked(Not oProgressProp.PropagazioneIsChecked)
        Next
    End Sub

    Private Sub PanelMain_Scroll(sender As Object, e As ScrollEventArgs) Handles PanelMain.Scroll
        Try
            ' Every row is repainted on scroll; an error on one row is ignored so the other rows
            ' are still refreshed.
            For Each oProgressProp As usrProgressPropagazione In Me.PanelControls.Controls
                Try
                    oProgressProp.Refresh()
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
    End Sub

#Region " Classe per mostrare in interfaccia la procedura di propagazione "
    ''' <summary>
    ''' One row per branch: on the left the name and the "Avvia" tick box, in the middle three
    ''' progress bars, on the right a log box with a write LED and a picture. It keeps the branch id
    ''' and, once a worker attaches it, the clsPropagazione whose Optimizer events drive the
    ''' display.
    ''' </summary>
    Private Class usrProgressPropagazione
        Inherits System.Windows.Forms.UserControl

#Region " Componenti interfaccia "
        Private oPnlCinema As Panel
        Private oLabelCinema As Label
        Private oPnlProgress As Panel
        Private oPnlLog As Panel

        Private oBarMacroOperation As clsPanelProgressBarLikeVistaText
        Private oBarTableOperation As clsPanelProgressBarLikeVistaText
        Private oBarMessageOperation As clsPanelProgressBarLikeVistaText
        Private oTextLog As System.Windows.Forms.TextBox

        Private oCheckBoxEseguiPropagazione As CheckBox
        Private oReadWriteLed As clsRadioReadWrite
        Private oPictureBox As PictureBox
#End Region

#Region " Variabili di oggetto "
        ''' <summary>
        ''' Nothing until the worker assigns it; the timer counts a row with no propagation as
        ''' finished.
        ''' </summary>
        Private oPropagazione As mdlPropagazione.clsPropagazione
        Private nIdFiliale As Long = 0
#End Region

        Sub New(ByVal IdFiliale As Long, ByVal DescFiliale As String)
            ' Container del Controllo
            MyBase.New()

            ' Chiamata richiesta da Progettazione Windows Form.
            Me.InitializeComponent()

            ' Memorizza Anagrafica Filiale
            Me.nIdFiliale = IdFiliale

            ' Imposta Ragione Sociale
            Me.oLabelCinema.Text = DescFiliale

            ' Double buffering limits flicker during the frequent updates raised from the worker
            ' threads.
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

#Region " Properties "
        Public ReadOnly Property IdFiliale() As Long
            Get
                Return Me.nIdFiliale
            End Get
        End Property

        ''' <summary>
        ''' Set from the worker thread; the setter reads value.Optimizer, so value and its Optimizer
        ''' must not be Nothing, and every assignment adds another pair of subscriptions.
        ''' </summary>
        Public Property Propagazione() As mdlPropagazione.clsPropagazione
            Get
                Return Me.oPropagazione
            End Get
            Set(ByVal value As mdlPropagazione.clsPropagazione)
                Me.oPropagazione = value
                ' Gestisci Eventi
                AddHandler Me.oPropagazione.Optimizer.Output, AddressOf CapturePropagazioneOutPut
                AddHandler Me.oPropagazione.Optimizer.OutputImage, AddressOf CapturePropagazioneOutPutImage
            End Set
        End Property
#End Region

#Region " DELEGATE "
        ''' <summary>
        ''' Signatures that let InternalRefresh and InternalRefreshImage call themselves on the UI
        ''' thread.
        ''' </summary>
        Private Delegate Sub DelegateInternalRefresh(ByVal cMessage As String, ByVal oError As System.Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage)
        Private Delegate Sub DelegateInternalRefreshImage(ByVal cMessage As String, ByVal oError As System.Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage, ByVal oImage As Image)
#End Region

        ''' <summary>
        ''' Called by the worker at the end: on the UI thread it lights the LED red if the Optimizer
        ''' wrote anything during the run, then colours the branch label green for success or red
        ''' for failure.
        ''' </summary>
        Public Sub SetEndProcedure(ByVal EndColor As Color)
            If Me.InvokeRequired Then
                ' Invoke blocks the worker until the colours are applied.
                Me.Invoke(New DelegateSendEndProcedure(AddressOf SetEndProcedure), New Object() {EndColor})
            Else
                ' Se  c'è stata una scrittura da parte del gestore
                ' accendo il led di scrittura
                If Me.oPropagazione.Optimizer.WriteSomething Then
                    Me.oReadWriteLed.Color = Color.Red
                End If

                Me.oLabelCinema.BackColor = EndColor
            End If
        End Sub

        Private Delegate Sub DelegateSendEndProcedure(ByVal EndColor As Color)

#Region " Metodi interfaccia utente "
        Private Sub InitializeComponent()
            Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
            '
            ' Altezza standard
            '
            Dim nHeight As Integer = 20

            '
            'usrProgressPropagazione
            '
            Me.Size = New Size(100, (nHeight * 3) + System.Windows.Forms.SystemInformation.Border3DSize.Height + 3)
            Me.BorderStyle = BorderStyle.Fixed3D
            '
            ' Impostazione pannelli
            '
            ' Pannello 1
            Me.oPnlCinema = New Panel
            Me.oPnlCinema.Dock = DockStyle.Left

            ' Pannello 2 
            Me.oPnlProgress = New Panel
            Me.oPnlProgress.Dock = DockStyle.Left

            ' Pannello Log
            Me.oPnlLog = New Panel
            Me.oPnlLog.Dock = DockStyle.Fill
            Me.oPnlLog.Padding = New System.Windows.Forms.Padding(2)

            '
            ' Impostazione Componenti
            ''

            ' Barre di avanzamento Macro Operazione, Tabella, Messaggio
            ' Altezza 1/3 altezza controllo
            ' 
            ' Etichetta Ditta Cinema
            Me.oLabelCinema = New Label
            ' Posiziona testo su una riga intera con carattere finale "..."
            Me.oLabelCinema.AutoEllipsis = True
            Me.oLabelCinema.AutoSize = False

            Me.oLabelCinema.Font = New Font(Me.Font, FontStyle.Bold)

            Me.oLabelCinema.TextAlign = ContentAlignment.MiddleCenter
            ' Colori
            Me.oLabelCinema.BackColor = Color.Transparent
            Me.oLabelCinema.ForeColor = Color.WhiteSmoke

            Me.oLabelCinema.Dock = DockStyle.Fill

            ' Immagine dell'azienda
            Me.oPictureBox = New System.Windows.Forms.PictureBox
            Me.oPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
            Me.oPictureBox.MinimumSize = New System.Drawing.Size(50, 50)
            Me.oPictureBox.MaximumSize = New System.Drawing.Size(50, 50)
            Me.oPictureBox.Size = New System.Drawing.Size(50, 50)
            Me.oPictureBox.Dock = DockStyle.Right
            Me.oPictureBox.BorderStyle = BorderStyle.Fixed3D
            Me.oPictureBox.WaitOnLoad = False

            ' Barre Progress Bar like Vista (custom)
            ' Macro Operazione
            Me.oBarMacroOperation = New clsPanelProgressBarLikeVistaText
            Me.oBarMacroOperation.Font = New Font(Me.Font, FontStyle.Bold)
            Me.oBarMacroOperation.ForeColor = Color.Black

            Me.oBarMacroOperation.TextBar = "Fase"
            Me.oBarMacroOperation.Dock = DockStyle.Top
            Me.oBarMacroOperation.Height = nHeight

            ' Tabella
            Me.oBarTableOperation = New clsPanelProgressBarLikeVistaText
            Me.oBarTableOperation.Font = New Font(Me.Font, FontStyle.Bold)
            Me.oBarTableOperation.ForeColor = Color.Black

            Me.oBarTableOperation.TextBar = "Tabella"
            Me.oBarTableOperation.Dock = DockStyle.Top
            Me.oBarTableOperation.Height = nHeight

            ' Messaggio
            Me.oBarMessageOperation = New clsPanelProgressBarLikeVistaText
            Me.oBarMessageOperation.Font = New Font(Me.Font, FontStyle.Bold)
            Me.oBarMessageOperation.ForeColor = Color.Black

            Me.oBarMessageOperation.TextBar = "Operazione"
            Me.oBarMessageOperation.Dock = DockStyle.Top
            Me.oBarMessageOperation.Height = nHeight

            ' Log TextBox
            Me.oTextLog = New TextBox
            Me.oTextLog.Multiline = True
            Me.oTextLog.WordWrap = True
            Me.oTextLog.ReadOnly = True
            Me.oTextLog.BackColor = Color.WhiteSmoke
            Me.oTextLog.Dock = DockStyle.Fill

            ' Checkbox per selezionare filiale da propagare.
            Me.oCheckBoxEseguiPropagazione = New System.Windows.Forms.CheckBox
            Me.oCheckBoxEseguiPropagazione.Text = "Avvia"
            Me.oCheckBoxEseguiPropagazione.Font = New Font(Me.Font, FontStyle.Bold)
            Me.oCheckBoxEseguiPropagazione.TextAlign = ContentAlignment.MiddleCenter
            ' Colori
            Me.oCheckBoxEseguiPropagazione.BackColor = Color.Transparent
            Me.oCheckBoxEseguiPropagazione.ForeColor = Color.WhiteSmoke

            Me.oCheckBoxEseguiPropagazione.Dock = DockStyle.Top

            ' Led di scrittura
            Me.oReadWriteLed = New clsRadioReadWrite
            ' Pannello destra allineato al controllo foto
            Me.oReadWriteLed.Dock = DockStyle.Right

            '
            ' Impostazione Gerarchica Componenti 
            ''
            Me.Controls.Add(Me.oPnlCinema)
            Me.oPnlCinema.BringToFront()

            Me.Controls.Add(Me.oPnlProgress)
            Me.oPnlProgress.BringToFront()

            Me.Controls.Add(Me.oPnlLog)
            Me.oPnlLog.BringToFront()


            Me.oPnlCinema.Controls.Add(Me.oLabelCinema)
            Me.oPnlCinema.Controls.Add(Me.oCheckBoxEseguiPropagazione)
            Me.oCheckBoxEseguiPropagazione.BringToFront()
            Me.oLabelCinema.BringToFront()

            Me.oPnlProgress.Controls.Add(Me.oBarMacroOperation)
            Me.oBarMacroOperation.BringToFront()

            Me.oPnlProgress.Controls.Add(Me.oBarTableOperation)
            Me.oBarTableOperation.BringToFront()

            Me.oPnlProgress.Controls.Add(Me.oBarMessageOperation)
            Me.oBarMessageOperation.BringToFront()

            Me.oPnlLog.Controls.Add(Me.oTextLog)
            Me.oTextLog.BringToFront()

            Me.oPnlLog.Controls.Add(Me.oReadWriteLed)
            Me.oReadWriteLed.BringToFront()

            Me.oPnlLog.Controls.Add(Me.oPictureBox)
            Me.oPictureBox.BringToFront()

            Me.oTextLog.BringToFront()
            '
            ' Fine Impostazione Gerarchica Componenti 
            ''
        End Sub

#End Region

#Region " Metodi per gestire progress interno "
        ''' <summary>
        ''' Read by PropagazioneGenerale on the UI thread to decide which branches get a worker.
        ''' </summary>
        Public Function PropagazioneIsChecked() As Boolean
            Return Me.oCheckBoxEseguiPropagazione.Checked
        End Function

        ''' <summary>
        ''' Returns the state the check box actually holds after the assignment.
        ''' </summary>
        Public Function SetPropagazioneChecked(ByVal Value As Boolean) As Boolean
            Me.oCheckBoxEseguiPropagazione.Checked = Value
            Return Me.oCheckBoxEseguiPropagazione.Checked
        End Function
#End Region

#Region " Gestori evento "
        ''' <param name="cMessage">Messaggio descrittivo da visualizzare nel controllo</param>
        ''' <param name="oError">Oggetto Exception con eventuali errori riscontrati</param>
        ''' <param name="Counter">Numero di operazioni effettuate</param>
        ''' <param name="Length">Numero di operazioni da effettuare, se 0 non conosciuto</param>
        Private Sub CapturePropagazioneOutPut(ByVal oPropagazione As mdlPropagazione.clsPropagazione, ByVal cMessage As String, ByVal oError As System.Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage)
            ' The sender argument is not used; InternalRefresh reads the state of this row's own
            ' oPropagazione.
            Me.InternalRefresh(cMessage, oError, Counter, Length, Level)
        End Sub

        Private Sub CapturePropagazioneOutPutImage(ByVal oPropagazione As mdlPropagazione.clsPropagazione, ByVal cMessage As String, ByVal oError As System.Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage, ByVal oImage As Image)
            ' Same forwarding for the event that also carries an image.
            Me.InternalRefreshImage(cMessage, oError, Counter, Length, Level, oImage)
        End Sub
#End Region

        ''' <summary>
        ''' Copies the Optimizer state and the event data into the row. Off the UI thread it
        ''' re-enters itself through Invoke; on it, each control is assigned only when its value
        ''' differs, and every exception is swallowed so a display error never reaches the code that
        ''' raised the event.
        ''' </summary>
        Private Sub InternalRefresh(ByVal cMessage As String, ByVal oError As System.Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage)
            ' Imposta eventi di progress
            Try
                If Me.InvokeRequired Then
                    Me.Invoke(New DelegateInternalRefresh(AddressOf InternalRefresh), New Object() {cMessage, oError, Counter, Length, Level})
                Else
                    Try
                        '
                        ' Impostazione Componenti
                        ' 

                        ' Imposta Macro-Operazione
                        If Me.oBarMacroOperation.TextBar <> Me.oPropagazione.Optimizer.MacroOperazione Then
                            Me.oBarMacroOperation.TextBar = Me.oPropagazione.Optimizer.MacroOperazione
                        End If

                        ' Imposta Massimo Macro-Operazione
                        If Me.oBarMacroOperation.MaxValue <> Me.oPropagazione.Optimizer.MacroContatoreLen Then
                            Me.oBarMacroOperation.MaxValue = Me.oPropagazione.Optimizer.MacroContatoreLen
                        End If

                        ' Imposta Valore Macro-Operazione
                        If Me.oBarMacroOperation.Value <> Me.oPropagazione.Optimizer.MacroContatore Then
                            Me.oBarMacroOperation.Value = Me.oPropagazione.Optimizer.MacroContatore
                        End If

                        ' Imposta Tabella
                        If Me.oBarTableOperation.TextBar <> Me.oPropagazione.Optimizer.CurrentTable Then
                            Me.oBarTableOperation.TextBar = Me.oPropagazione.Optimizer.CurrentTable
                        End If

                        ' Imposta Massimo Tabella
                        If Me.oBarTableOperation.MaxValue <> Me.oPropagazione.Optimizer.TableRecordCounter Then
                            Me.oBarTableOperation.MaxValue = Me.oPropagazione.Optimizer.TableRecordCounter
                        End If

                        ' Imposta Valore Tabella
                        If Me.oBarTableOperation.Value <> Me.oPropagazione.Optimizer.TableRecordPoint Then
                            Me.oBarTableOperation.Value = Me.oPropagazione.Optimizer.TableRecordPoint
                        End If

                        ' Imposta Massimo Operazione
                        If Me.oBarMessageOperation.MaxValue <> Length Then
                            ' Length is 0 when the number of operations is unknown, and the bar
                            ' gets 0 as its maximum.
                            Me.oBarMessageOperation.MaxValue = Length
                        End If

                        ' Imposta Valore Operazione
                        If Me.oBarMessageOperation.Value <> Counter Then
                            Me.oBarMessageOperation.Value = Counter
                        End If

                        ' Cerco contatore di tempo
                        Dim cTmp As String = cMessage
                        If Not Me.oPropagazione Is Nothing Then
                            ' The elapsed time goes in front of the message, for example "2 min. 5
                            ' sec. " followed by the text; when it is empty, as in the first
                            ' second, the message is shown alone.
                            cTmp = GetTimeElapsed(Me.oPropagazione)
                            If cTmp.Trim <> "" Then
                                cTmp = cTmp & " " & cMessage
                            Else
                                cTmp = cMessage
                            End If
                        End If
                        ' Imposta Log
                        If Not oError Is Nothing Then
                            ' An error turns the log red and appends the exception text; the next
                            ' message without an error restores the normal background.
                            Me.oTextLog.BackColor = System.Drawing.Color.Red
                            cTmp &= " " & oError.Message
                        Else
                            Me.oTextLog.BackColor = Color.WhiteSmoke
                        End If
                        ' Imposta testo del messaggio
                        If Me.oTextLog.Text <> cTmp Then
                            Me.oTextLog.Text = cTmp
                        End If

                        ' Led di scrittura
                        ' se è di Leggi scrivi e stato settato il
                        ' gestore ad avere scritto
                        If Level = mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage.Write Then
                            ' The LED follows the level of the latest message, red for Write and
                            ' green otherwise; SetEndProcedure sets the final state at the end.
                            Me.oReadWriteLed.Color = Color.Red
                        Else
                            Me.oReadWriteLed.Color = Color.Green
                        End If

                    Catch ex As Exception

                    End Try
                End If

            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Splits the time since StartTime into hours, minutes and whole seconds and leaves out
        ''' zero parts. Example: 3725 s gives 1 hour (125 left), 2 minutes (5 left) and 5 seconds,
        ''' so "1 ore 2 min. 5 sec."; exactly 3600 s gives "1 ore"; under one second, or any
        ''' exception, gives "".
        ''' </summary>
        Private Function GetTimeElapsed(ByVal oPropagazione As mdlPropagazione.clsPropagazione) As String
            Dim cResult As String = ""

            Try
                Dim t As TimeSpan = Now - oPropagazione.StartTime
                ' Totale tempo passato in secondi
                Dim nTot As Double = t.TotalSeconds

                Dim nOre As Long = 0
                Dim nMinuti As Long = 0
                Dim nSecondi As Long = 0

                If nTot >= 3600 Then
                    nOre = Math.Floor(nTot / 3600)
                    nTot -= (nOre * 3600)
                End If

                If nTot >= 60 Then
                    nMinuti = Math.Floor(nTot / 60)
                    nTot -= (nMinuti * 60)
                End If

                ' Math.Floor truncates, so the seconds never round up.
                nSecondi = Math.Floor(nTot)

                If nOre > 0 Then
                    ' A separating space is added only when something has already been written.
                    cResult += IIf(cResult.Trim <> "", " ", "") & nOre.ToString & " ore"
                End If
                If nMinuti > 0 Then
                    cResult += IIf(cResult.Trim <> "", " ", "") & nMinuti.ToString & " min."
                End If
                If nSecondi > 0 Then
                    cResult += IIf(cResult.Trim <> "", " ", "") & nSecondi.ToString & " sec."
                End If
            Catch ex As Exception

            End Try

            Return cResult
        End Function


        ''' <summary>
        ''' Same update as InternalRefresh without the elapsed-time prefix, plus the picture. It is
        ''' not wrapped in Try, so an exception here reaches the code that raised OutputImage
        ''' through Invoke.
        ''' </summary>
        Private Sub InternalRefreshImage(ByVal cMessage As String, ByVal oError As System.Exception, ByVal Counter As Long, ByVal Length As Long, ByVal Level As mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage, ByVal oImage As Image)
            ' Imposta eventi di progress
            If Me.InvokeRequired Then
                Me.Invoke(New DelegateInternalRefreshImage(AddressOf InternalRefreshImage), New Object() {cMessage, oError, Counter, Length, Level, oImage})
            Else

                '
                ' Impostazione Componenti
                ' 

                ' Imposta Macro-Operazione
                If Me.oBarMacroOperation.TextBar <> Me.oPropagazione.Optimizer.MacroOperazione Then
                    Me.oBarMacroOperation.TextBar = Me.oPropagazione.Optimizer.MacroOperazione
                End If

                ' Imposta Massimo Macro-Operazione
                If Me.oBarMacroOperation.MaxValue <> Me.oPropagazione.Optimizer.MacroContatoreLen Then
                    Me.oBarMacroOperation.MaxValue = Me.oPropagazione.Optimizer.MacroContatoreLen
                End If

                ' Imposta Valore Macro-Operazione
                If Me.oBarMacroOperation.Value <> Me.oPropagazione.Optimizer.MacroContatore Then
                    Me.oBarMacroOperation.Value = Me.oPropagazione.Optimizer.MacroContatore
                End If

                ' Imposta Tabella
                If Me.oBarTableOperation.TextBar <> Me.oPropagazione.Optimizer.CurrentTable Then
                    Me.oBarTableOperation.TextBar = Me.oPropagazione.Optimizer.CurrentTable
                End If

                ' Imposta Massimo Tabella
                If Me.oBarTableOperation.MaxValue <> Me.oPropagazione.Optimizer.TableRecordCounter Then
                    Me.oBarTableOperation.MaxValue = Me.oPropagazione.Optimizer.TableRecordCounter
                End If

                ' Imposta Valore Tabella
                If Me.oBarTableOperation.Value <> Me.oPropagazione.Optimizer.TableRecordPoint Then
                    Me.oBarTableOperation.Value = Me.oPropagazione.Optimizer.TableRecordPoint
                End If

                ' Imposta Massimo Operazione
                If Me.oBarMessageOperation.MaxValue <> Length Then
                    Me.oBarMessageOperation.MaxValue = Length
                End If

                ' Imposta Valore Operazione
                If Me.oBarMessageOperation.Value <> Counter Then
                    Me.oBarMessageOperation.Value = Counter
                End If

                Dim cTmp As String = cMessage
                ' Imposta Log
                If Not oError Is Nothing Then
                    Me.oTextLog.BackColor = System.Drawing.Color.Red
                    cTmp &= " " & oError.Message
                Else
                    Me.oTextLog.BackColor = Color.WhiteSmoke
                End If
                ' Imposta testo del messaggio
                If Me.oTextLog.Text <> cTmp Then
                    Me.oTextLog.Text = cTmp
                End If

                ' Led di scrittura
                ' se è di Leggi scrivi e stato settato il
                ' gestore ad avere scritto
                If Level = mdlPropagazione.clsOptiomizer_Prp.DefLevelMessage.Write Then
                    Me.oReadWriteLed.Color = Color.Red
                Else
                    Me.oReadWriteLed.Color = Color.Green
                End If

                ' The image is stretched into the fixed 50×50 picture box.
                Me.oPictureBox.Image = oImage
                ' Serve affinchè non satura il thread dell'invoke
                Application.DoEvents()
            End If
        End Sub

#Region " Classi Interne "
        ''' <summary>
        ''' Fixed 10×10 label that paints a filled circle in the chosen colour over its white
        ''' background.
        ''' </summary>
        Private Class clsRadioReadWrite
            Inherits System.Windows.Forms.Label
            Private oColor As Color = Color.Transparent

            Sub New()
                Me.BackColor = Color.White
                Me.AutoSize = False
                Me.MinimumSize = New Size(10, 10)
                Me.MaximumSize = New Size(10, 10)
                Me.Size = New Size(10, 10)
                Me.Text = ""
            End Sub

            Property Color() As System.Drawing.Color
                Get
                    Return oColor
                End Get
                Set(ByVal value As System.Drawing.Color)
                    ' OnPaint reads this field on the next repaint.
                    oColor = value
                    ' PID 4124 L'utilizzo di Refresh blocca il thread principale
                    Me.Invalidate()
                End Set
            End Property

            Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
                MyBase.OnPaint(e)

                ' Transparent, the starting value, paints only the white background.
                If Me.oColor <> Color.Transparent Then
                    Dim r As Rectangle = Me.ClientRectangle
                    ' Shrinking by one pixel on each side keeps the circle inside the label's
                    ' edge.
                    r.Inflate(-1, -1)
                    Using oBrush As New SolidBrush(oColor)
                        e.Graphics.FillEllipse(oBrush, r)
                    End Using
                End If
            End Sub

        End Class
#End Region

    End Class
#End Region

#End Region

End Class
