' Polls a table of externally requested ticket sales and turns its rows into document objects for
' processing. It also handles form-level actions: stopping background work, reacting to command
' files dropped into a watched folder, changing the currency of the last document, and showing
' daily sales objectives. StartCheckVenditeEsterne reads REFLECTOR_TICKETS_TO_SELL once a second,
' groups the rows by IDOPERATION into clsExternDoc instances and adds them to oQueueExternDoc. In
' the same pass it writes back the status of documents taken from oQueueExternDocResponse, and it
' touches both queues only while holding oSyncLockObjectExternProcess. WaitEndActivities and
' EndActivities end that polling loop by aborting oThreadExternVendite, because the loop keeps
' running only while that thread is alive.
Imports System.Collections.Generic
Imports System.IO
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports System.Windows.Forms
Imports Printers
Imports Priradex.Data
Imports Priradex.Data.Sql

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits frmBase

#Region "clsRichiestaCinema"
    Partial Private Class clsRichiestaCinema
        Private oConnection As IConnection

        Private oArticolo As ClassiArticoli.clsArticolo

        'CINEMA

        Private lAbbonamento As Boolean

    End Class
#End Region

#Region "LOGIC ULTIMA VENDITA"
#End Region

#Region "EXTERN DOC"
    ''' <summary>
    ''' Runs until oThreadExternVendite is no longer alive. First it checks once which optional
    ''' columns exist. Then, once a second, it turns pending rows for this station into clsExternDoc
    ''' objects. An exception inside one poll is logged and polling carries on. An exception during
    ''' the column checks ends the method.
    ''' </summary>
    Private Sub StartCheckVenditeEsterne()
        Dim cSQL As String = ""
        Dim oRs As IRecordSet = Nothing
        Dim oDoc As clsExternDoc = Nothing
        Dim lFind As Boolean = False
        Dim nLastIdDoc As Long = 0
        Dim nNumRiga As Long = 0
        Dim nIdOperatore As Long = 0
        Dim nImporto As Decimal = 0
        Dim cDescription As String = ""

        ' Keyed by the document id as a string. Once an id fails to be marked InCarico, it stays
        ' excluded for every later poll in this run, so that operation is never queued again.
        Dim oExludeExternDoc As New Collection

        ' These local strings hold column names and share their names with the Boolean fields of
        ' the form. Unqualified uses below refer to the column name, and uses with Me. refer to
        ' the field that says whether the column exists.
        Dim lReflectorDESCRIPTIONS As String = "DESCRIPTIONS"
        Dim lReflectorDISCOUNT_VALUE As String = "DISCOUNT_VALUE"
        Dim lReflectorDISCOUNT_DESCRIPTION As String = "DISCOUNT_DESCRIPTION"

        ' The flags start False, so if a column check throws, the columns whose checks did not run
        ' are treated as missing and are never read.
        Me.lReflectorDESCRIPTIONS = False
        Me.lReflectorDISCOUNT_VALUE = False
        Me.lReflectorDISCOUNT_DESCRIPTION = False

        DebugVenditeEsterne("StartCheckVenditeEsterne START")
        Try
            ' USER_TAB_COLUMNS returns a row only when the named column exists on the table, so
            ' Not EOF means the column is present. This lets the polling work with table layouts
            ' that lack the optional columns.
            cSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'REFLECTOR_TICKETS_TO_SELL' AND COLUMN_NAME = :pCOLUMN_NAME"
            oRs = Connection.ExecuteQuery(cSQL, New clsParameters(":pCOLUMN_NAME", lReflectorDESCRIPTIONS))
            Me.lReflectorDESCRIPTIONS = Not oRs.EOF
            oRs.Close()

            cSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'REFLECTOR_TICKETS_TO_SELL' AND COLUMN_NAME = :pCOLUMN_NAME"
            oRs = Connection.ExecuteQuery(cSQL, New clsParameters(":pCOLUMN_NAME", lReflectorDISCOUNT_VALUE))
            Me.lReflectorDISCOUNT_VALUE = Not oRs.EOF
            oRs.Close()

            cSQL = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'REFLECTOR_TICKETS_TO_SELL' AND COLUMN_NAME = :pCOLUMN_NAME"
            oRs = Connection.ExecuteQuery(cSQL, New clsParameters(":pCOLUMN_NAME", lReflectorDISCOUNT_DESCRIPTION))
            Me.lReflectorDISCOUNT_DESCRIPTION = Not oRs.EOF
            oRs.Close()

            ' The thread check runs before each poll, and there is a one-second sleep after each
            ' poll. Aborting oThreadExternVendite is what ends this loop.
            While Me.oThreadExternVendite.IsAlive
                Try
                    DebugVenditeEsterne("StartCheckVenditeEsterne SyncLock Me.oSyncLockObjectExternProcess BEGIN")
                    ' Holding the lock for the whole poll means oQueueExternDoc and
                    ' oQueueExternDocResponse change only in one step together with the database
                    ' reads and writes done here.
                    SyncLock Me.oSyncLockObjectExternProcess
                        DebugVenditeEsterne("StartCheckVenditeEsterne SyncLock Me.oSyncLockObjectExternProcess OK")

                        'SBLOCCATI SENZA ESITO DI VENDITA / STAMPA 

                        While Me.oQueueExternDocResponse.Count > 0
                            ' Each document sent back through the response queue has its current
                            ' Stato written to the reflector table before any new rows are read.
                            oDoc = CType(Me.oQueueExternDocResponse.Dequeue, clsExternDoc)
                            If Not oDoc Is Nothing Then
                                oDoc.UpdateStatusDocReflector(oDoc.Stato)
                            End If
                        End While

                        ' These reset on every poll, so a grouping never carries over from the
                        ' previous second.
                        nLastIdDoc = 0
                        nIdOperatore = 0
                        lFind = False
                        oDoc = Nothing

                        cSQL = "select * from REFLECTOR_TICKETS_TO_SELL"
                        cSQL &= " where"
                        ' Only rows for this client station are taken, and only those that are
                        ' waiting or already taken in charge.
                        cSQL &= " IDPOSTAZIONE = " & ClientPC.ClientID.ToString
                        cSQL &= " and"
                        cSQL &= " ("
                        cSQL &= " STATUS = " & ReflectorStatusDef.InAttesa
                        cSQL &= " OR "
                        cSQL &= " STATUS = " & ReflectorStatusDef.InCarico
                        cSQL &= " )"
                        ' The ordering keeps all rows of one operation together, with its sales in
                        ' IDSELL order. The grouping below relies on this.
                        cSQL &= " order by"
                        cSQL &= " IDOPERATION, IDSELL"

                        'NUOVE
                        oRs = Connection.ExecuteQuery(cSQL)
                        If oRs.EOF Then
                            DebugVenditeEsterne("StartCheckVenditeEsterne query NESSUNA NUOVA RIGA")
                        Else
                            DebugVenditeEsterne("StartCheckVenditeEsterne query RIGHE TROVATE " & oRs.RecordCount.ToString)
                        End If
                        While Not oRs.EOF
                            DebugVenditeEsterne("StartCheckVenditeEsterne CICLO nLastIdDoc " & nLastIdDoc.ToString & " IDOPERATION " & oRs.Fields("IDOPERATION").Value.ToString)

                            ' A change of IDOPERATION closes the document being built. Example:
                            ' rows (5,1), (5,2), (7,1) build document 5 with rows 1 and 2. The row
                            ' for 7 enqueues document 5 and starts document 7, which is enqueued
                            ' after the loop.
                            If nLastIdDoc <> oRs.Fields("IDOPERATION").Value Then
                                DebugVenditeEsterne("StartCheckVenditeEsterne CICLO nLastIdDoc <> IDOPERATION")
                                If oDoc IsNot Nothing Then
                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oDoc IsNot Nothing")
                                    ' A document whose status update failed is dropped here
                                    ' instead of queued.
                                    If Not oExludeExternDoc.Contains(oDoc.IdDoc.ToString) Then
                                        DebugVenditeEsterne("StartCheckVenditeEsterne CICLO Me.oQueueExternDoc.Enqueue(oDoc)")
                                        Me.oQueueExternDoc.Enqueue(oDoc)
                                    End If
                                    oDoc = Nothing
                                End If
                                nLastIdDoc = oRs.Fields("IDOPERATION").Value
                                DebugVenditeEsterne("StartCheckVenditeEsterne CICLO ASSEGNO nLastIdDoc = IDOPERATION " & nLastIdDoc.ToString)

                                ' A numeric USERCODE on the row sets the operator. Otherwise the
                                ' form's current operator is used, and 0 is used when there is
                                ' none. Only the first row of each operation is read for this.
                                If Not oRs.Fields("USERCODE").IsNull AndAlso IsNumeric(oRs.Fields("USERCODE").Value.ToString) Then
                                    nIdOperatore = oRs.Fields("USERCODE").Value.ToString
                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO nIdOperatore = USERCODE " & nIdOperatore.ToString)
                                ElseIf Me.Operatore IsNot Nothing Then
                                    nIdOperatore = Me.Operatore.IdOperatore
                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO nIdOperatore = Me.Operatore.IdOperatore " & nIdOperatore.ToString)
                                Else
                                    nIdOperatore = 0
                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO nIdOperatore = 0 " & nIdOperatore.ToString)
                                End If

                                DebugVenditeEsterne("StartCheckVenditeEsterne CICLO Me.oQueueExternDoc.Count " & Me.oQueueExternDoc.Count.ToString)
                                ' lFind is set only when a new operation starts, so if that
                                ' operation's document is still in oQueueExternDoc, all of its
                                ' rows are skipped during this poll.
                                lFind = False
                                For Each oItem As clsExternDoc In Me.oQueueExternDoc
                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oItem.IdDoc = nLastIdDoc -> oItemIdDoc " & oItem.IdDoc.ToString)
                                    If oItem.IdDoc = nLastIdDoc Then lFind = True : Exit For
                                Next
                            End If

                            DebugVenditeEsterne("StartCheckVenditeEsterne CICLO lFind " & lFind.ToString)
                            If Not lFind Then
                                If oDoc Is Nothing Then
                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oDoc Is Nothing -> oDoc = New clsExternDoc(nLastIdDoc, nIdOperatore, Me.Connection)")
                                    ' Created once per operation, on its first row. The row
                                    ' counter restarts from 0 for each new document.
                                    oDoc = New clsExternDoc(nLastIdDoc, nIdOperatore, Me.Connection)

                                    ' If marking the operation InCarico fails, the document is
                                    ' excluded. Its rows are then skipped, and it is neither
                                    ' queued now nor in later polls.
                                    If Not oDoc.UpdateStatusDocReflector(ReflectorStatusDef.InCarico) Then
                                        DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oDoc.UpdateStatusDocReflector(ReflectorStatusDef.InCarico) = FALSE")
                                        If Not oExludeExternDoc.Contains(oDoc.IdDoc.ToString) Then
                                            DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oExludeExternDoc.Add(oDoc.IdDoc, oDoc.IdDoc.ToString)  oDoc.IdDoc = " & oDoc.IdDoc.ToString)
                                            oExludeExternDoc.Add(oDoc.IdDoc, oDoc.IdDoc.ToString)
                                        End If
                                    Else
                                        DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oDoc.UpdateStatusDocReflector(ReflectorStatusDef.InCarico) = TRUE")
                                    End If

                                    nNumRiga = 0
                                End If

                                DebugVenditeEsterne("StartCheckVenditeEsterne CICLO ? Not oExludeExternDoc.Contains(oDoc.IdDoc.ToString)")
                                ' Only rows of a document that is not excluded are numbered and
                                ' added. nNumRiga counts 1, 2, 3 and so on within the document.
                                If Not oExludeExternDoc.Contains(oDoc.IdDoc.ToString) Then
                                    nNumRiga += 1

                                    nImporto = 0
                                    cDescription = ""
                                    Dim aDescription As String() = Nothing

                                    Try
                                        ' The discount stays 0 when the column is missing, is
                                        ' null, does not parse as a Decimal, or reading it throws.
                                        If Me.lReflectorDISCOUNT_VALUE Then
                                            If Not oRs.Fields(lReflectorDISCOUNT_VALUE).IsNull AndAlso Not Decimal.TryParse(oRs.Fields(lReflectorDISCOUNT_VALUE).Value.ToString, nImporto) Then nImporto = 0
                                        End If
                                    Catch ex As Exception
                                        nImporto = 0
                                    End Try

                                    Try
                                        If Me.lReflectorDISCOUNT_DESCRIPTION Then
                                            ' The discount text is read only when the discount is
                                            ' positive, so a zero discount always comes with an
                                            ' empty description.
                                            If nImporto > 0 AndAlso Not oRs.Fields(lReflectorDISCOUNT_DESCRIPTION).IsNull Then cDescription = oRs.Fields(lReflectorDISCOUNT_DESCRIPTION).Value.ToString
                                        End If
                                    Catch ex As Exception
                                        cDescription = ""
                                    End Try

                                    Try
                                        If Me.lReflectorDESCRIPTIONS Then
                                            If Not oRs.Fields(lReflectorDESCRIPTIONS).IsNull Then
                                                Dim cValueDESCRIPTIONS As String = oRs.Fields(lReflectorDESCRIPTIONS).Value.ToString
                                                If cValueDESCRIPTIONS.Trim <> "" Then
                                                    ' A CrLf is added to a single-line value, so the
                                                    ' split always gives at least two pieces. Example:
                                                    ' "A" gives "A" followed by an empty last piece.
                                                    If Not cValueDESCRIPTIONS.Contains(ControlChars.CrLf) Then cValueDESCRIPTIONS &= ControlChars.CrLf
                                                    aDescription = cValueDESCRIPTIONS.Split(ControlChars.CrLf)
                                                    ' Each piece loses any remaining CR or LF characters
                                                    ' and is trimmed, so the result is the same whatever
                                                    ' line-break characters the split leaves behind.
                                                    For nRiga = LBound(aDescription) To UBound(aDescription)
                                                        aDescription(nRiga) = aDescription(nRiga).Replace(ControlChars.CrLf, "").Replace(ControlChars.Lf, "").Replace(ControlChars.Cr, "").Trim
                                                    Next
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        aDescription = Nothing
                                    End Try

                                    ' Rows without usable description lines use the Addrow
                                    ' overload that takes no description array.
                                    If aDescription IsNot Nothing Then
                                        oDoc.Addrow(nNumRiga, CLng(oRs.Fields("IDSELL").Value), _
                                        CLng(oRs.Fields("IDARTICOLO").Value), _
                                        CDec(oRs.Fields("IMPORTO").Value), _
                                        nImporto, _
                                        cDescription, aDescription)
                                    Else
                                        oDoc.Addrow(nNumRiga, CLng(oRs.Fields("IDSELL").Value), _
                                        CLng(oRs.Fields("IDARTICOLO").Value), _
                                        CDec(oRs.Fields("IMPORTO").Value), _
                                        nImporto, _
                                        cDescription)
                                    End If

                                    DebugVenditeEsterne("StartCheckVenditeEsterne CICLO nNumRiga " & nNumRiga.ToString)
                                End If
                            End If


                            oRs.MoveNext()
                        End While

                        DebugVenditeEsterne("StartCheckVenditeEsterne CICLO FINE")

                        DebugVenditeEsterne("StartCheckVenditeEsterne CICLO ? oDoc IsNot Nothing")
                        ' The last operation read has no following IDOPERATION to close it, so it
                        ' is enqueued here, subject to the same exclusion check.
                        If oDoc IsNot Nothing Then
                            DebugVenditeEsterne("StartCheckVenditeEsterne CICLO ? Not oExludeExternDoc.Contains(oDoc.IdDoc.ToString)")
                            If Not oExludeExternDoc.Contains(oDoc.IdDoc.ToString) Then
                                DebugVenditeEsterne("StartCheckVenditeEsterne CICLO Me.oQueueExternDoc.Enqueue(oDoc)")
                                Me.oQueueExternDoc.Enqueue(oDoc)
                            Else
                                DebugVenditeEsterne("StartCheckVenditeEsterne CICLO TRUE oExludeExternDoc.Contains(oDoc.IdDoc.ToString))")
                            End If
                        Else : DebugVenditeEsterne("StartCheckVenditeEsterne CICLO oDoc = Nothing")
                        End If

                        ' The recordset is closed only after a poll finishes normally. If a poll
                        ' throws, control skips to the catch below.
                        oRs.Close()
                        oRs = Nothing
                    End SyncLock
                    DebugVenditeEsterne("StartCheckVenditeEsterne SyncLock Me.oSyncLockObjectExternProcess END")
                Catch ex As Exception
                    DebugVenditeEsterne("StartCheckVenditeEsterne ERROR 1", ex)
                End Try
                DebugVenditeEsterne("StartCheckVenditeEsterne SLEEP 1000")
                ' This pause is the polling interval, and it also applies after a failed poll.
                Threading.Thread.Sleep(1000)
            End While

        Catch ex As Exception
            DebugVenditeEsterne("StartCheckVenditeEsterne ERROR 0", ex)
        End Try
        DebugVenditeEsterne("StartCheckVenditeEsterne END")
    End Sub

    ''' <summary>
    ''' Maps the printer's ExternalErrorCode, read from Me.Printer, to the status that is reported
    ''' to the reflector. Any code not listed falls to Errore_Segnalato, which is the same result as
    ''' StoFinendoDocumento.
    ''' </summary>
    Private Function GetDecodeReflectorStatus(ByVal oPrinterKubeF As IPrinterFiscale) As ReflectorStatusDef
        Dim stato As ReflectorStatusDef = Nothing

        Select Case Me.Printer.ExternalErrorCode
            Case IPrinterFiscale.enumKubeFStatus.StoFinendoDocumento
                'NON E' POSSIBILE CAPIRE SE POSSONO ESSERE STAMPATE LE MASTER
                'QUINDI NON VA COMUNICATO CHE NON HA AVUTO ESITO LA STAMPA
                'LO SI FARA QUANDO IL EVBOX SI ALERGHERA IN MONITOR
                stato = ReflectorStatusDef.Errore_Segnalato
            Case IPrinterFiscale.enumKubeFStatus.StoChiudendoDocumento
                stato = ReflectorStatusDef.Errore_ScontrinoDaChiudere
            Case IPrinterFiscale.enumKubeFStatus.StoChiudendoDocumentoPagamentoInCorso
                stato = ReflectorStatusDef.Errore_ScontrinoDaChiuderePagamento
            Case IPrinterFiscale.enumKubeFStatus.StoStampandoDatiPrevendita
                'NON E' POSSIBILE CAPIRE SE SONO STAMPATI GLI ABBINAMENTI
                'QUINDI NON VA COMUNICATO CHE NON HA AVUTO ESITO LA STAMPA
                'IN QUESTO CASO SARA L'EVBOXCLIENT A BLOCCARE LO STATO AL VERIFICARSI DELLA TRANSAZIONE BORSELLINO
                stato = ReflectorStatusDef.Errore_DaVerificare
            Case Else
                stato = ReflectorStatusDef.Errore_Segnalato
        End Select

        Return stato
    End Function

#End Region

#Region "DYNAMIC TIMER"

#End Region

#Region "COMMAND PRODUCT LOCALIZE"
    ''' <summary>
    ''' The printer port is closed and the printer released before background work is stopped.
    ''' Setting DialogResult then closes the form when it was shown modally, and lOrdiniClicked lets
    ''' the caller tell this exit apart from others.
    ''' </summary>
    Private Sub btnOrdini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdini.Click
        Call ResetTimerPausaAutomatica()
        If Not Me.Printer Is Nothing Then
            If Me.Printer.IsOpen Then Me.Printer.CloseComPort()
            Me.Printer = Nothing
        End If
        Me.WaitEndActivities()
        Me.lOrdiniClicked = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Public Sub SetFirstActivationTRUE()
        lFirstActivation = True
    End Sub

    ''' <summary>
    ''' Stops external-sales polling and variant loading, then blocks until the keyboard's
    ''' background image and child loads finish. Each step has its own Try, so a failure in one does
    ''' not skip the others.
    ''' </summary>
    Private Sub WaitEndActivities()
        Try
            Me.TimerVenditeEsterne.Stop()
            If Not Me.oThreadExternVendite Is Nothing Then
                Call DebugVenditeEsterne("STOP VENDITE ESTERNE DA WAIT")
                Try : Me.oThreadExternVendite.Abort() : Catch ex As Exception : End Try
            End If

            Try : clsBufferedThreadLoadVariantiVendita.StopLoading() : Catch ex As Exception : End Try
            Try
                Me.usrTastieraBox.WaitLoadImagesTastieraBackGround()
                Me.usrTastieraBox.WaitLoadChildTastieraBackGround()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fuller teardown than WaitEndActivities. It resets the stock session when stock checks are
    ''' on, stops polling, cancels the keyboard's background loads instead of waiting for them, and
    ''' ends printer activity. It then calls Finalize with the connection on a new instance of each
    ''' generic function module, and finally forces a garbage collection.
    ''' </summary>
    Private Sub EndActivities()
        Try : If Me.Must_CheckGiacenza Then Call Me.ResetSESSION_ID_GIACENZA(False)
        Catch ex As Exception : End Try

        Try
            Me.TimerVenditeEsterne.Stop()
            If Not Me.oThreadExternVendite Is Nothing Then
                Call DebugVenditeEsterne("STOP VENDITE ESTERNE")
                Try : Me.oThreadExternVendite.Abort() : Catch ex As Exception : End Try
            End If

            Try : clsBufferedThreadLoadVariantiVendita.StopLoading() : Catch ex As Exception : End Try
            Try
                Me.usrTastieraBox.StopLoadImagesTastieraBackGround()
                Me.usrTastieraBox.StopLoadChildTastieraBackGround()
            Catch ex As Exception
            End Try

            Call PrinterEndActivities()
        Catch ex As Exception
        End Try

        Try
            ' Each module is finalized inside its own Try, so one failing module does not stop the
            ' rest.
            For Each oDict As DictionaryEntry In clsFunzioniGenericheCollector.oModules
                Try
                    With CType(oDict.Value, clsFunzioneGenericaAssembly)
                        .CreateInstance.Finalize(Connection)
                    End With
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

        Try
            GC.Collect()
            GC.WaitForFullGCComplete()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Handles a command file dropped into the watched folder. Each line "1" brings the form
    ''' forward and resumes selling, and each line "2" brings it forward and exits. The file is
    ''' always deleted afterwards.
    ''' </summary>
    Private Sub FileSystemWatcherCommand_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcherCommand.Created
        Dim cFileToMonitor As String = e.FullPath
        ' Every event is logged to RichiestaComando.log in the application folder before the file
        ' is read.
        File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaComando.log", e.ChangeType.ToString & ControlChars.CrLf)
        If e.ChangeType = IO.WatcherChangeTypes.Created Then

            Dim lComandiEseguiti As Boolean = False
            While True
                Try
                    If Not File.Exists(cFileToMonitor) Then : Exit While : End If 'ESCO

                    Dim oFile As String() = Nothing
                    Dim nFileTentativo As Long = 0
                    ' Reads up to 20 times, 100 ms apart, or about 2 seconds in all. An empty read
                    ' also counts as an attempt, so a file that is still being written or is still
                    ' locked by its creator gets time to settle.
                    While nFileTentativo < 20
                        Try
                            oFile = File.ReadAllLines(cFileToMonitor)
                            If oFile.Length = 0 Then
                                nFileTentativo += 1
                                Threading.Thread.Sleep(100)
                            Else
                                Exit While
                            End If
                        Catch ex As Exception
                            nFileTentativo += 1
                            Threading.Thread.Sleep(100)
                        End Try
                    End While

                    If oFile IsNot Nothing AndAlso oFile.Length > 0 Then
                        lComandiEseguiti = True
                        For Each cRiga In oFile
                            ' Comparison happens after trimming, so lines with surrounding spaces
                            ' still match. Lines other than 1 and 2 are ignored.
                            If cRiga.Trim.ToUpper = "1" Then
                                'MI PORTO IN PRIMO PIANO
                                Me.WindowState = Windows.Forms.FormWindowState.Maximized

                                ' Setting TopMost and then clearing it raises the window above
                                ' other applications without keeping it pinned on top.
                                Me.TopMost = True

                                Me.TopLevel = True

                                Me.BringToFront()
                                Application.DoEvents()
                                Me.TopMost = False
                                Application.DoEvents()
                                Me.Focus()
                                Application.DoEvents()
                                Me.Select()
                                Application.DoEvents()

                                ' After it comes forward, the form scrolls the product strip back,
                                ' takes control of the wallet, reopens the badge reader and
                                ' restarts the automatic pause timer.
                                btnScrollLEFT_Click(Nothing, Nothing)
                                Application.DoEvents()
                                PrendiControlloBorsellino()
                                OpenBadgeReader()
                                StartTimerPausaAutomatica()
                                Application.DoEvents()
                            ElseIf cRiga.Trim.ToUpper = "2" Then
                                'MI CHIUDO
                                Me.WindowState = Windows.Forms.FormWindowState.Maximized

                                Me.TopMost = True

                                Me.TopLevel = True

                                Me.BringToFront()
                                Application.DoEvents()
                                Me.TopMost = False
                                Application.DoEvents()

                                ' The window is raised first so the exit path runs on a visible
                                ' form.
                                btnExit_Click(Nothing, Nothing)
                            End If
                        Next
                    End If
                Catch ex As Exception
                    File.AppendAllText(My.Application.Info.DirectoryPath & "\RichiestaComando.log", "ECCEZIONE " & ex.ToString & " " & e.FullPath & " " & Now.ToShortDateString & " " & Now.ToShortTimeString & " " & e.ChangeType.ToString & ControlChars.CrLf)

                    ' The whole read is retried while the file still exists and no command has run
                    ' yet; once commands have run, the loop ends and the file is deleted.
                    If lComandiEseguiti Then Exit While
                    Continue While 'CON AVAST ATTIVO SCATTA A VOLTE UN ERRORE SU PERMESSO NEGATO E POI IL FILE ESISTE E LO STESSO NON LO CANCELLA
                End Try
                ' A pass that finishes without an exception always ends the loop, even when the
                ' file stayed empty after all read attempts.
                Exit While
            End While
        End If
        ' Deletion is tried up to 21 times, 100 ms apart, because the file may still be locked
        ' right after it is read.
        Dim ntentativi As Long = 0
        Do
            Try
                File.Delete(cFileToMonitor)
            Catch ex As Exception
                ntentativi += 1
                Threading.Thread.Sleep(100)
                Continue Do
            End Try

            Exit Do
        Loop While ntentativi <= 20
    End Sub
