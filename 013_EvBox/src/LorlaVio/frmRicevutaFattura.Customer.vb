' Handles the customer side of frmRicevutaFattura. Picking a billing customer adds a focusable
' clsBtnRicevutaFattura for it to pnlItemAnagrafica. Focus stays exclusive among those buttons and
' btnRICEVUTA, btnSCONTRINO and btnPRECONTO. Holding btnAnagrafica down drives a timer whose ticks
' lengthen that button's green bar; after two seconds the timer is dropped and a dialog lets the
' user force the next type-2 document number, stored in NUM_FATTURA_MANUALE after checks.
' Releasing or leaving the button earlier tears the timer down and clears the bar.
' GetIdanagraficaContoScalare runs the same customer pick for one clsPanelRigaScalare row and
' writes the chosen id into that row.
Imports System.Threading
Imports System.Drawing.Printing
Imports Priradex.Data
Imports Priradex.Data.sqlClient
Imports ClassiGestionePosti
Imports ClassiInterfaccia.frmBase
Imports ClassiArticolo
Imports HardwareInterfaces
Imports BorsellinoCOM
Imports EvXmlData


Namespace EvBox
    Partial Public Class frmRicevutaFattura
        Inherits ClassiInterfaccia.frmBase

#Region "WinForm Builder Item"


#End Region

#Region "Private Property"

