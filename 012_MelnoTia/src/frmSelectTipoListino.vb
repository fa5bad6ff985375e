' Shows a dialog that lists the price-list types from the tipo_listino table as stacked buttons.
' Clicking a button stores its id in IdTipoListino, bolds that button and enables Save. Save
' closes the dialog with OK only when an id of zero or more was chosen, and Exit closes it with
' Abort. The connection passed to the constructor is used once, at construction, to load the
' buttons.
Imports ClassiInterfaccia
Imports Priradex.Data
Public Class frmSelectTipoListino
    Dim oConnection As IConnection
    ''' <summary>
    ''' -1 means no type has been chosen yet, so Save stays disabled until a click sets an id of
    ''' zero or more.
    ''' </summary>
    Dim nIdTipoListino As Long = -1
    Public Sub New(ByVal Connection As IConnection)
        InitializeComponent()
        oConnection = Connection
        InitTipoListino()
    End Sub

    Private Sub InitTipoListino()
        ' Click handlers are detached from any existing buttons before the panel is cleared, so a
        ' reload does not leave old handlers attached.
        RemoveHandlerAllButtons()
        pnlTipoListino.Controls.Clear()
        Try
            ' decode gives id 0 the prefix '0' and every other id the prefix '1', so type 0 sorts
            ' first and the rest follow by description, e.g. "0Zeta" comes before "1Alfa".
            Dim sQry As String = "select idtipo_listino, descr from tipo_listino order by decode(idtipo_listino,0,'0','1')||descr"
            Dim oRsTL As IRecordSet = oConnection.ExecuteQuery(sQry)
            Dim oBtnSend As clsBoxButton = Nothing
            While oRsTL.EOF = False
                oBtnSend = New clsBoxButton
                oBtnSend.Text = oRsTL.Fields("descr").Value.ToString
                oBtnSend.Tag = oRsTL.Fields("idtipo_listino").Value
                oBtnSend.Dock = DockStyle.Top
                oBtnSend.Height = 80
                oBtnSend.BorderStyle = 2
                pnlTipoListino.Controls.Add(oBtnSend)
                oBtnSend.Visible = True
                ' Docked controls lay out in reverse z-order, so bringing each new button to the
                ' front places it below the earlier ones and keeps the query order from top to
                ' bottom.
                oBtnSend.BringToFront()
                pnlTipoListino.Height = Math.Max(oBtnSend.Bottom, pnlTipoListino.Height + pnlTipoListino.Padding.Vertical)
                oRsTL.MoveNext()
            End While
            oRsTL.Close()
        Catch ex As Exception
            'Errore caricamento listini
            BoxMsgBox.Message("Errore caricamento listini: " & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
        ' Handlers are attached even after a load error, so any buttons added before the failure
        ' still respond.
        AddHandlerAllButtons()
    End Sub

    Private Sub AddHandlerAllButtons()
        For Each oBtn As clsBoxButton In pnlTipoListino.Controls
            AddhandlerButton(oBtn)
        Next
    End Sub
    Private Sub RemoveHandlerAllButtons()
        For Each oBtn As clsBoxButton In pnlTipoListino.Controls
            RemovehandlerButton(oBtn)
        Next
    End Sub
    Private Sub AddhandlerButton(ByVal oBtn As clsBoxButton)
        AddHandler oBtn.Click, AddressOf CaptureButtonClick
    End Sub
    Private Sub RemovehandlerButton(ByVal oBtn As clsBoxButton)
        RemoveHandler oBtn.Click, AddressOf CaptureButtonClick
    End Sub
    Private Sub CaptureButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim tmpBox As clsBoxButton = sender
            ' Tag holds the idtipo_listino value read from the query, converted to Long here.
            IdTipoListino = tmpBox.Tag
            For Each ItmBtn As clsBoxButton In pnlTipoListino.Controls
                ItmBtn.Font = New Font(ItmBtn.Font, FontStyle.Regular)
            Next
            btkSave.Enabled = IdTipoListino >= 0
            tmpBox.Font = New Font(tmpBox.Font, FontStyle.Bold)
        Catch ex As Exception
        End Try
    End Sub
    Public Property IdTipoListino As Long
        Get
            Return nIdTipoListino
        End Get
        Set(value As Long)
            nIdTipoListino = value
        End Set
    End Property

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btkSave_Click(sender As Object, e As EventArgs) Handles btkSave.Click
        If IdTipoListino >= 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
