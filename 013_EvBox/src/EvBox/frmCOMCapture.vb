' Shows a dialog that waits for a card swipe on a serial badge reader for up to six seconds, with
' a countdown message and a shrinking progress bar. The caller assigns BadgeReaderCom before
' showing the form; Shown opens the port, attaches the data handler and starts the timer. A read
' stores the text in TextReaded, logs it to LOG_BADGE_READER when that table exists, and closes
' the dialog with OK. The close button clears the text and returns Abort. On timeout the form
' stays open and shows a failure message.
Imports HardwareInterfaces
Namespace EvBox
Public Class frmCOMCapture

    Private oBadgeReaderCom As clsBadgeReaderCom = Nothing
    Private oDelegateBadgeReaderComDataReceived As clsBadgeReaderCom.DelegateDataReceived = Nothing
    Public TextReaded As String = ""

    ''' <summary>
    ''' Reset in Shown, so the countdown is measured from when the form appears rather than from
    ''' construction.
    ''' </summary>
    Private dStart As Date = Date.Now
    Private nMaxSeconds As Integer = 6
    Private nRimSeconds As Integer = 0

    Private oFrmBox As frmBoxBar = Nothing

    Public Sub New(ByVal oFrmBoxPar As frmBoxBar)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        oFrmBox = oFrmBoxPar

        nRimSeconds = nMaxSeconds
        lblMessage.Text = "Strisciare la card entro " & nRimSeconds.ToString() & " secondi..."
        ' The bar starts empty and the first timer tick sets it to its width for the elapsed time.
        pnlValue.Width = 0
        pnlValue.Height = pnlProgress.Height
        pnlValue.Location = New Point(0, 0)

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub frmCOMCapture_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        OpenBadgeReader()
        Timer1.Start()
        dStart = Date.Now
    End Sub

    Public Property BadgeReaderCom() As clsBadgeReaderCom
        Get
            Return oBadgeReaderCom
        End Get
        Set(ByVal value As clsBadgeReaderCom)
            ' Releases the previous reader's handler and port before replacing it.
            CloseBadgeReader()
            oBadgeReaderCom = value
        End Set
    End Property

    Private Sub OpenBadgeReader()
        If Not oBadgeReaderCom Is Nothing Then
            ' Any earlier handler is removed first, so a second call does not attach the handler
            ' twice. The delegate is kept so RemoveHandler can detach the same instance later.
            CloseBadgeReader()
            oBadgeReaderCom.OpenPort()
            oDelegateBadgeReaderComDataReceived = AddressOf CaptureBadgeReaderDataReceived
            AddHandler oBadgeReaderCom.DataReceived, oDelegateBadgeReaderComDataReceived
        End If
    End Sub

    Private Sub CloseBadgeReader()
        If Not oBadgeReaderCom Is Nothing Then
            If Not oDelegateBadgeReaderComDataReceived Is Nothing Then
                RemoveHandler oBadgeReaderCom.DataReceived, oDelegateBadgeReaderComDataReceived
                oDelegateBadgeReaderComDataReceived = Nothing
            End If
            oBadgeReaderCom.ClosePort()
        End If
    End Sub

    Private Sub CaptureBadgeReaderDataReceived(ByVal Text As String)
        Timer1.Stop()
        ' Stopping the timer and closing the port first means a late tick or a second swipe cannot
        ' act on this read.
        CloseBadgeReader()
        TextReaded = Text
        Try
            If oFrmBox.lCheckExistTableBadgeReaderCom Then
                ' The flag is cleared before the query runs, so the table check happens once per
                ' frmBoxBar even if the query fails. In that case lExistTableBadgeReaderCom keeps
                ' its current value.
                oFrmBox.lCheckExistTableBadgeReaderCom = False

                Try
                    ' Se la tabella LOG_BADGE_READER non esiste, non devo logare su di essa
                    Dim oSb As New System.Text.StringBuilder
                    oSb.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'LOG_BADGE_READER'")
                    Dim oRs As Priradex.Data.IRecordSet = oFrmBox.Connection.ExecuteQuery(oSb.ToString())
                    oFrmBox.lExistTableBadgeReaderCom = Not oRs.EOF
                    oRs.Close()
                Catch ex As Exception

                End Try

            End If

            If oFrmBox.lExistTableBadgeReaderCom Then
                Try
                    Dim oSb As New System.Text.StringBuilder
                    oSb.Append("INSERT INTO LOG_BADGE_READER (IDPOSTAZIONE, DATA_INS, TEXT_READED) VALUES (:pIDPOSTAZIONE, SYSDATE, :pTEXT_READED)")

                    Dim oPars As New Priradex.Data.clsParameters()
                    ' When no client PC is known, the station id is logged as 0.
                    oPars.Add(":pIDPOSTAZIONE", If(oFrmBox.ClientPC IsNot Nothing, oFrmBox.ClientPC.ClientID, 0))
                    oPars.Add(":pTEXT_READED", Text)
                    ' Logging errors are swallowed so that a successful read still closes the
                    ' dialog with OK.
                    oFrmBox.Connection.ExecuteNonQuery(oSb.ToString(), oPars, False)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
        End Try

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer stays stopped while the tick runs and restarts only if the wait continues, so
        ' ticks never overlap.
        Timer1.Stop()
        ' CInt rounds the remaining time, so 2.4 s elapsed gives 3.6, shown as 4. From about 5.5 s
        ' elapsed the value rounds to 0 and the timeout branch runs.
        nRimSeconds = CInt(Math.Max(nMaxSeconds - (Date.Now - dStart).TotalSeconds, 0))
        Dim nMillisSeconds As Double = (Date.Now - dStart).TotalMilliseconds
        lblMessage.Text = "Strisciare la card entro " & nRimSeconds.ToString() & " secondi..."
        ' The bar shrinks with the elapsed time. With a 300-pixel track and 1500 ms elapsed, the
        ' width is 300 - 300*1500/6000 = 225.
        pnlValue.Width = CInt(pnlProgress.Width - (pnlProgress.Width * nMillisSeconds / (nMaxSeconds * 1000)))
        Me.Refresh()
        If TextReaded.Trim() <> "" Then
            CloseBadgeReader()
            pnlValue.Width = pnlProgress.Width
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            If nRimSeconds = 0 Then
                CloseBadgeReader()
                pnlValue.Width = pnlProgress.Width
                ' On timeout the dialog stays open with the bar full, so the user must press the
                ' close button.
                lblMessage.Text = "Lettura fallita."
            Else
                Timer1.Start()
            End If
        End If
    End Sub

    Private Sub btnCloseCOM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseCOM.Click
        Timer1.Stop()
        CloseBadgeReader()
        pnlValue.Width = pnlProgress.Width
        Me.Refresh()
        ' The text is cleared so that a caller reading TextReaded after an Abort finds no card
        ' value.
        TextReaded = ""
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub
End Class
End Namespace
