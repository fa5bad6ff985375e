' Discount dialog for a sales document. The operator enters either a discount on one row, as an
' amount or a percentage, or a percentage discount on the whole document, using an on-screen
' keypad whose buttons all feed CaptureNumberButtonPressed. The two constructors choose the
' starting mode, and the TipoSconto setter switches mode, reloads the current discount and labels,
' and decides whether the switch button is offered. ValSconto and PercSconto keep each other in
' step, ignore values above the applicable maximum and redraw the amount, percentage and net
' labels, while lFirstTime and lDecimal carry keypad state between presses.
Option Strict Off
Option Explicit On
Imports System.Drawing
Imports ClassiInterfaccia
Imports System.Windows.Forms
Imports ClassiArticolo.ClassiArticoli


Namespace EvBox
Friend Class frmSconto
    Inherits frmBase
    ' -----------------------------------------------------------------------------------------
    ' Proprietà private interne.
    ' -----------------------------------------------------------------------------------------
    Public Sub New(ByVal Documento As clsDocumento, ByVal PercentualeMax As Decimal, Optional ByVal PercFix As Boolean = False)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' A zero row maximum makes the TipoSconto setter refuse row mode, so this dialog stays on
        ' the whole-document discount.
        Me.nPercentualeMax = 0D
        Me.nPercentualeMaxDocumento = PercentualeMax
        Me.RigaDocumento = Nothing
        ' Stored in the field, bypassing the Documento setter; the TipoSconto assignment below
        ' loads the labels and the document's current percentage instead.
        Me.oDocumento = Documento
        ' Accepted only when a document is given and PercentualeMax is above zero; with no row the
        ' switch button ends up hidden.
        Me.TipoSconto = frmSconto.DefScontoRigaTotale.SuTotale


        ' Needs the keypad buttons that InitializeComponent has just created.
        AddHandlerNumbers()

        Me.PercMode = True
        Me.lFirstTime = True
        Me.lPercFisso = PercFix
        ' With a fixed percentage the maximum itself becomes the discount, e.g. PercentualeMax 10
        ' gives 10% of Documento.Importo; lPercFisso then blocks the keypad, the amount/percent
        ' buttons and the mode switch.
        If Me.lPercFisso Then Me.PercSconto = PercentualeMax

    End Sub
    Public Sub New(ByVal Documento As clsDocumento, ByVal RigaDocumento As clsRigaDocumento, ByVal PercentualeMax As Decimal, _
                   ByVal PercentualeMaxDocumento As Decimal)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.nPercentualeMax = PercentualeMax
        Me.nPercentualeMaxDocumento = PercentualeMaxDocumento

        Me.oRigaDocumento = RigaDocumento
        Me.oDocumento = Documento
        ' Row mode is entered only if a row is given and PercentualeMax is above zero; the switch
        ' button appears only when the document and its maximum are available too.
        Me.TipoSconto = frmSconto.DefScontoRigaTotale.SuRiga



        AddHandlerNumbers()

        Me.PercMode = True
        Me.lFirstTime = True
        ' Starts the row discount at the maximum percentage, replacing whatever the TipoSconto
        ' setter loaded from the row; the setter accepts it because it equals nPercentualeMax.
        Me.PercSconto = PercentualeMax
    End Sub


    Private oDocumento As clsDocumento = Nothing

    Private oRigaDocumento As clsRigaDocumento = Nothing

    ''' <summary>
    ''' Row discount amount, kept in step with nPercSconto by the ValSconto and PercSconto setters.
    ''' </summary>
    Private nValSconto As Decimal = 0

    ''' <summary>
    ''' Discount percentage, held to two decimals when derived from an amount.
    ''' </summary>
    Private nPercSconto As Decimal = 0

    Private lPercMode As Boolean = False

    ''' <summary>
    ''' Set by the point key in amount mode so the next digit is taken as tenths; only CANC clears
    ''' it.
    ''' </summary>
    Private lDecimal As Boolean = False

    ''' <summary>
    ''' True when the next digit starts a new number instead of being appended; PercMode sets it,
    ''' the first digit or point clears it.
    ''' </summary>
    Private lFirstTime As Boolean = False

    ''' <summary>
    ''' Maximum row percentage; zero makes row mode unavailable.
    ''' </summary>
    Private nPercentualeMax As Decimal = 0D

    ''' <summary>
    ''' Maximum whole-document percentage; zero makes document mode unavailable.
    ''' </summary>
    Private nPercentualeMaxDocumento As Decimal = 0D

    Private lScontoSuRiga As Boolean = True

    Private nTipoSconto As DefScontoRigaTotale = frmSconto.DefScontoRigaTotale.SuRiga

    Private lPercFisso As Boolean = False


    ' -----------------------------------------------------------------------------------------
    ' Proprietà.
    ' -----------------------------------------------------------------------------------------
    Public ReadOnly Property ScontoSuRiga() As Boolean
        Get
            Return (Me.TipoSconto = DefScontoRigaTotale.SuRiga)
        End Get
    End Property

    Private Property TipoSconto() As DefScontoRigaTotale
        Get
            Return Me.nTipoSconto
        End Get
        Set(ByVal Value As DefScontoRigaTotale)
            ' The switch happens only if the target object exists and its maximum is positive;
            ' otherwise the current mode is kept.
            Dim lGo As Boolean = False

            If Value = DefScontoRigaTotale.SuRiga Then
                If Not Me.RigaDocumento Is Nothing AndAlso Me.nPercentualeMax > 0D Then
                    lGo = True
                End If
            ElseIf Value = DefScontoRigaTotale.SuTotale Then
                If Not Me.Documento Is Nothing AndAlso Me.nPercentualeMaxDocumento > 0D Then
                    lGo = True
                End If
            End If

            If lGo Then
                Me.nTipoSconto = Value

                ' Without both objects and both maxima there is nothing to switch to, so the
                ' button is hidden and only the current mode's data is loaded.
                If Me.Documento Is Nothing OrElse Me.RigaDocumento Is Nothing OrElse Me.nPercentualeMax = 0D OrElse _
                    Me.nPercentualeMaxDocumento = 0D Then

                    Me.btnScontoRigaDocumento.Visible = False

                    Me.btnScontoRigaDocumento.Text = ""

                    If Me.TipoSconto = DefScontoRigaTotale.SuRiga Then
                        If Me.RigaDocumento.ValSconto > 0D Then
                            Me.ValSconto = Me.RigaDocumento.ValSconto
                        Else
                            Me.ValSconto = 0D
                            ' A row with no discount yet starts at the maximum percentage.
                            Me.PercSconto() = Me.nPercentualeMax
                        End If

                        If Me.RigaDocumento Is Nothing = False Then
                            Me.lblDescRiga.Text() = Me.RigaDocumento.Articolo.Descr
                            Me.lblMaxSconto.Text() = clsCulturMessages.Translate("Sconto Massimo") & " " & Me.nPercentualeMax.ToString() & " %"
                            Me.lblImporto.Text() = Format(Me.RigaDocumento.Importo, "#,##0.00")
                        End If
                    ElseIf Me.TipoSconto = DefScontoRigaTotale.SuTotale Then
                        If Me.Documento.PercSconto > 0D Then
                            Me.PercSconto() = Me.Documento.PercSconto
                        Else
                            Me.PercSconto = 0D
                        End If

                        If Not Me.Documento Is Nothing Then
                            Me.lblDescRiga.Text() = "Sconto totale"
                            Me.lblMaxSconto.Text() = clsCulturMessages.Translate("Sconto Massimo") & " " & Me.nPercentualeMaxDocumento.ToString & " %"
                            Me.lblImporto.Text = Format(Me.Documento.Importo, "#,##0.00")
                        End If
                    End If
                Else

                    If Me.TipoSconto = DefScontoRigaTotale.SuRiga Then

                        If Me.RigaDocumento.ValSconto > 0D Then
                            Me.ValSconto = Me.RigaDocumento.ValSconto
                        Else
                            Me.ValSconto = 0D
                            Me.PercSconto() = Me.nPercentualeMax
                        End If

                        If Me.RigaDocumento Is Nothing = False Then
                            Me.btnScontoRigaDocumento.Text() = "Applica Sconto" & vbCrLf & "su Totale"
                            Me.lblDescRiga.Text() = Me.RigaDocumento.Articolo.Descr
                            Me.lblMaxSconto.Text() = clsCulturMessages.Translate("Sconto Massimo") & " " & Me.nPercentualeMax.ToString() & " %"
                            Me.lblImporto.Text() = Format(Me.RigaDocumento.Importo, "#,##0.00")
                        End If
                    ElseIf Me.TipoSconto = DefScontoRigaTotale.SuTotale Then
                        If Not Me.Documento Is Nothing Then
                            If Me.Documento.PercSconto > 0D Then
                                Me.PercSconto() = Me.Documento.PercSconto
                            Else
                                Me.PercSconto = 0D
                            End If
                            Me.btnScontoRigaDocumento.Text() = "Applica Sconto" & vbCrLf & "su Riga"
                            Me.lblDescRiga.Text() = "Sconto totale"
                            Me.lblMaxSconto.Text() = clsCulturMessages.Translate("Sconto Massimo") & " " & Me.nPercentualeMaxDocumento.ToString() & " %"
                            Me.lblImporto.Text() = Format(Me.Documento.Importo, "#,##0.00")
                        End If


                    End If
                    ' Shown only when both modes are available; its text names the other mode.
                    Me.btnScontoRigaDocumento.Visible = True

                End If

            End If
            ' Runs even when the switch was refused, so btnVal follows whatever mode is current.
            ' Document discounts are percentage only, so amount entry is disabled and percent mode
            ' forced.
            If Me.TipoSconto = DefScontoRigaTotale.SuRiga Then
                Me.btnVal.Enabled = True
                Return
            End If
            If Me.TipoSconto = DefScontoRigaTotale.SuTotale Then
                Me.btnVal.Enabled = False
                If Not Me.PercMode Then
                    Me.PercMode = True
                End If
                Return
            End If
        End Set
    End Property

    Private Property PercMode() As Boolean
        Get
            Return Me.lPercMode
        End Get
        Set(ByVal Value As Boolean)
            Me.lPercMode = Value

            ' A mode change starts a fresh number, so the first digit replaces the displayed value
            ' instead of extending it.
            Me.lFirstTime = True

            ' The active field is drawn in WhiteSmoke, the other greyed.
            If Me.lPercMode Then
                Me.lblVal.ForeColor = Color.DarkGray
                Me.lblPerc.ForeColor = Color.WhiteSmoke
            Else
                Me.lblVal.ForeColor = Color.WhiteSmoke
                Me.lblPerc.ForeColor = Color.DarkGray
            End If
        End Set
    End Property

    Private Property RigaDocumento() As clsRigaDocumento
        Get
            Return Me.oRigaDocumento
        End Get
        Set(ByVal Value As clsRigaDocumento)
            Me.oRigaDocumento = Value
            ' Assigning Nothing only stores it and leaves the labels as they are.
            If Not Me.oRigaDocumento Is Nothing Then

                Me.lblDescRiga.Text() = Value.Articolo.Descr
                Me.lblMaxSconto.Text() = clsCulturMessages.Translate("Sconto Massimo") & " " & Me.nPercentualeMax.ToString() & " %"
                Me.lblImporto.Text() = Format(Value.Importo, "#,##0.00")

                ' Loads the row's existing discount amount, which also derives the percentage and
                ' redraws the labels.
                If Me.oRigaDocumento.ValSconto > 0D Then
                    Me.ValSconto() = Me.oRigaDocumento.ValSconto
                Else
                    Me.ValSconto = 0D
                End If
            End If
        End Set
    End Property

    Private Property Documento() As clsDocumento
        Get
            Return Me.oDocumento
        End Get
        Set(ByVal Value As clsDocumento)
            Me.oDocumento = Value
            If Not Me.oDocumento Is Nothing Then

                Me.lblDescRiga.Text() = "Sconto totale"
                Me.lblMaxSconto.Text() = clsCulturMessages.Translate("Sconto Massimo") & " " & Me.nPercentualeMaxDocumento.ToString() & " %"
                Me.lblImporto.Text() = Format(Value.Importo, "#,##0.00")
                ' PercSconto uses the current TipoSconto, so this load follows the mode already
                ' set.
                If Me.Documento.PercSconto > 0D Then
                    Me.PercSconto() = Me.Documento.PercSconto
                Else
                    Me.PercSconto = 0D
                End If
            End If
        End Set
    End Property

    Public Property ValSconto() As Decimal
        Get
            Return Me.nValSconto
        End Get
        Set(ByVal Value As Decimal)
            ' Amounts exist only for a row; without one the call changes nothing.
            If Not Me.RigaDocumento Is Nothing Then
                If Value = 0D Then
                    Me.nValSconto = Value
                    Me.nPercSconto = 0D
                ElseIf Math.Round(Decimal.Divide(Value * 100D, Me.RigaDocumento.Importo), 2) <= Me.nPercentualeMax Then
                    Me.nValSconto = Value
                    Me.nPercSconto = Math.Round(Decimal.Divide(Me.nValSconto * 100D, Me.RigaDocumento.Importo), 2)
                End If

                Me.lblVal.Text() = Format(Me.nValSconto, "#,##0.00")
                ' The "##0" format shows the percentage without decimals, e.g. 12.35 appears as
                ' 12%.
                Me.lblPerc.Text() = Format(Me.nPercSconto, "##0") & "%"
                Me.lblResult.Text() = Format(Me.RigaDocumento.Importo - Me.nValSconto, "#,##0.00")
            End If
        End Set
    End Property

    Public Property PercSconto() As Decimal
        Get
            Return Me.nPercSconto
        End Get
        Set(ByVal Value As Decimal)
            ' The mode decides which maximum and which Importo apply.
            If Me.TipoSconto = DefScontoRigaTotale.SuRiga Then

                If Value = 0D Then
                    Me.nPercSconto = Value
                    Me.nValSconto = 0D
                ElseIf Value <= Me.nPercentualeMax Then
                    Me.nPercSconto = Value
                    ' Importo 199.99 at 15% gives 1.9999 × 15 = 29.9985, rounded to 30.00.
                    Me.nValSconto = Math.Round(Decimal.Divide(Me.RigaDocumento.Importo, 100D) * Me.nPercSconto, 2)
                End If

                Me.lblVal.Text() = Format(Me.nValSconto, "#,##0.00")
                Me.lblPerc.Text() = Format(Me.nPercSconto, "##0") & "%"
                Me.lblResult.Text() = Format(Me.RigaDocumento.Importo - Me.nValSconto, "#,##0.00")
            ElseIf Me.TipoSconto = DefScontoRigaTotale.SuTotale Then

                If Value = 0D Then
                    Me.nPercSconto = Value
                    Me.nValSconto = 0D
                ElseIf Value <= Me.nPercentualeMaxDocumento Then
                    Me.nPercSconto = Value

                    Me.nValSconto = Math.Round(Decimal.Divide(Me.Documento.Importo, 100D) * Me.nPercSconto, 2)

                End If

                Me.lblVal.Text() = Format(Me.nValSconto, "#,##0.00")
                Me.lblPerc.Text() = Format(Me.nPercSconto, "##0") & "%"
                Me.lblResult.Text() = Format(Me.Documento.Importo - Me.nValSconto, "#,##0.00")

            End If
        End Set
    End Property

    Private Sub btnVal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnVal.Click
        ' Ignored when the percentage is fixed.
        If Not Me.lPercFisso Then Me.PercMode() = False
    End Sub

    Private Sub btnPerc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPerc.Click
        If Not Me.lPercFisso Then Me.PercMode() = True
    End Sub

    Private Sub AddHandlerNumbers()
        ' Every control in pnlNumbers is taken as a keypad button and cast as the loop visits it;
        ' all of them route their clicks to CaptureNumberButtonPressed.
        For Each oElementoControlloPannelloNumerico As clsNumberButtonSconto In Me.pnlNumbers.Controls
            AddHandler oElementoControlloPannelloNumerico.Click, _
                        AddressOf CaptureNumberButtonPressed
        Next
    End Sub
    ''' <summary>
    ''' Every keypad press lands here and the button's Tag selects the action; nothing happens when
    ''' the percentage is fixed.
    ''' </summary>
    Private Sub CaptureNumberButtonPressed(ByVal sender As Object, ByVal e As EventArgs)
        If Not Me.lPercFisso Then
            Try
                Dim oBtn As clsBoxButton = CType(sender, clsBoxButton)
                If oBtn Is Nothing = False Then
                    ' Clears the field of the current mode and leaves decimal entry.
                    If oBtn.Tag = "CANC" Then
                        If Me.TipoSconto = DefScontoRigaTotale.SuTotale Then
                            Me.PercSconto() = 0D
                        Else
                            Me.ValSconto() = 0
                        End If
                        Me.lDecimal = False
                    ElseIf oBtn.Tag = "." Then

                        ' The point has meaning only in amount mode; as first key it clears the
                        ' amount so the tenths apply to zero.
                        If Not Me.PercMode Then
                            If Me.lFirstTime Then
                                Me.lFirstTime = False
                                Me.ValSconto() = 0D
                            End If
                            Me.lDecimal = True
                        End If
                    ElseIf oBtn.Tag = "0%" Then
                        Me.PercSconto() = 0D
                    ElseIf oBtn.Tag = "10%" Then
                        Me.PercSconto() = 10D
                    ElseIf oBtn.Tag = "20%" Then
                        Me.PercSconto() = 20D
                    ElseIf oBtn.Tag = "30%" Then
                        Me.PercSconto() = 30D
                    ElseIf oBtn.Tag = "40%" Then
                        Me.PercSconto() = 40D
                    ElseIf oBtn.Tag = "50%" Then
                        Me.PercSconto() = 50D

                    ElseIf oBtn.Tag = "60%" Then
                        Me.PercSconto() = 60D
                    ElseIf oBtn.Tag = "70%" Then
                        Me.PercSconto() = 70D
                    ElseIf oBtn.Tag = "80%" Then
                        Me.PercSconto() = 80D
                    ElseIf oBtn.Tag = "90%" Then
                        Me.PercSconto() = 90D
                    ElseIf oBtn.Tag = "100%" Then
                        Me.PercSconto() = 100D
                    ElseIf IsNumeric(oBtn.Tag) Then
                        ' The first digit after opening or after a mode change clears the current
                        ' field, so typing replaces the shown discount rather than appending to
                        ' it.
                        If Me.lFirstTime Then
                            Me.lFirstTime = False
                            If Me.TipoSconto = DefScontoRigaTotale.SuTotale Then
                                Me.PercSconto() = 0D
                            Else
                                Me.ValSconto() = 0D
                            End If
                        End If
                        If Me.PercMode Then
                            ' Digits shift left: 1 then 5 gives 15; a further 0 would give 150,
                            ' above 100, and is dropped. PercSconto then applies its own maximum.
                            If Me.PercSconto() * 10D + Val(oBtn.Tag) <= 100D Then
                                Me.PercSconto() = (Me.PercSconto() * 10D + Val(oBtn.Tag))
                            End If
                        ElseIf Me.lDecimal Then
                            ' After the point, a digit is added as tenths to the whole part of
                            ' the amount: 12, point, 3 gives 12.3. Only one decimal place can be
                            ' typed.
                            If Math.Truncate(Me.ValSconto) + (Val(oBtn.Tag) / 10D) <= Me.RigaDocumento.Importo Then
                                Me.ValSconto() = Math.Truncate(Me.ValSconto) + (Val(oBtn.Tag) / 10D)
                            End If
                        Else
                            ' Same shifting for the amount, capped at the row Importo: with 12
                            ' shown, pressing 5 tries 125. ValSconto then refuses amounts whose
                            ' percentage exceeds the maximum.
                            If Me.ValSconto() * 10D + Val(oBtn.Tag) <= Me.RigaDocumento.Importo Then
                                Me.ValSconto() = (Me.ValSconto() * 10D + Val(oBtn.Tag))
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click

        ' Setting DialogResult closes a form shown with ShowDialog; Abort tells cancel apart from
        ' OK.
        Me.DialogResult = Windows.Forms.DialogResult.Abort

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        ' After OK the chosen discount is available through ValSconto, PercSconto and
        ' ScontoSuRiga.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnScontoRigaDocumento_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScontoRigaDocumento.Click
        ' The TipoSconto setter refuses the switch when the target object or its maximum is
        ' missing.
        If Not Me.lPercFisso Then
            If Me.TipoSconto = DefScontoRigaTotale.SuRiga Then
                Me.TipoSconto() = DefScontoRigaTotale.SuTotale
            Else
                Me.TipoSconto() = DefScontoRigaTotale.SuRiga
            End If
        End If
    End Sub

    ''' <summary>
    ''' Private mode selector; outside the form it is exposed only as the ScontoSuRiga flag.
    ''' </summary>
    Private Enum DefScontoRigaTotale
        SuRiga = 1
        SuTotale = 2
    End Enum

End Class
End Namespace