#End Region

        ''' <summary>
        ''' Releasing before the two-second threshold cancels the hold: the timer is unhooked and
        ''' disposed and the bar cleared, so no number dialog opens.
        ''' </summary>
        Private Sub btnAnagrafica_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAnagrafica.MouseUp
            If Not oTimerMouseDownFattura Is Nothing Then
                oTimerMouseDownFattura.Stop()
                dStartMouseDownFattura = Date.MinValue
                btnAnagrafica.SetStartEffect(0, 0)
                RemoveHandler oTimerMouseDownFattura.Elapsed, AddressOf CaptureTimerMouseDownFatturaElapsed
                Call oTimerMouseDownFattura.Dispose()
                oTimerMouseDownFattura = Nothing
            End If
        End Sub
        ''' <summary>
        ''' Leaving the button while the hold timer runs cancels the hold exactly as MouseUp does.
        ''' </summary>
        Private Sub btnAnagrafica_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnagrafica.MouseLeave
            If Not oTimerMouseDownFattura Is Nothing Then
                oTimerMouseDownFattura.Stop()
                dStartMouseDownFattura = Date.MinValue
                btnAnagrafica.SetStartEffect(0, 0)
                RemoveHandler oTimerMouseDownFattura.Elapsed, AddressOf CaptureTimerMouseDownFatturaElapsed
                Call oTimerMouseDownFattura.Dispose()
                oTimerMouseDownFattura = Nothing
            End If
        End Sub
        Private Sub CaptureTimerMouseDownFatturaElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
            ' A tick queued before the timer was stopped and dropped finds no timer.
            If oTimerMouseDownFattura Is Nothing Then Exit Sub
            ' The first tick stamps the start, so the hold is measured from the first tick, not
            ' from the press itself.
            If dStartMouseDownFattura = Date.MinValue Then dStartMouseDownFattura = Now()
            Dim h As TimeSpan = Now() - dStartMouseDownFattura
            ' Past 2000 ms the timer is dropped before the modal dialog opens, so later ticks find
            ' no timer and exit; a tick at 1500 ms sets the count to 1500, while one at 2010 ms
            ' opens the dialog.
            If h.TotalMilliseconds > 2000 Then
                oTimerMouseDownFattura.Stop()
                oTimerMouseDownFattura.Dispose()
                oTimerMouseDownFattura = Nothing
                btnAnagrafica.SetStartEffect(0, 0)

                SetNumeroFatturaManuale()
            Else
                ' Elapsed milliseconds become the bar's count; its drawn length is this count over
                ' the maximum set with SetStartEffect.
                btnAnagrafica.CntEffectMouseDown = h.TotalMilliseconds
            End If
        End Sub
        ''' <summary>
        ''' Lets the user force the next type-2 number. The dialog starts from an earlier manual
        ''' number if one is set, otherwise from the counter read without changing it. Cancel or a
        ''' number of 0 or less leaves NUM_FATTURA_MANUALE unchanged.
        ''' </summary>
        Private Sub SetNumeroFatturaManuale()
            Dim lOK As Boolean = False
            Dim nNumero As Long = ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(Me.Connection, 2, 0)
            Dim nNumeroRichiesto As Long = 0

            Dim oFrmSelectNumeroFattura As New frmSelectNumFatturaManuale(Me.Connection, IIf(NUM_FATTURA_MANUALE > 0, NUM_FATTURA_MANUALE, nNumero))
            If oFrmSelectNumeroFattura.ShowDialog = Windows.Forms.DialogResult.OK Then
                nNumeroRichiesto = oFrmSelectNumeroFattura.NumeroFattura
            End If
            oFrmSelectNumeroFattura.Close()
            Call oFrmSelectNumeroFattura.Dispose()

            lOK = (nNumeroRichiesto > 0)
            If lOK Then
                Try
                    Dim cQuery As String = ""
                    ' Looks for a PROGRESSIVI_DOCUMENTI row of type 2, in the current calendar
                    ' year by the database clock (sysdate), with the requested number; no row
                    ' means the number is unused.
                    cQuery = " select "
                    cQuery = cQuery + " *"
                    cQuery = cQuery + " from"
                    cQuery = cQuery + " PROGRESSIVI_DOCUMENTI"
                    cQuery = cQuery + " where"
                    cQuery = cQuery + " ANNO = to_number(to_char(sysdate,'YYYY'))"
                    cQuery = cQuery + " and"
                    cQuery = cQuery + " CONTATORE = " + nNumeroRichiesto.ToString
                    cQuery = cQuery + " and"
                    cQuery = cQuery + " IDTIP_DOC = 2"
                    Dim oRsNumero As IRecordSet = Me.Connection.ExecuteQuery(cQuery)
                    lOK = oRsNumero.EOF
                    oRsNumero.Close()
                    ' A number already used needs two separate Yes answers; No at either prompt
                    ' abandons the change.
                    If Not lOK Then
                        lOK = (ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Questo numero di fattura è già stato utilizzato." & Chr(13) & Chr(10) & "Procedere Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                        If lOK Then
                            lOK = (ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Questo numero di fattura è già stato utilizzato." & Chr(13) & Chr(10) & "Siete proprio sicuri di voler Procedere Comunque ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                        End If
                    End If
                    If lOK Then
                        ' These messages only inform: with counter 120, a request of 115 says
                        ' later numbers resume at 120, and a request of 130 says they resume at
                        ' 131; an equal number shows no message.
                        If nNumeroRichiesto < nNumero Then
                            ClassiInterfaccia.BoxMsgBox.Message("Il numero " + nNumeroRichiesto.ToString + " è INFERIORE al contatore fatture " + nNumero.ToString + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "La prossima fattura avrà il numero " + nNumeroRichiesto.ToString + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Le fatture successive ripartiranno dal numero " + nNumero.ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        ElseIf nNumeroRichiesto > nNumero Then
                            ClassiInterfaccia.BoxMsgBox.Message("Il numero " + nNumeroRichiesto.ToString + " è SUPERIORE al contatore fatture " + nNumero.ToString + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "La prossima fattura avrà il numero " + nNumeroRichiesto.ToString + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Le fatture successive ripartiranno dal numero " + (nNumeroRichiesto + 1).ToString, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If
                        NUM_FATTURA_MANUALE = nNumeroRichiesto
                    End If
                Catch oEx As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' Adds a button for a customer picked in frmAnagraficaFatturazione, which opens on
        ''' nIdAnagraficaDefault; cancelling adds nothing.
        ''' </summary>
        Private Sub btnAnagrafica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAnagrafica.Click


            Dim lOK As Boolean = False
            Dim oFrmAnagraficaFatturazione = New ClassiAnagrafica.frmAnagraficaFatturazione(Connection, nIdAnagraficaDefault, Nothing)
            If oFrmAnagraficaFatturazione.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim nIdAnagrafica = oFrmAnagraficaFatturazione.IdAnagrafica
                lOK = True
                ' Every control in pnlItemAnagrafica is cast to clsBtnRicevutaFattura, so the
                ' panel must hold only those; a customer who already has a button gets no second
                ' one, and the existing button is not refocused.
                For Each oPanel As clsBtnRicevutaFattura In Me.pnlItemAnagrafica.Controls
                    If oPanel.IdAnagrafica = nIdAnagrafica Then
                        lOK = False
                        Exit For
                    End If
                Next
                If lOK Then
                    Dim btnItem As New clsBtnRicevutaFattura(nIdAnagrafica, Me.Connection)

                    ' Clears focus from every customer button and the three fixed buttons so only
                    ' the new one shows the X.
                    Call DeselectAnagrafica()
                    btnRICEVUTA.FocusedButton = False
                    btnSCONTRINO.FocusedButton = False
                    btnPRECONTO.FocusedButton = False

                    ' Copies btnAnagrafica's image and size so the new button looks like it, with
                    ' an 8 pt bold font of the same family.
                    btnItem.Dock = DockStyle.Top
                    btnItem.Image = btnAnagrafica.Image
                    btnItem.Size = btnAnagrafica.Size
                    btnItem.ImageAlign = System.Drawing.ContentAlignment.TopCenter
                    btnItem.TextAlign = System.Drawing.ContentAlignment.BottomCenter
                    btnItem.AutoEllipsis = True
                    btnItem.Font = New System.Drawing.Font(btnAnagrafica.Font.FontFamily, 8, FontStyle.Bold)
                    Me.pnlItemAnagrafica.Controls.Add(btnItem)
                    btnItem.Visible = True

                    btnItem.FocusedButton = True
                    ' This handler runs after the button's own click handler and clears the other
                    ' marks; the button's handler alone would only set its own X.
                    AddHandler btnItem.Click, AddressOf CaptureBtnAnagraficaSelected
                End If
            End If
            Call oFrmAnagraficaFatturazione.Close()
            Call oFrmAnagraficaFatturazione.Dispose()

            oFrmAnagraficaFatturazione = Nothing
        End Sub
        ''' <summary>
        ''' Same customer pick as btnAnagrafica_Click, for one row; returns True on OK and False on
        ''' cancel.
        ''' </summary>
        Private Function GetIdanagraficaContoScalare(ByRef oRigaContoScalare As clsPanelRigaScalare) As Boolean
            Dim lOK As Boolean = False
            Dim lBtnNoExist As Boolean = True

            Dim oFormBitmap As Form = Nothing

            ' The optional bitmap goes in a borderless, disabled, topmost window that takes no
            ' input, and is later placed right above the picker.
            If Not oBitmapContoScalare Is Nothing Then
                oFormBitmap = New Form
                oFormBitmap.StartPosition = FormStartPosition.Manual
                oFormBitmap.FormBorderStyle = FormBorderStyle.None
                oFormBitmap.Location = New Point(0, 0)
                oFormBitmap.Size = New Size(oBitmapContoScalare.Width, oBitmapContoScalare.Height)
                oFormBitmap.BackgroundImageLayout = ImageLayout.None
                oFormBitmap.BackgroundImage = oBitmapContoScalare
                oFormBitmap.Enabled = False
                oFormBitmap.TopMost = True
            End If

            Try
                Dim oFrmAnagraficaFatturazione As New ClassiAnagrafica.frmAnagraficaFatturazione(Connection, nIdAnagraficaDefault, Nothing)
                ' The caption shows the row's Valore with group separators and two decimals, for
                ' example 1234.5 as 1,234.50 under an English culture.
                oFrmAnagraficaFatturazione.TextForm = "Fatturare " + oRigaContoScalare.Valore.ToString("#,##0.00") + " a:"
                oFrmAnagraficaFatturazione.StartPosition = FormStartPosition.Manual
                ' Centres the picker in the working area: a working area 1080 px high and a picker
                ' 600 px high give Top = 240.
                oFrmAnagraficaFatturazione.Top = (SystemInformation.WorkingArea.Height - oFrmAnagraficaFatturazione.Height) / 2
                oFrmAnagraficaFatturazione.Left = (SystemInformation.WorkingArea.Width - oFrmAnagraficaFatturazione.Width) / 2
                oFrmAnagraficaFatturazione.TopMost = True

                If Not oFormBitmap Is Nothing Then
                    oFormBitmap.Top = oFrmAnagraficaFatturazione.Top - oFormBitmap.Height
                    ' The bitmap window's bottom edge meets the picker's top, and it is centred
                    ' horizontally over the picker.
                    oFormBitmap.Left = oFrmAnagraficaFatturazione.Left + (oFrmAnagraficaFatturazione.Width - oFormBitmap.Width) / 2
                    Call oFormBitmap.Show()
                End If

                If oFrmAnagraficaFatturazione.ShowDialog = Windows.Forms.DialogResult.OK Then
                    lOK = True
                    Dim nIdAnagrafica = oFrmAnagraficaFatturazione.IdAnagrafica
                    ' The row gets the id even when that customer already has a button; only the
                    ' button creation is skipped then.
                    oRigaContoScalare.IdAnagrafica = nIdAnagrafica
                    For Each oPanel As clsBtnRicevutaFattura In Me.pnlItemAnagrafica.Controls
                        If oPanel.IdAnagrafica = nIdAnagrafica Then
                            lBtnNoExist = False
                            Exit For
                        End If
                    Next
                    If lBtnNoExist Then
                        Dim btnItem As New clsBtnRicevutaFattura(nIdAnagrafica, Me.Connection)

                        Call DeselectAnagrafica()
                        btnRICEVUTA.FocusedButton = False
                        btnSCONTRINO.FocusedButton = False
                        btnPRECONTO.FocusedButton = False

                        btnItem.Dock = DockStyle.Top
                        btnItem.Image = btnAnagrafica.Image
                        btnItem.Size = btnAnagrafica.Size
                        btnItem.ImageAlign = System.Drawing.ContentAlignment.TopCenter
                        btnItem.TextAlign = System.Drawing.ContentAlignment.BottomCenter
                        btnItem.AutoEllipsis = True
                        btnItem.Font = New System.Drawing.Font(btnAnagrafica.Font.FontFamily, 8, FontStyle.Bold)
                        Me.pnlItemAnagrafica.Controls.Add(btnItem)
                        btnItem.Visible = True

                        btnItem.FocusedButton = True
                        AddHandler btnItem.Click, AddressOf CaptureBtnAnagraficaSelected

                    End If
                End If
                oFrmAnagraficaFatturazione.Close()
                Call oFrmAnagraficaFatturazione.Dispose()

            Catch oEx As Exception

            End Try
            ' Runs after the picker has closed, whatever the outcome, including when the Try exits
            ' through its Catch.
            If Not oFormBitmap Is Nothing Then
                Call oFormBitmap.Close()
                Call oFormBitmap.Dispose()
                oFormBitmap = Nothing
            End If

            ' Lets pending paint messages run so the screen under the closed windows redraws
            ' before the caller continues.
            My.Application.DoEvents()

            Return lOK
        End Function
        ''' <summary>
        ''' Removes the X from every customer button; the three fixed buttons are cleared separately
        ''' by each caller.
        ''' </summary>
        Private Sub DeselectAnagrafica()
            For Each btnItem As EvBox.clsBtnRicevutaFattura In Me.pnlItemAnagrafica.Controls
                btnItem.FocusedButton = False
            Next
        End Sub
        ''' <summary>
        ''' Runs after the clicked button's own handler; clearing every mark and refocusing the
        ''' sender leaves exactly one focused choice.
        ''' </summary>
        Private Sub CaptureBtnAnagraficaSelected(ByVal sender As Object, ByVal e As System.EventArgs)
            Call DeselectAnagrafica()
            btnRICEVUTA.FocusedButton = False
            btnSCONTRINO.FocusedButton = False
            btnPRECONTO.FocusedButton = False

            DirectCast(sender, clsBtnRicevutaFattura).FocusedButton = True
        End Sub
        ''' <summary>
        ''' The same exclusivity when btnSCONTRINO becomes the chosen mode.
        ''' </summary>
        Private Sub CaptureScontrinoSelected()
            Call DeselectAnagrafica()
            btnRICEVUTA.FocusedButton = False
            btnPRECONTO.FocusedButton = False

            btnSCONTRINO.FocusedButton = True
        End Sub
        Private Sub frmRicevutaFattura_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
            ' Gives pnlVendite half the width left beside pnlAnagrafica, recomputed only when a
            ' user resize ends: client width 1200 and pnlAnagrafica width 200 give 500.
            pnlVendite.Width = (MyBase.ClientRectangle.Width - pnlAnagrafica.Width) / 2
        End Sub


        ''' <summary>
        ''' One payment part: an amount, its payment mode and an optional anagrafica id, which the
        ''' two-argument constructor leaves at 0.
        ''' </summary>
        Private Class clsSinglePagItem
            Public Importo As Decimal = 0
            Public ModPag As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
            Public Idanagrafica As Long = 0
            Public Sub New(ModPag As ClassiArticolo.ClassiArticoli.clsModPag, Importo As Decimal)
                Me.ModPag = ModPag
                Me.Importo = Importo
                Me.Idanagrafica = 0
            End Sub
            Public Sub New(ModPag As ClassiArticolo.ClassiArticoli.clsModPag, Importo As Decimal, IdAnagrafica As Long)
                Me.ModPag = ModPag
                Me.Importo = Importo
                Me.Idanagrafica = IdAnagrafica
            End Sub
        End Class

    End Class
End Namespace
