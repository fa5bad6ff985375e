Namespace EvBox
''' <summary>
''' Reads the fiscal memory (the day's electronic journal) of the workstation's fiscal printer on a
''' background thread, one read at a time, and keeps it in MEMORIA_FISCALE_POSTAZIONE for the
''' workstation and day, where 006's journal check reads it. frmReadMemoriaFiscale follows it
''' through the shared events; with the view flag clsViewMemoriaFiscaleReader shows the progress.
''' </summary>
Public Class clsMemoriaFiscale

    Public Shared Event ExecutionEnded()
    Public Shared Event Message(ByVal Message As String)
    Public Shared Event PeriodChanged(ByVal StartDate As Date, ByVal StopDate As Date)
    Public Shared Event ProgressChanged(ByVal Counter As Long, ByVal Maximum As Long)

    Public Shared StopThread As Boolean = False

    Private Shared lExecuting As Boolean = False
    Private Shared oLock As New Object

    Public Shared ReadOnly Property Executing() As Boolean
        Get
            Return lExecuting
        End Get
    End Property

    ''' <summary>
    ''' Starts the read of today's fiscal memory for ClientId; a read already running is left
    ''' to end. With lViewInterface the progress window is shown until the read ends.
    ''' </summary>
    Public Shared Sub ExecuteDirectViewInterface(ByVal ClientId As Long, ByVal Connection As Priradex.Data.IConnection, ByVal lViewInterface As Boolean, ByVal Printer As Printers.IPrinterFiscale)
        SyncLock oLock
            If lExecuting OrElse Printer Is Nothing Then Exit Sub
            lExecuting = True
            StopThread = False
        End SyncLock

        Dim oView As clsViewMemoriaFiscaleReader = Nothing
        If lViewInterface Then
            oView = New clsViewMemoriaFiscaleReader
            oView.Show()
        End If

        Dim dGiorno As Date = Date.Now.Date
        Dim oThread As New Threading.Thread(Sub() Leggi(ClientId, Connection, Printer, dGiorno))
        oThread.IsBackground = True
        oThread.Start()

        If oView IsNot Nothing Then
            Dim nStep As Long = 0
            oView.SetPeriodo(dGiorno, dGiorno)
            oView.SetMessage("Cassa " & ClientId.ToString & ": lettura memoria fiscale...")
            While oThread.IsAlive
                nStep = (nStep + 1) Mod 100
                oView.SetProgress(nStep, 100)
                oThread.Join(100)
            End While
            oView.SetProgress(100, 100)
            oView.Close()
            oView.Dispose()
        End If
    End Sub

    Private Shared Sub Leggi(ByVal ClientId As Long, ByVal Connection As Priradex.Data.IConnection, ByVal Printer As Printers.IPrinterFiscale, ByVal dGiorno As Date)
        Try
            RaiseEvent PeriodChanged(dGiorno, dGiorno)
            RaiseEvent ProgressChanged(0, 1)
            RaiseEvent Message("Cassa " & ClientId.ToString & ": lettura memoria fiscale del " & dGiorno.ToShortDateString)
            If Not StopThread Then
                If Not Printer.IsOpen Then Printer.Open()
                ' Only the Epson drivers read the journal back; for the others nothing is kept.
                Dim aRighe As String() = Nothing
                If TypeOf Printer Is Printers.clsEpsonTM90F Then
                    aRighe = CType(Printer, Printers.clsEpsonTM90F).GetDGFEDate(dGiorno, dGiorno)
                ElseIf TypeOf Printer Is Printers.clsEpsonTM90Fv1 Then
                    aRighe = CType(Printer, Printers.clsEpsonTM90Fv1).GetDGFEDate(dGiorno, dGiorno)
                End If
                Dim cGiornale As String = If(aRighe Is Nothing, "", String.Join(vbCrLf, aRighe))
                If cGiornale.Trim <> "" Then
                    ' One row a workstation and day: a second read of the day replaces the first.
                    Dim oParams As New Priradex.Data.clsParameters
                    oParams.Add(":pIDPOSTAZIONE", ClientId)
                    oParams.Add(":pGIORNO", dGiorno)
                    Connection.ExecuteNonQuery("DELETE FROM MEMORIA_FISCALE_POSTAZIONE WHERE IDPOSTAZIONE = :pIDPOSTAZIONE AND GIORNO = :pGIORNO", oParams)
                    oParams.Add(":pLOG", System.Text.Encoding.UTF8.GetBytes(cGiornale))
                    Connection.ExecuteNonQuery("INSERT INTO MEMORIA_FISCALE_POSTAZIONE (IDPOSTAZIONE, GIORNO, STATO, LOG) VALUES (:pIDPOSTAZIONE, :pGIORNO, 0, :pLOG)", oParams)
                    RaiseEvent Message("Lettura completata: " & aRighe.Length.ToString & " righe.")
                Else
                    RaiseEvent Message("Lettura fallita " & Printer.ErrorDescription)
                End If
            Else
                RaiseEvent Message("Lettura interrotta.")
            End If
            RaiseEvent ProgressChanged(1, 1)
        Catch ex As Exception
            RaiseEvent Message(ex.Message)
        Finally
            lExecuting = False
            RaiseEvent ExecutionEnded()
        End Try
    End Sub

End Class
End Namespace
