' Feeds sale lines, raw commands and paper cuts to a non-fiscal standard printer, checks a fiscal
' printer's status with optional retry prompts, and drives the bottom message label and the fiscal
' display. The standard-printer routines return at once when StandardPrinter is Nothing and act
' only for network or serial non-fiscal types. Every fiscal check returns True untouched when
' lPrinterFiscale is off or Printer is Nothing. CheckStampanteDopoErroreRiga chains the prompting
' check to cancelling the receipt through AnnulloScontrino, decoding the printer state into
' ReflectorStatus first.
Imports System.Windows.Forms
Imports Printers.mdlPrintDef
Imports Printers.mdlReportDef
Imports ClassiInterfaccia.BoxMsgBox
Imports ClassiInterfaccia
Imports ClassiArticolo.mdlBaseClasses
Imports ClassiArticolo
Imports IConnections
Imports CyreRix

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Print"

    Private Sub PrnStandardRigaVendita(ByVal nQta As Decimal, _
                                       ByVal cDescr As String, _
                                       ByVal nImporto As Decimal, _
                                       ByVal nImponibile As Decimal, _
                                       ByVal nPercIva As Decimal, _
                                       ByVal nValIva As Decimal, _
                                       ByVal PrezzoLordo As Decimal)

        Dim cDefaultPrinter As String

        cDefaultPrinter = cDescr & Space(1) & Format(nImporto, "#,##0.00")

        If StandardPrinter Is Nothing Then Exit Sub

        ' Only the non-fiscal network and serial printers add the line to oKubeBill; Windows printers ignore it.
        Select Case StandardPrinter.Tipo
            Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleLocale
            Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleRete
            Case Printers.mdlPrintDef.TipoStampante.NonFiscaleRete, Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale
                oKubeBill.addBody(nQta, cDescr, nImporto, nImponibile, nPercIva, nValIva, PrezzoLordo)

        End Select

    End Sub


    Private Sub PrnStandardComando(ByVal Command As String)

        If StandardPrinter Is Nothing Then Exit Sub

        ' Commands reach only the non-fiscal network and serial printers. Other types do nothing.
        Select Case StandardPrinter.Tipo
            Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleLocale

            Case Printers.mdlPrintDef.TipoStampante.NonFiscaleRete
                oKubeEth.SendCommand(Command, False)
            Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleRete

            Case Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale
                oKubeCom.SendCommand(Command, False)
        End Select

    End Sub

    ''' <summary>
    ''' Feeds 10 lines and then makes a partial cut, using oKubeEth or oKubeCom to match the printer
    ''' type. The cut is skipped if the line feed fails, and either failure is reported through
    ''' BackGroundMessagePrinterError. Windows printer types do nothing.
    ''' </summary>
    Private Sub PrnStandardTaglioParziale()
        Dim lSuccess As Boolean = True

        If StandardPrinter Is Nothing Then Exit Sub


        Select Case StandardPrinter.Tipo
            Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleLocale

            Case Printers.mdlPrintDef.TipoStampante.NonFiscaleRete
                lSuccess = oKubeEth.AvanzaLinea(10)
                If lSuccess Then
                    lSuccess = oKubeEth.TaglioParziale()
                End If
                If Not lSuccess Then
                    BackGroundMessagePrinterError(lSuccess, "")
                End If
                Exit Sub

            Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleRete

            Case Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale
                lSuccess = oKubeCom.AvanzaLinea(10)
                If lSuccess Then
                    lSuccess = oKubeCom.TaglioParziale()
                End If
                If Not lSuccess Then
                    BackGroundMessagePrinterError(lSuccess, "")
                End If
                Exit Sub

        End Select

    End Sub

    ''' <summary>
    ''' With OpenMessageBox False, the first CheckStatus(False) result is returned as it is. With
    ''' OpenMessageBox True and a failed check, the user is asked to retry, and each Yes runs
    ''' CheckStatus(True).
    ''' </summary>
    Private Function CheckStampanteFiscale(ByVal OpenMessageBox As Boolean) As Boolean
        Dim lSuccess As Boolean
        Dim lAskRepeat As Boolean

        lSuccess = True

        If Not lPrinterFiscale Then GoTo NonFiscale
        If Printer Is Nothing Then GoTo NonFiscale

        lSuccess = Printer.CheckStatus(False)

        If OpenMessageBox Then
            If Not lSuccess Then

                lAskRepeat = True

                '''''''''''''''''''''''''''''''''''''''''''''''''
                '                   INIZIO RIPETI
                '''''''''''''''''''''''''''''''''''''''''''''''''