#End Region

#Region "TEST DOWN KEY"


    Private Sub TimerDEBUG_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerDEBUG.Tick

    End Sub

#End Region

#Region "VALUTE"

    Private Sub lblLastImportoDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLastImportoDesc.Click
        ' In kiosk mode the currency tools are unavailable. Otherwise the currency form opens as a
        ' calculator with no starting amount.
        If Not Me.lModalitaChiosco Then
            Me.OpenFormValuta(True, 0)
        End If
    End Sub

    Private Sub lblLastPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLastPag.Click
        If Not Me.lModalitaChiosco Then
            ' Opens only when a last document exists, and passes the cash amount paid on it so
            ' that amount can be converted.
            If Me.nLastDocumentoID > 0 Then
                Me.OpenFormValuta(False, Me.nLastDocumentoValorePagatoCash)
            End If
        End If
    End Sub

    Private Sub OpenFormValuta(ByVal lCalculatorChange As Boolean, ByVal nValore As Decimal)
        ' lCalculatorChange True means calculator only: the chosen currency is never saved.
        Dim frmInstance As frmCambioValutaUltimoDocumento = New frmCambioValutaUltimoDocumento(oConnection, lCalculatorChange, nValore, Me.oClientPc)
        Dim oValuta As clsValuta = Nothing
        Dim nValueChange As Decimal = 0

        ' The currency and its converted value are taken only when the dialog returns OK and a
        ' currency was chosen, so cancelling leaves both empty.
        If frmInstance.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not frmInstance.ValutaChange Is Nothing Then
                oValuta = frmInstance.ValutaChange
                nValueChange = frmInstance.ValueChange
            End If
        End If

        frmInstance.Close()
        frmInstance.Dispose()

        ' The last document is re-tagged only outside calculator mode, for an existing document,
        ' and with a non-blank currency id.
        If Me.nLastDocumentoID > 0 Then
            If Not lCalculatorChange Then
                If Not oValuta Is Nothing Then
                    If Not oValuta.IdValuta.Trim = "" Then
                        Try
                            Dim cSQL As String = "update DOCUMENTI set IDVALUTA = :pIDVALUTA where IDDOC = :pIDDOC"
                            Dim oParameters As New clsParameters
                            oParameters.Add(":pIDVALUTA", oValuta.IdValuta)
                            oParameters.Add(":pIDDOC", Me.nLastDocumentoID)
                            Me.oConnection.ExecuteNonQuery(cSQL, oParameters, False)

                            ' The update is committed explicitly straight after it runs.
                            Me.oConnection.ExecuteNonQuery("COMMIT", False)

                            ' The label shows the converted amount formatted with group and
                            ' decimal separators, for example 1234.5 becomes 1,234.50 under a
                            ' culture that uses these separators. It is followed by the currency
                            ' symbol, or by the currency id when the symbol is blank.
                            Me.lblLastPag.Text = Format(nValueChange, "#,##0.00") & " " & IIf(Not oValuta Is Nothing, IIf(oValuta.Simbolo.Trim = "", oValuta.IdValuta, oValuta.Simbolo), " €")
                        Catch ex As Exception
                            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End Try
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub lblResto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblResto.Click
        If Not Me.lModalitaChiosco Then
            ' The wait message is shown while frmUltimaTransazione is built. DoEvents lets it
            ' paint before the constructor runs.
            Dim frmWaitMessage1 As New frmWaitMessage With {.Message = "Carico ultima transazione..."}

            frmWaitMessage1.Show()
            Application.DoEvents()

            Dim ofrmUltimaTransazione As New frmUltimaTransazione(oClientPc, Connection, oConCinema)

            frmWaitMessage1.Close()
            frmWaitMessage1.Dispose()
            Application.DoEvents()

            ofrmUltimaTransazione.ShowDialog()
            ofrmUltimaTransazione.Close()
            ofrmUltimaTransazione.Dispose()
        End If
    End Sub

