' Builds the fiscal printer driver for the functions menu and runs its commands from the menu
' buttons. InitStampanteStandardFiscale picks a driver class from the model string, applies the
' serial settings parsed from the parameter string, and stores the result in the shared oPrinter
' field. Each button handler first asks CheckFiscalPrinter, then runs one printer operation
' (department read, end-of-day closure, date/time setting or closure reprint) and releases the
' printer with CloseFiscalPrinter. Custom Kube models get fixed 4-second pauses around their
' commands. CloseMenuFunzioni releases the printer and closes the form with an OK result.
Imports Printers
Imports Printers.mdlPrintDef

Namespace EvBox
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Any printer already held is closed and cleared first, so a non-fiscal type or an unlisted
    ''' model leaves oPrinter as Nothing. Any exception from CInt or from the driver constructors
    ''' reaches the caller.
    ''' </summary>
    Private Sub InitStampanteStandardFiscale(ByVal oStandardPrinter As mdlPrintDef.clsPrinter)
        Dim cParams As String = oStandardPrinter.Parametri

        ' Chiusura comport se aperta stampante precedente
        If oPrinter IsNot Nothing Then
            If oPrinter.IsOpen Then oPrinter.CloseComPort()
        End If
        oPrinter = Nothing


        ' Only Fiscale and FiscaleRete types build a driver. Every other type ends the method with
        ' no printer.
        If (oStandardPrinter.Tipo = TipoStampante.Fiscale) OrElse (oStandardPrinter.Tipo = TipoStampante.FiscaleRete) Then
            ' Istanzio comunque la stampante in base al modello
            Select Case oStandardPrinter.Modello

                Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA", "EPSON T90 F", "EPSON T90 F V.1", "DEMO FISCALE", "EPSON FP TCP"
                    ' The flag is only ever set to True in this method, never reset to False.
                    lPrinterFiscale = True

                    ' La socket resta intanciata per tutta la durata del programma
                    Dim iBaudRate As Integer = 9600
                    ' The serial defaults are 9600 baud, no parity, 8 data bits and one stop bit.
                    ' They are used for any setting the parameter string does not override.
                    Dim pParity As IO.Ports.Parity = IO.Ports.Parity.None
                    Dim iDataBit As Integer = 8
                    Dim pStopBit As IO.Ports.StopBits = IO.Ports.StopBits.One

                    ' Parametri holds semicolon-separated NAME=VALUE pairs, such as
                    ' "COM=COM3;BAUDRATE=19200;PARITY=2". A string without any "=" skips this
                    ' whole loop, and the defaults below are used.
                    If cParams.Contains("=") Then
                        ' A trailing ";" produces an empty element, and the "=" test below skips
                        ' it.
                        Dim aParams() As String = cParams.Split(";")
                        Dim cParamName As String = ""
                        Dim cParamVal As String = ""

                        For Each cParameter As String In aParams
                            If cParameter.Contains("=") Then
                                ' For "A=B=C", aVal(1) is "B" and the rest is dropped. A pair with
                                ' nothing after "=" yields an empty value.
                                Dim aVal() As String = cParameter.Split("=")
                                cParamName = aVal(0)
                                cParamVal = aVal(1)

                                ' Names are compared case-sensitively, so "com=COM3" matches no
                                ' case and is ignored.
                                Select Case cParamName
                                    Case "COM"

                                        ' The driver object is created only when the COM pair is
                                        ' read. Pairs before COM change only the locals, and pairs
                                        ' after it are also written straight to the printer.
                                        If oStandardPrinter.Modello = "CUSTOM KUBE F" Then
                                            oPrinter = New clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then
                                            oPrinter = New clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                            oPrinter = New clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then
                                            oPrinter = New clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then
                                            oPrinter = New clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then
                                            oPrinter = New clsPrinterFiscaleVideo(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "EPSON FP TCP" Then
                                            oPrinter = New clsEpsonTCP(oConnection, oStandardPrinter.IdPrint)
                                        End If

                                        ' "COM3" is upper-cased and loses "COM", leaving "3", so
                                        ' the port is 3. A value like "USB" leaves "USB", which is
                                        ' not numeric, so the port falls back to 1.
                                        If IsNumeric(cParamVal.ToUpper.Replace("COM", "")) Then
                                            oPrinter.ComPort = CInt(cParamVal.ToUpper.Replace("COM", ""))
                                        Else
                                            oPrinter.ComPort = 1
                                        End If

                                    Case "BAUDRATE"
                                        ' CInt raises an exception on a non-numeric value, which
                                        ' ends the method. DATABITS falls back to 8 instead.
                                        iBaudRate = CInt(cParamVal)
                                        ' Before the COM pair there is no printer yet, so only the
                                        ' local is updated.
                                        If Not oPrinter Is Nothing Then oPrinter.BaudRate = iBaudRate

                                    Case "PARITY"
                                        ' Both the enum name and its number are accepted, but the
                                        ' name match is case-sensitive. "2" or "Even" give Even,
                                        ' while "even" falls to None.
                                        Select Case cParamVal
                                            Case "None", "0"
                                                pParity = System.IO.Ports.Parity.None
                                            Case "Odd", "1"
                                                pParity = System.IO.Ports.Parity.Odd
                                            Case "Even", "2"
                                                pParity = System.IO.Ports.Parity.Even
                                            Case "Mark", "3"
                                                pParity = System.IO.Ports.Parity.Mark
                                            Case "Space", "4"
                                                pParity = System.IO.Ports.Parity.Space
                                            Case Else
                                                pParity = System.IO.Ports.Parity.None
                                        End Select
                                        If Not oPrinter Is Nothing Then oPrinter.Parity = pParity

                                    Case "DATABITS"
                                        ' "7" gives 7 data bits. A non-numeric value such as
                                        ' "seven" gives 8.
                                        If IsNumeric(cParamVal) Then
                                            iDataBit = CInt(cParamVal)
                                        Else
                                            iDataBit = 8
                                        End If
                                        If Not oPrinter Is Nothing Then oPrinter.DataBits = iDataBit

                                    Case "STOPBITS"
                                        ' "3" maps to OnePointFive, and any unknown text gives
                                        ' One.
                                        Select Case cParamVal
                                            Case "None", "0"
                                                pStopBit = IO.Ports.StopBits.None
                                            Case "One", "1"
                                                pStopBit = IO.Ports.StopBits.One
                                            Case "Two", "2"
                                                pStopBit = IO.Ports.StopBits.Two
                                            Case "OnePointFive", "3"
                                                pStopBit = IO.Ports.StopBits.OnePointFive
                                            Case Else
                                                pStopBit = IO.Ports.StopBits.One
                                        End Select
                                        If Not oPrinter Is Nothing Then oPrinter.StopBit = pStopBit

                                End Select
                            End If
                                ' Fine ciclo informazioni stampante standard fiscale
                        Next ' Fine ciclo Stringa parametri
                    End If ' Controllo se ci sono parametri NOME=VALORE

                    ' Se non ci sono i parametri, inizializzo la stampante standard
                    If oPrinter Is Nothing Then
                        ' This runs when no COM pair was found. The printer then gets the default
                        ' COM port of its own class plus whatever serial values the loop left in
                        ' the locals.
                        If oStandardPrinter.Modello = "CUSTOM KUBE F" Then
                            oPrinter = New clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then
                            oPrinter = New clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                            oPrinter = New clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then
                            oPrinter = New clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then
                            oPrinter = New clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "NCR" Then
                            oPrinter = New clsNcrPrinter(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then
                            oPrinter = New clsPrinterFiscaleVideo(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "EPSON FP TCP" Then
                            oPrinter = New clsEpsonTCP(oConnection, oStandardPrinter.IdPrint)
                        End If

                        ' The locals are pushed here because no printer existed while the loop
                        ' ran.
                        oPrinter.BaudRate = iBaudRate
                        oPrinter.Parity = pParity
                        oPrinter.DataBits = iDataBit
                        oPrinter.StopBit = pStopBit
                    End If

                    ' Controllo carta: la proprieta' del client ha la priorita'
                    If oClientPC.GetProprieta("CONTROLLO_CARTA", "") = "ABILITATO" Then
                        oPrinter.ControlloCarta = True
                    ElseIf oClientPC.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
                        oPrinter.ControlloCarta = False
                    Else
                        ' An empty value or any text other than ABILITATO or DISABILITATO also
                        ' turns the paper check on. Only DISABILITATO turns it off.
                        oPrinter.ControlloCarta = True
                    End If

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Any exception from CloseComPort is swallowed. The Nothing assignment comes after it in the
    ''' same Try, so a throwing close leaves the reference set.
    ''' </summary>
    Private Sub CloseFiscalPrinter()
        Try
            If Not (oPrinter Is Nothing) Then oPrinter.CloseComPort()
            oPrinter = Nothing

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value stored in cSelection as it stands.
    ''' </summary>
    Public ReadOnly Property Selection() As String
        Get
            Return cSelection
        End Get
    End Property

    ''' <summary>
    ''' The printer is released before the form closes. DialogResult is set to OK before Close, so a
    ''' caller using ShowDialog sees OK.
    ''' </summary>
    Private Sub CloseMenuFunzioni()
        CloseFiscalPrinter()
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
        Dispose()
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Exiting always releases the printer, even when no command was sent.
        CloseMenuFunzioni()
    End Sub

    Public Property Operazione() As String
        Get
            Return cOperazione
        End Get
        Set(ByVal value As String)
            cOperazione = value
        End Set
    End Property

    ''' <summary>
    ''' The setter keeps the button text and image index in step with the flag: False gives image 1
    ''' and True gives image 0.
    ''' </summary>
    Public Property LayoutSX() As Boolean
        Get
            Return lLayoutSX
        End Get
        Set(ByVal value As Boolean)
            lLayoutSX = value
            If lLayoutSX = False Then
                btnLayout.Text = "Layout a Destra"
                btnLayout.ImageIndex = 1
            Else
                btnLayout.Text = "Layout a Sinistra"
                btnLayout.ImageIndex = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads the tax departments. DoEvents lets the wait form paint before the blocking printer
    ''' calls. The Custom models get a 4-second pause before and after the read. Any error is
    ''' shown and the printer is closed, and the wait form is always closed.
    ''' </summary>
    Private Sub btnReparti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReparti.Click
        If CheckFiscalPrinter() = True Then
            Dim oWait As New ClassiInterfaccia.frmWaitMessage

            oWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Lettura reparti in corso. Attendere...")
            oWait.Title = "Reparti"
            oWait.Show()
            My.Application.DoEvents()

            Try
                ' CheckFiscalPrinter is called again after the wait form has been shown. If it
                ' fails this time, nothing is read, but the printer is still closed below.
                If CheckFiscalPrinter() = True Then
                    ' Both Custom branches run the same pause, read, pause sequence. An unlisted
                    ' model reads nothing and goes straight to the close.
                    If (oPrinter.Modello = "CUSTOM KUBE F") OrElse (oPrinter.Modello = "CUSTOM KUBE F WIN7GREATER") Then
                        System.Threading.Thread.Sleep(4000)
                        oPrinter.LeggiReparti()
                        System.Threading.Thread.Sleep(4000)
                    ElseIf (oPrinter.Modello = "CUSTOM KUBE F ROMANIA") Then
                        System.Threading.Thread.Sleep(4000)
                        oPrinter.LeggiReparti()
                        System.Threading.Thread.Sleep(4000)
                    ElseIf (oPrinter.Modello = "EPSON T90 F") OrElse (oPrinter.Modello = "EPSON T90 F V.1") OrElse (oPrinter.Modello = "EPSON FP TCP") Then
                        oPrinter.LeggiReparti()
                    ElseIf (oPrinter.Modello = "DEMO FISCALE") Then
                        oPrinter.LeggiReparti()
                    End If
                End If
                CloseFiscalPrinter()
            Catch ex As Exception
                CloseFiscalPrinter()
                ClassiInterfaccia.BoxMsgBox.Message(ClassiInterfaccia.clsCulturMessages.Translate("Errore durante la lettura dei reparti:") & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try

            ' The wait form is closed after both the success path and the error path, because the
            ' Try above catches every exception.
            oWait.Close()
            oWait.Dispose()
            My.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Passes today's date with the time removed and shows the check form modally and on top. Any
    ''' error is dropped silently, so closure never stops here.
    ''' </summary>
    Private Sub ControlloMemoriaFiscale()
        Try
            Dim frmGiornale As New CheckGiornaleDiFondo.frmMainCheckGiornale(oConnection, oClientPC.ClientID, Date.Now.Date)

            frmGiornale.TopMost = True
            frmGiornale.ShowDialog()
            frmGiornale.Close()
            frmGiornale.Dispose()
        Catch ex As Exception
        End Try
    End Sub


    Private Sub btnCHIUSURA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCHIUSURA.Click
        If CheckFiscalPrinter() = True Then
            Dim oWait As New ClassiInterfaccia.frmWaitMessage

            oWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Chiusura Giornata in corso. Attendere...")
            oWait.Title = "Chiusura Giornata"
            oWait.Show()
            My.Application.DoEvents()

            Try
                ' For Custom models the departments are zeroed before the day closure, with
                ' 4-second pauses before, between and after the two commands.
                If (oPrinter.Modello = "CUSTOM KUBE F") OrElse (oPrinter.Modello = "CUSTOM KUBE F WIN7GREATER") _
                        OrElse (oPrinter.Modello = "CUSTOM KUBE F ROMANIA") Then

                    System.Threading.Thread.Sleep(4000)
                    oPrinter.AzzeraReparti()
                    System.Threading.Thread.Sleep(4000)
                    oPrinter.ChiusuraGiornata()
                    System.Threading.Thread.Sleep(4000)

                    ' Lettura della memoria fiscale e creazione del file: ogni
                    ' chiusura, indipendentemente dal canale usato
                    If oClientPC.ProprietaGenerali.GetProprieta("FLG_READMEMFISCALE_CHIUSURA", "DISABILITATO") = "ABILITATO" Then
                        clsMemoriaFiscale.ExecuteDirectViewInterface(oClientPC.ClientID, oConnection, True, oPrinter)

                    End If

                ElseIf (oPrinter.Modello = "EPSON T90 F") OrElse (oPrinter.Modello = "EPSON T90 F V.1") OrElse (oPrinter.Modello = "EPSON FP TCP") Then
                    ' Epson models send only the closure command, with no department zeroing and
                    ' no pauses.
                    oPrinter.ChiusuraGiornata()

                    ' Lettura della memoria fiscale e creazione del file: ogni
                    ' chiusura, indipendentemente dal canale usato
                    If oClientPC.ProprietaGenerali.GetProprieta("FLG_READMEMFISCALE_CHIUSURA", "DISABILITATO") = "ABILITATO" Then
                        clsMemoriaFiscale.ExecuteDirectViewInterface(oClientPC.ClientID, oConnection, True, oPrinter)


                        ' Only the Epson branch opens the fiscal journal check after the memory
                        ' read, and its errors are ignored.
                        Try
                            ControlloMemoriaFiscale()
                        Catch ex As Exception
                        End Try
                    End If
                ElseIf (oPrinter.Modello = "DEMO FISCALE") Then
                    ' The demo printer runs the closure without the memory read.
                    oPrinter.ChiusuraGiornata()
                End If
                CloseFiscalPrinter()

            Catch ex As Exception
                ' The catch does not release the printer. CloseMenuFunzioni below does that for
                ' both paths.
                ClassiInterfaccia.BoxMsgBox.Message(ClassiInterfaccia.clsCulturMessages.Translate("Errore durante la chiusura giornata della stampante fiscale:") & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try

            oWait.Close()
            oWait.Dispose()
            My.Application.DoEvents()

            ' The menu closes after a closure attempt whether or not it succeeded; an exception
            ' above is reported to the operator first.
            CloseMenuFunzioni()
        End If
    End Sub

    Private Sub btnDataOra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOra.Click
        If CheckFiscalPrinter() = True Then
            ' The menu is hidden while the date dialog is open and shown again at the end, even
            ' when the dialog is cancelled.
            Me.Hide()

            Dim oFrmDataOra As New frmDataOra

            Dim lRes As Boolean
            Dim dDataOra As Date = Nothing
            Dim dSerHour As Date = Nothing

            Try
                ' Converting sysdate to text and back drops the seconds. A server time of 14:07:42
                ' becomes 14:07:00. The query uses Oracle's dual table.
                Dim cQuery As String = "select to_date(to_char(sysdate,'DD-MM-YYYY HH24.MI'),'DD-MM-YYYY HH24.MI') as data_ora from dual"
                Dim oRec As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cQuery)

                If (Not (oRec.EOF)) AndAlso (Not (oRec.Fields("data_ora").IsNull)) Then
                    dSerHour = oRec.Fields("data_ora").Value
                Else
                    ' The local clock is used when there is no row or the value is null. Unlike
                    ' the server value, it keeps its seconds.
                    dSerHour = Now
                End If
                oRec.Close()
            Catch ex As Exception
                ' A failed query also falls back to the local clock, so the dialog always has a
                ' starting time.
                dSerHour = Now
            End Try

            oFrmDataOra.SetDataOra(dSerHour)
            lRes = oFrmDataOra.ShowDialog = Windows.Forms.DialogResult.OK
            ' DataOra is read before the dialog is disposed. On cancel, dDataOra stays at its
            ' default and is never sent.
            If lRes = True Then dDataOra = oFrmDataOra.DataOra
            oFrmDataOra.Close()
            oFrmDataOra.Dispose()

            If lRes = True Then
                ' ImpostaDataOra reports success as a Boolean, and the message depends only on
                ' that result.
                If oPrinter.ImpostaDataOra(dDataOra) Then
                    ClassiInterfaccia.BoxMsgBox.Message("Impostazione data/ora della stampante fiscale terminata con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'impostazione data/ora della stampante fiscale.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
                ' The printer is released only when the operator confirmed. After a cancel it
                ' stays as CheckFiscalPrinter left it.
                CloseFiscalPrinter()
            End If

            Me.Show()

        End If
    End Sub

#Region "Ristampa chiusura"

    Private Sub btnRistampaChiusura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRistampaChiusura.Click
        If CheckFiscalPrinter() = True Then
            Me.Hide()
            Try
                ' This dialog supplies the StartDate and StopDate of the period to reprint.
                Dim oFrmGetPeriod As New frmStampaGiornale

                oFrmGetPeriod.TextForm = "Stampa Chiusura giornata"

                Dim lRes As Boolean = oFrmGetPeriod.ShowDialog = Windows.Forms.DialogResult.OK

                If lRes = True Then
                    Dim oWait As New ClassiInterfaccia.frmWaitMessage

                    oWait.Message = ClassiInterfaccia.clsCulturMessages.Translate("Lettura Chiusura Giornata in corso. Attendere...")
                    oWait.Title = "Chiusura Giornata"
                    oWait.Show()
                    My.Application.DoEvents()

                    Dim cCommand As String = ""
                    ' cCommand and iErrore are passed to StampaChiusuraPeriodo. The error message
                    ' shows whatever values they hold after the call.
                    Dim iErrore As Integer = 0

                    If CheckFiscalPrinter() = True Then
                        If (oPrinter.Modello = "CUSTOM KUBE F") OrElse (oPrinter.Modello = "CUSTOM KUBE F WIN7GREATER") _
                                OrElse (oPrinter.Modello = "CUSTOM KUBE F ROMANIA") Then
                            ' Custom models wait 4 seconds before and after the reprint request,
                            ' as in the other commands.
                            System.Threading.Thread.Sleep(4000)

                            Try
                                ' An exception from the reprint is swallowed, so only a False
                                ' return reaches the operator as a message.
                                If oPrinter.StampaChiusuraPeriodo(oFrmGetPeriod.StartDate, oFrmGetPeriod.StopDate, cCommand, iErrore) = False Then
                                    ClassiInterfaccia.BoxMsgBox.Message(False, ClassiInterfaccia.clsCulturMessages.Translate("Errore nella richiesta stampa del giornale per periodo:") & vbCrLf & "COMANDO: " & cCommand & vbCrLf & "ERRORE: " & iErrore.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                End If
                            Catch ex As Exception
                            End Try
                            System.Threading.Thread.Sleep(4000)
                        ElseIf (oPrinter.Modello = "EPSON T90 F") OrElse (oPrinter.Modello = "EPSON T90 F V.1") OrElse (oPrinter.Modello = "EPSON FP TCP") Then
                            Try
                                If oPrinter.StampaChiusuraPeriodo(oFrmGetPeriod.StartDate, oFrmGetPeriod.StopDate, cCommand, iErrore) = False Then
                                    ClassiInterfaccia.BoxMsgBox.Message(False, ClassiInterfaccia.clsCulturMessages.Translate("Errore nella richiesta stampa del giornale per periodo:") & vbCrLf & "COMANDO: " & cCommand & vbCrLf & "ERRORE: " & iErrore.ToString, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                    End If

                    ' The printer is closed only when the period dialog was confirmed.
                    CloseFiscalPrinter()

                    oWait.Close()
                    oWait.Dispose()
                    My.Application.DoEvents()
                End If

                oFrmGetPeriod.Close()
                oFrmGetPeriod.Dispose()
            Catch ex As Exception
            End Try
            ' The outer catch swallows every error, and Show sits outside the Try, so the menu
            ' always reappears.
            Me.Show()
        End If
    End Sub


#End Region

End Class
End Namespace