RipetiScr1:
                ' Trace: the check fails, the user answers Yes, and the recheck fails again.
                ' lAskRepeat stays True, so the prompt returns. A later No clears lAskRepeat, and
                ' the function returns False.
                If lAskRepeat Then
                    lAskRepeat = (BoxMsgBox.TopMostMessage("Errore stampante." & vbCrLf & Printer.ErrorDescription & vbCrLf & vbCrLf & "Riprovare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                End If

                If lAskRepeat Then
                    lSuccess = Printer.CheckStatus(True)
                    If lSuccess Then lAskRepeat = False
                    GoTo RipetiScr1
                End If
                '''''''''''''''''''''''''''''''''''''''''''''''''
                '                   FINE RIPETI
                '''''''''''''''''''''''''''''''''''''''''''''''''


            End If

        End If

NonFiscale:

        CheckStampanteFiscale = lSuccess

    End Function

    ''' <summary>
    ''' Has no way out but success. The error is shown and the check repeated until
    ''' CheckStatusInStampa passes, so the call blocks while the fault lasts and can only return
    ''' True.
    ''' </summary>
    Private Function CheckStampanteFiscaleInStampa() As Boolean
        Dim lSuccess As Boolean

        lSuccess = True

        If Not lPrinterFiscale Then GoTo NonFiscale
        If Printer Is Nothing Then GoTo NonFiscale

        lSuccess = Printer.CheckStatusInStampa

        Do Until lSuccess
            BoxMsgBox.TopMostMessage(Printer.ErrorDescription, MsgBoxStyle.Exclamation, System.Drawing.ContentAlignment.MiddleCenter)
            lSuccess = Printer.CheckStatusInStampa
        Loop

NonFiscale:

        CheckStampanteFiscaleInStampa = lSuccess

    End Function


    ''' <summary>
    ''' For models other than the two CUSTOM KUBE F names, shows a wait form at the top-left corner
    ''' and checks the status, offering retries. For those two models it returns False without
    ''' checking.
    ''' </summary>
    Private Function CheckStampanteFiscaleInStampaConRichiesta() As Boolean
        Dim lSuccess As Boolean
        Dim lAskRepeat As Boolean

        lSuccess = True

        If Not lPrinterFiscale Then GoTo NonFiscale
        If Printer Is Nothing Then GoTo NonFiscale

        If Not (Printer.Modello = "CUSTOM KUBE F" OrElse Printer.Modello = "CUSTOM KUBE F WIN7GREATER") Then

            Dim frmWait As New ClassiInterfaccia.frmWaitMessage

            frmWait.TranslateObject = True

            frmWait.Message = "Controllo stampante fiscale..."
            frmWait.Title = "Controllo"

            frmWait.StartPosition = FormStartPosition.Manual
            frmWait.Location = New System.Drawing.Point(1, 1)
            frmWait.TopMost = True
            frmWait.Show()

            ' Lets the wait form paint before the status check blocks the UI thread.
            Application.DoEvents()

            ' An exception from the check or the dialog is swallowed, and lSuccess is set to
            ' False. The wait form is closed and disposed either way.
            Try

                lSuccess = Printer.CheckStatusInStampa

                '''''''''''''''''''''''''''''''''''''''''''''''''
                '                   INIZIO RIPETI
                '''''''''''''''''''''''''''''''''''''''''''''''''
                lAskRepeat = Not lSuccess
RipetiScr1:
                If lAskRepeat Then
                    lAskRepeat = (BoxMsgBox.TopMostMessage("Errore stampante." & vbCrLf & Printer.ErrorDescription & vbCrLf & vbCrLf & "Riprovare ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, System.Drawing.ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                End If

                If lAskRepeat Then
                    lSuccess = Printer.CheckStatusInStampa
                    If lSuccess Then lAskRepeat = False
                    GoTo RipetiScr1
                End If
                '''''''''''''''''''''''''''''''''''''''''''''''''
                '                   FINE RIPETI
                '''''''''''''''''''''''''''''''''''''''''''''''''


            Catch ex As Exception
                lSuccess = False
            End Try

            frmWait.Close()
            frmWait.Dispose()
            frmWait = Nothing

        Else

            ' Callers see this as a failed check. CheckStampanteDopoErroreRiga therefore cancels
            ' the receipt for these models.
            lSuccess = False

        End If

NonFiscale:


        CheckStampanteFiscaleInStampaConRichiesta = lSuccess

    End Function

    ''' <summary>
    ''' lSuccess starts False, so during any cinema request (ATM, manual ATM or in progress) the
    ''' check is skipped and the receipt is cancelled. Returns True only when the prompting check
    ''' passed.
    ''' </summary>
    Private Function CheckStampanteDopoErroreRiga(ByVal nFase As DefFaseDiStampaScontrino) As Boolean
        Dim lSuccess As Boolean

        lSuccess = False

        If Not (lRichiestaCinemaATM OrElse lRichiestaCinemaInCorso OrElse lRichiestaCinemaATM_MANUALE) Then
            lSuccess = CheckStampanteFiscaleInStampaConRichiesta()
        End If

        If Not lSuccess Then

            BackGroundMessagePrinterError(lSuccess, "")

            ' The printer state is decoded before AnnulloScontrino runs, so the cancellation sees
            ' the current ReflectorStatus.
            ReflectorStatus = GetDecodeReflectorStatus(Printer)

            AnnulloScontrino(nFase)

        End If

        CheckStampanteDopoErroreRiga = lSuccess

    End Function

    ''' <summary>
    ''' Runs the same cancellation as a failed CheckStampanteDopoErroreRiga, but unconditionally and
    ''' without any prompt.
    ''' </summary>
    Private Sub AnnullaScontrinoSenzaRichieste(ByVal nFase As DefFaseDiStampaScontrino)
        BackGroundMessagePrinterError(False, "")

        ReflectorStatus = GetDecodeReflectorStatus(Printer)

        AnnulloScontrino(nFase)
    End Sub

    ''' <summary>
    ''' Any non-empty text restarts the message timing. Clearing the label stops TimerMessages.
    ''' </summary>
    Private Sub LabelMessageBottomTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBottomMessage.TextChanged
        If Me.lblBottomMessage.Text <> "" Then
            Call StartTimeMessage()
        Else
            TimerMessages.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Stores when the message appeared in dStartMessageTime before starting TimerMessages, so each
    ''' new message resets the start time.
    ''' </summary>
    Private Sub StartTimeMessage()
        dStartMessageTime = Now
        TimerMessages.Start()
    End Sub

    ''' <summary>
    ''' Writes only when a fiscal printer is configured and open. Any exception, including Trim on a
    ''' Nothing Message, is swallowed, so a display failure never reaches the caller.
    ''' </summary>
    Private Sub ImpostaMessaggioDisplay(ByVal Message As String)

        Try

            If lPrinterFiscale Then

                If Printer Is Nothing Then Exit Sub

                If Not Printer.IsOpen Then Exit Sub

                If Message.Trim = "" Then

                    ' A blank message is written only to the three CUSTOM KUBE F models; other
                    ' models keep their current text. The untrimmed value is sent, so "   " sends
                    ' three spaces.
                    If Printer.Modello = "CUSTOM KUBE F" OrElse Printer.Modello = "CUSTOM KUBE F WIN7GREATER" OrElse Printer.Modello = "CUSTOM KUBE F ROMANIA" Then
                        Printer.DisplayText = Message
                    End If

                Else

                    ' Non-blank text is skipped while a cinema request is in progress, but blank
                    ' text is still written.
                    If lRichiestaCinemaInCorso Then
                        'SE E IN CORSO UNA RICHIESTA A CINEMA, NON IMPOSTIAMO NIENTE
                        Exit Sub
                    End If

                    Printer.DisplayText = Message

                End If


            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The body is empty, so calls to it have no effect.
    ''' </summary>
    Private Sub DebugPrintScontrino(ByVal Message As String)

    End Sub

#End Region

End Class
End Namespace