#End Region

#Region "VIEWOBIETTIVI"

    Private Sub ViewObiettivi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call Me.ShowViewObiettivi()
    End Sub

    Private Sub RefreshObiettivi()
        ' When called from a non-UI thread, the method calls itself again on the thread that owns
        ' usrViewScontrino.
        If Me.usrViewScontrino.InvokeRequired Then
            Dim d As New MethodInvoker(AddressOf RefreshObiettivi)
            Me.usrViewScontrino.Invoke(d)
        Else
            ' The current objectives are passed in when reloading today's objectives.
            Me.usrViewScontrino.Obiettivi = clsTotaliGiornalieri.GetObiettiviOdierni(Connection, Me.usrViewScontrino.Obiettivi)

            If Not Me.usrViewScontrino.Obiettivi Is Nothing Then
                Dim oPrimoObiettivo = Me.usrViewScontrino.Obiettivi.GetMassimoObiettivoDaComunicare

                ' A key of DateTime.MinValue means no objective needs announcing, so the view
                ' opens only when one has been reached.
                If oPrimoObiettivo.Key <> DateTime.MinValue Then
                    Call Me.ShowViewObiettivi(oPrimoObiettivo.Key, oPrimoObiettivo.Value)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless daily objectives are enabled. The objectives are reloaded before the
    ''' dialog so it shows current figures, and again afterwards so the receipt view reflects any
    ''' changes. With the default date, which equals DateTime.MinValue, no reached objective is
    ''' highlighted.
    ''' </summary>
    Public Sub ShowViewObiettivi(Optional ByVal dDateObiettivo As Date = Nothing, Optional ByVal Value As Decimal = 0)
        If Me.lObiettiviGiornalieri Then
            Me.usrViewScontrino.Obiettivi = clsTotaliGiornalieri.GetObiettiviOdierni(Connection, Me.usrViewScontrino.Obiettivi)

            Dim frmViewObiettivi As New frmViewObiettivi(Connection, Me.usrViewScontrino.Obiettivi)

            If dDateObiettivo <> DateTime.MinValue Then
                frmViewObiettivi.ObiettivoRaggiunto = New KeyValuePair(Of Date, Decimal)(dDateObiettivo, Value)
            End If

            frmViewObiettivi.ShowDialog()
            frmViewObiettivi.Close()
            frmViewObiettivi.Dispose()

            Me.usrViewScontrino.Obiettivi = clsTotaliGiornalieri.GetObiettiviOdierni(Connection, Me.usrViewScontrino.Obiettivi)
        End If
    End Sub

#End Region

    Private Sub frmBoxBar_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub
End Class
End Namespace
