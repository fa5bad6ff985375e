' Runs a keypad dialog where the user sets a document discount against an amount in one of three
' modes: as a percentage, as a money value, or as the amount actually paid. The three properties
' keep one another in step, so setting any one recomputes the other two and refreshes the labels,
' while each getter returns zero unless its own mode is active. Keypad clicks reach
' CaptureNumberButtonPressed, which builds the number digit by digit using nDecimal and nExpDieci
' and passes it to Assign, which routes it to the property of the current mode. OK turns a payment
' entry into a money discount, so afterwards PercSconto or ValSconto holds the result.
Namespace EvBox
Friend Class frmScontoDocumento
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Importo is set before either discount because the setters divide by it. A positive ValSconto
    ''' wins over PercSconto and opens value mode: amount 200 and value 30 give 15% and a result
    ''' label of 170.00. Otherwise percentage mode is used.
    ''' </summary>
    Public Sub New(ByVal PercSconto As Decimal, ByVal ValSconto As Decimal, ByVal Importo As Decimal)
        Me.InitializeComponent()


        Call Me.AddHandlerNumbers()
        ' The first digit or decimal point clears the preloaded discount, so typing replaces it
        ' instead of extending it.
        Me.lFirstTime = True
        Me.Importo = Importo
        Me.lInPercentuale = True
        Me.lPagamento = False

        btnVal.LastPressed = False
        btnPerc.LastPressed = False
        btnPag.LastPressed = False

        If ValSconto > 0 Then
            Me.lInPercentuale = False
            Me.PercSconto = 0
            Me.ValSconto = ValSconto
            btnVal.LastPressed = True
        Else
            Me.lInPercentuale = True
            Me.ValSconto = 0
            Me.PercSconto = PercSconto
            btnPerc.LastPressed = True
        End If
    End Sub

    Private nValSconto As Decimal = 0
    Private nPercSconto As Decimal = 0
    Private nPagamento As Decimal = 0
    Private nImporto As Decimal = 0
    ''' <summary>
    ''' nDecimal is the decimal place being typed (0 integer part, 1 tenths, 2 hundredths).
    ''' nExpDieci counts accepted integer digits, and zero means the next digit starts a new number.
    ''' </summary>
    Private nDecimal As Integer = 0
    Private nExpDieci As Integer = 0
    Private lFirstTime As Boolean = False
    ''' <summary>
    ''' Mode comes from both flags: lInPercentuale means percentage, lPagamento means payment, and
    ''' both false means money value.
    ''' </summary>
    Private lInPercentuale As Boolean = True
    Private lPagamento As Boolean = False

    Private Property Importo() As Decimal
        Get
            Return Me.nImporto
        End Get
        Set(ByVal value As Decimal)
            Me.nImporto = value
            Me.lblImporto.Text = Format(Me.nImporto, "#,##0.00")
        End Set
    End Property

    Public Property ValSconto() As Decimal
        Get
            ' The getter also overwrites the stored field with zero when value mode is not active,
            ' so only the active mode's property reports a figure.
            If Me.lInPercentuale Or Me.lPagamento Then
                Me.nValSconto = 0
            End If

            Return Me.nValSconto
        End Get
        Set(ByVal value As Decimal)

            If value = 0 Then
                Me.nValSconto = value
                Me.nPercSconto = 0
                Me.nPagamento = 0
            Else
                Me.nValSconto = value
                ' For example, an amount of 200 with a value of 30 gives 15.00% and a payment of
                ' 170.
                Me.nPercSconto = Math.Round((Me.nValSconto * 100) / Me.Importo, 2)
                Me.nPagamento = Me.Importo - value
            End If

            Me.lblVal.Text = Format(Me.nValSconto, "#,##0.00")
            Me.lblPerc.Text = Format(Me.nPercSconto, "##0") & "%"

            Me.lblResult.Text = Format(Me.Importo - Me.nValSconto, "#,##0.00")
        End Set
    End Property

    Public Property PercSconto() As Decimal
        Get
            ' Reports zero, and clears the field, unless percentage mode is on and payment mode is
            ' off.
            If Not Me.lInPercentuale Or Me.lPagamento Then
                Me.nPercSconto = 0
            End If

            Return Me.nPercSconto
        End Get
        Set(ByVal value As Decimal)
            If value = 0 Then
                Me.nPercSconto = value
                Me.nValSconto = 0
                Me.nPagamento = 0
            Else
                Me.nPercSconto = value
                ' For example, an amount of 80 at 25% gives a value of 20.00 and a payment of 60.
                Me.nValSconto = Math.Round(((Me.Importo / 100) * Me.nPercSconto), 2)
                Me.nPagamento = Me.Importo - Me.nValSconto
            End If

            Me.lblVal.Text = Format(Me.nValSconto, "#,##0.00")
            Me.lblPerc.Text = Format(Me.nPercSconto, "##0") & "%"

            Me.lblResult.Text = Format(Me.Importo - Me.nValSconto, "#,##0.00")
        End Set
    End Property

    Public Property Pagamento() As Decimal
        Get
            ' Reports zero unless payment mode is the active one.
            If Me.lInPercentuale Or Not Me.lPagamento Then
                Me.nPagamento = 0
            End If

            Return Me.nPagamento
        End Get
        Set(ByVal value As Decimal)

            If value = 0 Then
                Me.nPagamento = value
                Me.nValSconto = 0
                Me.nPercSconto = 0
            Else
                Me.nPagamento = value
                ' For example, paying 150 on 200 gives a discount of 50 and 25.00%.
                Me.nValSconto = Me.Importo - Me.nPagamento
                Me.nPercSconto = Math.Round((Me.nValSconto * 100) / Me.Importo, 2)
            End If

            ' In payment mode lblVal shows the paid amount, while lblResult still shows amount
            ' minus discount, which equals the payment.
            Me.lblVal.Text = Format(Me.nPagamento, "#,##0.00")
            Me.lblPerc.Text = Format(Me.nPercSconto, "##0") & "%"

            Me.lblResult.Text = Format(Me.Importo - Me.nValSconto, "#,##0.00")
        End Set
    End Property

    Private Sub AddHandlerNumbers()
        ' The typed loop variable casts every control on the panel, so any control of another type
        ' makes this loop throw.
        For Each oButton As clsNumberButtonSconto In Me.pnlNumbers.Controls
            AddHandler oButton.Click, AddressOf Me.CaptureNumberButtonPressed
        Next
    End Sub

    Private Sub CaptureNumberButtonPressed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oButton As ClassiInterfaccia.clsBoxButton
            oButton = DirectCast(sender, ClassiInterfaccia.clsBoxButton)
            If oButton Is Nothing Then Exit Sub

            ' CANC zeroes all three figures and restarts entry at the integer part.
            If oButton.Tag = "CANC" Then
                Me.PercSconto = 0
                Me.ValSconto = 0
                Me.Pagamento = 0
                Me.nDecimal = 0
                Me.nExpDieci = 0
            ElseIf oButton.Tag = "." Then
                If Me.lFirstTime Then
                    Me.lFirstTime = False
                    Me.PercSconto = 0
                    Me.ValSconto = 0
                    Me.Pagamento = 0
                    Me.nExpDieci = 0
                End If
                ' Each press moves one decimal place further, stopping at hundredths.
                If Me.nDecimal = 0 Then
                    Me.nDecimal = 1
                ElseIf Me.nDecimal = 1 Then
                    Me.nDecimal = 2
                End If
            ElseIf oButton.Tag = "0%" Then
                ' 0% is accepted in every mode and zeroes the figure of the current mode.
                Me.Assign(0)
                Me.nDecimal = 0
                Me.nExpDieci = 0
            ElseIf oButton.Tag = "10%" AndAlso Me.lInPercentuale Then
                ' Preset percentages act only in percentage mode. In other modes the tag is tested
                ' against the later branches instead.
                Me.Assign(10)

            ElseIf oButton.Tag = "20%" AndAlso Me.lInPercentuale Then
                Me.Assign(20)

            ElseIf oButton.Tag = "30%" AndAlso Me.lInPercentuale Then
                Me.Assign(30)

            ElseIf oButton.Tag = "40%" AndAlso Me.lInPercentuale Then
                Me.Assign(40)

            ElseIf oButton.Tag = "50%" AndAlso Me.lInPercentuale Then
                Me.Assign(50)

            ElseIf oButton.Tag = "60%" AndAlso Me.lInPercentuale Then
                Me.Assign(60)

            ElseIf oButton.Tag = "70%" AndAlso Me.lInPercentuale Then
                Me.Assign(70)

            ElseIf oButton.Tag = "80%" AndAlso Me.lInPercentuale Then
                Me.Assign(80)

            ElseIf oButton.Tag = "90%" AndAlso Me.lInPercentuale Then
                Me.Assign(90)

            ElseIf oButton.Tag = "100%" AndAlso Me.lInPercentuale Then
                Me.Assign(100)
            ElseIf IsNumeric(oButton.Tag) Then
                If Me.lFirstTime Then
                    Me.lFirstTime = False
                    Me.PercSconto = 0
                    Me.ValSconto = 0
                    Me.Pagamento = 0
                    Me.nDecimal = 0
                    Me.nExpDieci = 0
                End If

                If Me.lInPercentuale Then
                    ' Digits shift in from the right and are dropped past 100: 2 then 5 gives 25,
                    ' and a further 0 (250) is ignored.
                    If ((Me.PercSconto * 10) + Val(oButton.Tag)) <= 100 Then
                        Me.PercSconto = (Me.PercSconto * 10) + Val(oButton.Tag)
                    End If
                ElseIf Me.lPagamento Then
                    ' Builds the candidate payment from the current payment and the new digit,
                    ' following the same steps as value mode.
                    Dim imp As Decimal = 0
                    If Me.nDecimal = 0 Then
                        If Me.nExpDieci = 0 Then
                            imp = Val(oButton.Tag)
                        Else
                            imp = Decimal.Parse(Math.Truncate(Me.Pagamento).ToString() & oButton.Tag)
                        End If

                    ElseIf Me.nDecimal = 1 Then
                        imp = Convert.ToDouble(Math.Round(Me.Pagamento, 0)) + Val(oButton.Tag) / 10
                    ElseIf Me.nDecimal = 2 Then
                        imp = Convert.ToDouble(Math.Truncate(Me.Pagamento * 10) / 10) + Val(oButton.Tag) / 100
                    End If
                    ' A digit is kept only if the result does not exceed the amount. Only then
                    ' does the digit count or decimal place advance.
                    If Me.Importo >= imp Then
                        If Me.nDecimal = 0 Then
                            Me.nExpDieci += 1
                        ElseIf Me.nDecimal = 1 Then
                            Me.nDecimal = 2
                        End If
                        Me.Assign(imp)
                    End If
                Else
                    Dim imp As Decimal = 0
                    If Me.nDecimal = 0 Then
                        If Me.nExpDieci = 0 Then
                            imp = Val(oButton.Tag)
                        Else
                            ' The new digit is appended to the integer part: 12 followed by 3
                            ' becomes 123.
                            imp = Decimal.Parse(Math.Truncate(Me.ValSconto).ToString() & oButton.Tag)
                        End If
                    ElseIf Me.nDecimal = 1 Then
                        ' After the decimal point the digit becomes tenths: 12 followed by 5
                        ' becomes 12.5, and entry moves on to hundredths.
                        imp = Convert.ToDouble(Math.Round(Me.ValSconto, 0)) + Val(oButton.Tag) / 10
                    ElseIf Me.nDecimal = 2 Then
                        ' Keeps the tenths and sets the hundredths. Later digits replace the
                        ' hundredths: 12.5 then 3 gives 12.53, and then 7 gives 12.57.
                        imp = Convert.ToDouble(Math.Truncate(Me.ValSconto * 10) / 10) + Val(oButton.Tag) / 100
                    End If
                    If Me.Importo >= imp Then
                        If Me.nDecimal = 0 Then
                            Me.nExpDieci += 1
                        ElseIf Me.nDecimal = 1 Then
                            Me.nDecimal = 2
                        End If

                        Me.Assign(imp)
                    End If
                End If
            End If
        Catch ew As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends a keyed or preset number to the property of the active mode, which then recomputes the
    ''' other two.
    ''' </summary>
    Private Sub Assign(ByVal Value As Decimal)
        If Me.lInPercentuale Then
            Me.PercSconto = Value
        ElseIf Me.lPagamento Then
            Me.Pagamento = Value
        Else
            Me.ValSconto = Value
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closes with Abort, and none of the figures is adjusted.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Pagamento is read while lPagamento is still true; after clearing the flag its getter
        ' would return zero. This leaves the form in value mode with the discount equal to the
        ' amount minus the payment.
        If Me.lPagamento Then
            Me.lInPercentuale = False
            Me.nValSconto = Me.Importo - Me.Pagamento
            Me.lPagamento = False
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnVal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVal.Click
        ' Switching mode zeroes every figure and restarts entry, and exactly one mode button is
        ' marked as last pressed.
        Me.lInPercentuale = False
        Me.lPagamento = False
        Me.PercSconto = 0
        Me.ValSconto = 0
        Me.Pagamento = 0
        Me.nDecimal = 0
        Me.nExpDieci = 0
        btnVal.LastPressed = True
        btnPerc.LastPressed = False
        btnPag.LastPressed = False
    End Sub

    Private Sub btnPerc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPerc.Click
        Me.lInPercentuale = True
        Me.lPagamento = False
        Me.PercSconto = 0
        Me.ValSconto = 0
        Me.Pagamento = 0
        Me.nDecimal = 0
        Me.nExpDieci = 0
        btnVal.LastPressed = False
        btnPerc.LastPressed = True
        btnPag.LastPressed = False
    End Sub

    Private Sub btnPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPag.Click
        Me.lInPercentuale = False
        Me.lPagamento = True
        Me.PercSconto = 0
        Me.ValSconto = 0
        Me.Pagamento = 0
        Me.nDecimal = 0
        Me.nExpDieci = 0
        btnVal.LastPressed = False
        btnPerc.LastPressed = False
        btnPag.LastPressed = True
    End Sub

End Class
End Namespace
