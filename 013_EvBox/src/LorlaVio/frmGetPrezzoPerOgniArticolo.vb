' A price-entry dialog built around an embedded numeric calculator: it shows the running amount to
' two decimals and can subtract a percentage discount from it. Calculator events drive the result
' label. In normal mode each new total is copied there. In discount mode the "=" key reads the
' typed percentage and deducts it from the label's value. Each change to lSconto must be followed
' by SetMode, which re-wires the calculator. Callers can seed the amount with SetTotale and, after
' OK, read Totale and IsLordo.
Imports System.Windows.Forms

Namespace EvBox

    Public Class frmGetPrezzoPerOgniArticolo

        ''' <summary>
        ''' When True, the calculator's input is a discount percentage rather than an amount.
        ''' </summary>
        Dim lSconto As Boolean = False
        ''' <summary>
        ''' Gross/net choice, exposed only through IsLordo; no calculation in this form reads it.
        ''' </summary>
        Dim lLordo As Boolean = True

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            AddHandler btnAbort.Click, AddressOf btnAbort_Click
            AddHandler btnOK.Click, AddressOf btnOK_Click
            AddHandler btnSconto.Click, AddressOf btnSconto_Click
            AddHandler btnNetto.Click, AddressOf btnNetto_Click
            AddHandler btnLordo.Click, AddressOf btnLordo_Click


            usrCALC_NUMS.SetInputDOUBLE(2)
            usrCALC_NUMS.DisplayDIV()
            usrCALC_NUMS.btnSize.Visible = False
            ' The size button is hidden, so its width is added to the display panel and message
            ' label maximum widths to fill the freed space.
            usrCALC_NUMS.pnlDisplay.MaximumSize = New Size(usrCALC_NUMS.pnlDisplay.MaximumSize.Width + usrCALC_NUMS.btnSize.Width, usrCALC_NUMS.pnlDisplay.MaximumSize.Height)
            usrCALC_NUMS.lblMsgCalculator.MaximumSize = New Size(usrCALC_NUMS.lblMsgCalculator.MaximumSize.Width + usrCALC_NUMS.btnSize.Width, usrCALC_NUMS.lblMsgCalculator.MaximumSize.Height)
            usrCALC_LIST.LinkCalculator(usrCALC_NUMS)

            ' Highlights the gross button to match the initial lLordo = True.
            btnLordo.LastPressed = True

            AddHandler usrCALC_NUMS.KeyPressed, AddressOf CaptureKeyPressed
            AddHandler usrCALC_NUMS.TotalChanged, AddressOf CaptureTotalCalcChanged
            ' Runs after the handlers are attached, so the form opens in normal mode.
            SetMode()
        End Sub


        Private Sub CaptureKeyPressed(ByVal KeyButton As String, ByVal LockedDisplay As Boolean)

            ' In normal mode only CANC and EXIT are handled here; other keys reach the label
            ' through TotalChanged.
            If Not lSconto Then
                If KeyButton = "CANC" Then
                    SetTotale(0)
                    Exit Sub
                End If
                If KeyButton = "EXIT" Then
                    Me.DialogResult = Windows.Forms.DialogResult.Abort
                    Exit Sub
                End If
            Else

                If KeyButton = "=" Then
                    ' CDec is needed because Totale returns Object.
                    Dim IlTotale As Decimal = CDec(Totale())
                    Dim LoSconto As Decimal = usrCALC_NUMS.CalcValue
                    usrCALC_NUMS.ResetValue()
                    ' A zero or negative total or discount leaves the total unchanged. Example:
                    ' total 120.00 with discount 15 gives 120 - Round(1.2 * 15, 2) = 102.00.
                    If IlTotale > 0 AndAlso LoSconto > 0 Then
                        ' se ho lo sconto
                        IlTotale = IlTotale - Math.Round((IlTotale / 100) * LoSconto, 2)
                    End If
                    ' Returns to normal mode, so the next keys are read as amounts again.
                    lSconto = False
                    SetMode()
                    lblRESULT.Text = IlTotale.ToString("#,##0.00")
                    Exit Sub
                End If


            End If

        End Sub

        Private Sub CaptureTotalCalcChanged(ByVal Value As Decimal)
            ' Stops typed percentages from overwriting the amount while in discount mode.
            If Not lSconto Then
                lblRESULT.Text = Format(Value, "#,##0.00")

            End If
        End Sub

        Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As EventArgs)
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End Sub


        ''' <summary>
        ''' Normal mode links the list, enables the operator keys and disables the "=" result key.
        ''' Discount mode unlinks the list, clears the value and enables only the result key,
        ''' labelled "%".
        ''' </summary>
        Private Sub SetMode()

            If Not lSconto Then
                ' Se non scontato
                usrCALC_LIST.UnLinkCalculator()
                usrCALC_LIST.LinkCalculator(usrCALC_NUMS)
                usrCALC_NUMS.LockedNumberWriteToDisplay = True
                usrCALC_NUMS.btnPLUS.Enabled = True
                usrCALC_NUMS.btnMINUS.Enabled = True
                usrCALC_NUMS.btnDIV.Enabled = True
                usrCALC_NUMS.btnMULT.Enabled = True
                usrCALC_NUMS.btnRESULT.Enabled = False
                btnSconto.LastPressed = False
                usrCALC_NUMS.SetInputRESULT_TEXT("=")

            Else

                btnSconto.LastPressed = True
                usrCALC_LIST.UnLinkCalculator()
                usrCALC_NUMS.LockedNumberWriteToDisplay = False
                usrCALC_NUMS.ResetValue()
                usrCALC_NUMS.btnPLUS.Enabled = False
                usrCALC_NUMS.btnMINUS.Enabled = False
                usrCALC_NUMS.btnDIV.Enabled = False
                usrCALC_NUMS.btnMULT.Enabled = False
                usrCALC_NUMS.btnRESULT.Enabled = True
                usrCALC_NUMS.SetInputRESULT_TEXT("%")

            End If

        End Sub

        Private Sub btnSconto_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Pressing again leaves discount mode without applying anything.
            lSconto = Not lSconto
            btnSconto.LastPressed = lSconto
            SetMode()

        End Sub

        Private Sub btnNetto_Click(ByVal sender As Object, ByVal e As EventArgs)
            lLordo = False
            ' Netto and Lordo highlights are always opposite.
            btnNetto.LastPressed = Not lLordo
            btnLordo.LastPressed = lLordo
        End Sub

        Private Sub btnLordo_Click(ByVal sender As Object, ByVal e As EventArgs)
            lLordo = True
            btnNetto.LastPressed = Not lLordo
            btnLordo.LastPressed = lLordo
        End Sub

        Public ReadOnly Property Totale() As Object
            Get
                Dim nVal As Decimal = 0
                ' The label text contains group separators from the "#,##0.00" format, which
                ' Decimal's default parse style accepts. Unparseable text yields 0.
                Decimal.TryParse(lblRESULT.Text, nVal)
                Return nVal
            End Get

        End Property

        Public ReadOnly Property IsLordo() As Boolean
            Get
                Return lLordo
            End Get

        End Property

        ''' <summary>
        ''' Writes only the label; the calculator's own value is left unchanged.
        ''' </summary>
        Public Sub SetTotale(ByVal nValore As Decimal)
            lblRESULT.Text = nValore.ToString("#,##0.00")
        End Sub

    End Class

End Namespace
