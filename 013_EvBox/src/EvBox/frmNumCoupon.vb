' Lets the user enter a coupon number with the on-screen numeric keypad or the physical keyboard,
' then checks it against the documenti_coupon table. A valid coupon is loaded into oDocCoupon, the
' form closes with DialogResult OK, and the caller reads the coupon through DocCoupon. Cancelling
' closes with Abort and clears the coupon, so DocCoupon then returns Nothing. A coupon passed to
' the constructor is validated automatically as soon as the form is shown.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data

Namespace EvBox
Public Class frmNumCoupon
    Inherits ClassiInterfaccia.frmBase

    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Serves as both input and output. It holds the coupon passed in, and after a successful check
    ''' it holds the freshly loaded coupon.
    ''' </summary>
    Private oDocCoupon As clsCouponDocumento = Nothing
    Private ClientPc As ClassiInterfaccia.ClientPC = Nothing

    Public Sub New(ByVal Connection As IConnection, ByVal oClientPc As ClassiInterfaccia.ClientPC, ByVal oCoupon As clsCouponDocumento)
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione nella parte sottostante la chiamata a InitializeComponent

        oConnection = Connection

        ClientPc = oClientPc

        If Not oCoupon Is Nothing Then
            oDocCoupon = oCoupon
        End If

    End Sub

    ''' <summary>
    ''' The passed coupon's id is copied into the label so that CheckCouponNumber validates that
    ''' text. If the check fails, the form stays open with the reason shown in lblHelp.
    ''' </summary>
    Private Sub frmNumCoupon_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Not oDocCoupon Is Nothing Then
            lblNumCoupon.Text = oDocCoupon.IdCoupon.ToString
            If CheckCouponNumber() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Public ReadOnly Property DocCoupon() As clsCouponDocumento
        Get
            Return oDocCoupon
        End Get
    End Property

    Private Sub UsrKeyboardNumeric_ButtonPressed(ByVal oTasto As ClassiInterfaccia.usrTasto) Handles UsrKeyboardNumeric.ButtonPressed

        If oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Special Then
            ' DELETE clears the whole entry rather than removing the last digit.
            If oTasto.ValueChar = "DELETE" Then
                lblNumCoupon.Text = ""
            ElseIf oTasto.ValueChar = "ENTER" Then
                If CheckCouponNumber() Then Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        ElseIf oTasto.TipoTasto = ClassiInterfaccia.usrTasto.EnumTipoTasto.Normal Then
            ' Only numeric key values are appended, which keeps the label parseable by
            ' CheckCouponNumber.
            If IsNumeric(oTasto.ValueChar) Then
                lblNumCoupon.Text &= oTasto.ValueChar
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns True only when the coupon exists, has not been collected, and is not expired.
    ''' Otherwise it writes the reason to lblHelp. Any exception, including a failed query, yields
    ''' False.
    ''' </summary>
    Private Function CheckCouponNumber() As Boolean
        Dim bRetVal As Boolean = False
        Try
            Dim sSQL As String = ""

            Dim oRS As IRecordSet = Nothing

            If IsNumeric(lblNumCoupon.Text.Trim) Then
                Dim nIdCoupon As Long = Long.Parse(lblNumCoupon.Text.Trim)

                ' Both dates are truncated on the database server, so only the day is compared. A
                ' coupon that expires on the current server day is still accepted.
                sSQL = "select iddoc_ritiro, decode(scadenza, null, null, trunc(scadenza)) as scadenza, trunc(sysdate) as data_sistema from documenti_coupon"
                sSQL &= " where "
                sSQL &= " idcoupon = " & nIdCoupon.ToString

                oRS = oConnection.ExecuteQuery(sSQL)

                If oRS.EOF Then
                    lblHelp.Text = "Buono non trovato"
                Else
                    ' A non-null iddoc_ritiro marks the coupon as already collected.
                    If Not oRS.Fields("iddoc_ritiro").IsNull Then
                        lblHelp.Text = "Buono ritirato precedentemente"
                    Else
                        If oRS.Fields("iddoc_ritiro").IsNull Then
                            If oRS.Fields("scadenza").IsNull Then
                                bRetVal = True
                            Else
                                Dim dtScadenza As Date = CDate(oRS.Fields("scadenza").Value)
                                Dim dtDataSis As Date = CDate(oRS.Fields("data_sistema").Value)
                                ' Example: with an expiry of the day before the server date, the
                                ' check returns False and shows the expiry as dd-MM-yyyy. An
                                ' expiry equal to the server date passes.
                                If dtScadenza < dtDataSis Then
                                    bRetVal = False
                                    lblHelp.Text = "Buono scaduto il " & dtScadenza.Day.ToString("00") & "-" & dtScadenza.Month.ToString("00") & "-" & dtScadenza.Year.ToString("0000")
                                Else
                                    bRetVal = True
                                End If
                            End If
                        End If

                        If bRetVal Then
                            ' Replaces any coupon passed to the constructor. When the check fails,
                            ' the previous value is kept.
                            oDocCoupon = New clsCouponDocumento(Long.Parse(lblNumCoupon.Text.Trim), oConnection)


                        End If
                    End If
                End If

                oRS.Close()

                ' Runs only after a successful check. It shows the coupon amount when the client
                ' property is set to ABILITATO; the default is DISABILITATO. Errors here are
                ' swallowed so they cannot change the result.
                If bRetVal AndAlso Not oDocCoupon Is Nothing Then
                    Try
                        'verifica se è attiva la possibilità di sconto sui coupon
                        If Not ClientPc Is Nothing Then
                            If ClientPc.GetProprieta("COUPON_MODALITA_SCONTO", "DISABILITATO") = "ABILITATO" Then
                                ClassiInterfaccia.BoxMsgBox.Message("Coupon " & oDocCoupon.IdCoupon.ToString & vbCrLf & oDocCoupon.Importo.ToString("#,##0.00") & "€", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If
            End If
        Catch ex As Exception
            bRetVal = False
        End Try

        Return bRetVal
    End Function

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        'Abbandona
        oDocCoupon = Nothing
        ' Clearing the coupon first means the caller sees Nothing through DocCoupon after an
        ' abort.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub frmNumCoupon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Windows.Forms.Keys.Return OrElse e.KeyCode = Windows.Forms.Keys.Enter Then
            If CheckCouponNumber() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        ElseIf e.KeyCode = Windows.Forms.Keys.Cancel OrElse e.KeyCode = Windows.Forms.Keys.Delete OrElse e.KeyCode = Windows.Forms.Keys.Back Then
            lblNumCoupon.Text = ""
        ElseIf e.KeyCode = Windows.Forms.Keys.Escape Then
            oDocCoupon = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    ''' <summary>
    ''' Typed digits are appended here. KeyDown only handles the Enter, clear and Escape keys.
    ''' </summary>
    Private Sub frmNumCoupon_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If IsNumeric(e.KeyChar) Then
            lblNumCoupon.Text &= e.KeyChar
        End If
    End Sub
End Class
End Namespace
