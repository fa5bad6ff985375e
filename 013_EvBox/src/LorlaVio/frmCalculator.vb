' A numeric keypad dialog that either drives a linked usrCalculator or builds a value by itself,
' and can read a weight from a scale. Key presses go through CaptureButtonClick. With a linked
' calculator, keys are forwarded as ButtonPressed events and the display follows the calculator's
' TotalChanged. Without one, the form builds a two-decimal number in txtNumero. When a scale is
' supplied, Shown starts TimerBilancia, whose tick reads the weight, retries on failure and raises
' PesoTotaleChanged; TipoValore sets how the display is formatted and labelled.
Imports ClassiInterfaccia
Imports HardwareInterfaces

Namespace EvBox
Partial Public Class frmCalculator
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' The mode comes from the calculator's CalcTypeOfUse: Currency, or for quantity use Weight
    ''' when the unit is flagged Bilancia and Quantity otherwise. The TipoValore setter already
    ''' labels btnIMAGE, and the lines after it overwrite that label. With no calculator, or no
    ''' ScalaUdmAssigned, the default Quantity mode stays and the display is not primed.
    ''' </summary>
    Public Sub New(Optional ByVal UsrCalc As usrCalculator = Nothing, _
                   Optional ByVal Bilancia As HardwareInterfaces.IBilancia = Nothing, _
                   Optional ByVal PrezzoAlKg As Decimal = 0)
        InitializeComponent()
        oUsrCalc = UsrCalc
        oBilancia = Bilancia
        nPrezzoAlKg = PrezzoAlKg
        If oUsrCalc IsNot Nothing Then
            ' Verifico la modalità con cui è stato richiamato la linvcazione della calcolatrice
            If oUsrCalc.CalcTypeOfUse = usrCalculator.DefCalcTypeOfUse.CalcUseCurrency Then
                TipoValore = DefTipoValoreCalc.Currency
                btnIMAGE.Text = "Valore " & oUsrCalc.Symbol
                Symbol = oUsrCalc.Symbol
                ' Shows the calculator's current value at once, before TotalChanged is hooked
                ' below.
                CaptureTotalCalcChanged(oUsrCalc.CalcValue)
            ElseIf oUsrCalc.CalcTypeOfUse = usrCalculator.DefCalcTypeOfUse.CalcUseQuantity Then
                If oUsrCalc.ScalaUdmAssigned IsNot Nothing Then
                    If Not oUsrCalc.ScalaUdmAssigned.Udm Is Nothing Then
                        If oUsrCalc.ScalaUdmAssigned.Udm.Bilancia Then
                            TipoValore = DefTipoValoreCalc.Weight
                            btnIMAGE.Text = "Peso " & oUsrCalc.ScalaUdmAssigned.Sigla
                        Else
                            TipoValore = DefTipoValoreCalc.Quantity
                            btnIMAGE.Text = "Quantità " & oUsrCalc.ScalaUdmAssigned.Sigla
                        End If
                    Else
                        TipoValore = DefTipoValoreCalc.Quantity
                        btnIMAGE.Text = "Quantità " & oUsrCalc.ScalaUdmAssigned.Sigla
                    End If
                    CaptureTotalCalcChanged(oUsrCalc.CalcValue)
                End If
            End If
        End If
        ' Init handler che interagisce con l'userControl che gestisce la calcolatrice
        InitHandlerCalculatorLinked()
        ' Inizializzo gli handler sulla collectio dei bottoni presenti sul form
        InitHandlerNumButtons()
        ' Assegnamoa al button la virgola come punto decimale
        btnNUM_COMMA.Tag = clsSingleKeyPressed.OperCOMMA
        ' The comma key carries the same separator string that the unlinked digit logic puts into
        ' cOutput.
        btnNUM_COMMA.Text = clsSingleKeyPressed.OperCOMMA
    End Sub

    Dim nTipo As DefTipoValoreCalc = DefTipoValoreCalc.Quantity
    Dim oUsrCalc As usrCalculator = Nothing
    ''' <summary>
    ''' State for unlinked entry: lDecimal says digits now go after the separator, and nDecPos says
    ''' whether the next one is the tenths (0) or hundredths (1) digit.
    ''' </summary>
    Dim lDecimal As Boolean = False
    Dim nDecPos As Long = 0

    ' Utuilizzato per serramlizzare la ricezione  del valore dalla calcolatrice
    Dim lFirstNumberClickResetValue As Boolean = False

    ''' <summary>
    ''' Carries a key's Tag, or BACKSPACE while clearing, to whoever handles the linked calculator's
    ''' input; btnEXIT also raises it.
    ''' </summary>
    Public Event ButtonPressed(ByVal Key As String)

    ''' <summary>
    ''' When this is Nothing, TimerBilancia is never started and the keypad stays in use.
    ''' </summary>
    Dim oBilancia As HardwareInterfaces.IBilancia
    ' Per il calcoilo dell'importo tramite la bilancia abilitat nella modalità CalcUseQUANTITY
    Dim nPrezzoAlKg As Decimal = 0

    Private Sub frmCalculator_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Attivo la Lettura del Peso
        If oBilancia IsNot Nothing Then
            ' When a scale is passed, oUsrCalc and its ScalaUdmAssigned must also be set, since
            ' their Sigla is read here.
            btnIMAGE.Text = "Peso " & oUsrCalc.ScalaUdmAssigned.Sigla
            ' The keypad stays disabled until a reading succeeds or throws.
            pnlBUTTONS.Enabled = False
            TimerBilancia.Start()
        End If
    End Sub

#Region " Gestione della bilancia "

    ''' <summary>
    ''' Raised once per successful reading with the scale's WeightKg and Amount.
    ''' </summary>
    Public Event PesoTotaleChanged(ByVal Peso As Decimal, ByVal Importo As Decimal)


    Private Sub TimerBilancia_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerBilancia.Tick
        ' Disabilito il Bottone della modalità di letura del peso
        btnIMAGE.Enabled = False
        pnlBUTTONS.Enabled = False
        ' The timer is stopped first so that only one reading runs at a time; a zero or unread
        ' weight starts it again.
        TimerBilancia.Stop()
        lblMessage.Text = "Lettura del peso..."
        ' Repaints the message before the scale call blocks the UI thread.
        Application.DoEvents()
        If oBilancia IsNot Nothing Then
            ' If an exception is thrown, its message is shown and btnIMAGE and the keypad are
            ' enabled again.
            Try
                If oBilancia.OpenComunication() Then
                    If oBilancia.PriceKg <> 0 Then oBilancia.PriceKg = Decimal.One
                    oBilancia.PriceKg = 0
                    ' nPrezzoAlKg, zero when the caller gave none, is the last price written
                    ' before weighing.
                    oBilancia.PriceKg = nPrezzoAlKg
                    ' Calcolo del peso
                    Try
                        oBilancia.TakeTheWeight()
                        ' Number goes through txtNumero, so the check below reads the weight back
                        ' from the text, and unparsable text counts as zero.
                        Number = oBilancia.WeightKg
                    Finally
                        ' The port is closed even if TakeTheWeight throws; the outer Catch then
                        ' shows that message.
                        oBilancia.CloseComunication()
                    End Try
                    ' A zero weight is handled like a failed read, so the timer keeps polling
                    ' until goods are on the pan.
                    If oBilancia.Error OrElse Number = 0 Then
                        lblMessage.Text = "Togli/Metti merce sulla bilancia..."
                        TimerBilancia.Start()
                    Else
                        lblMessage.Text = "Lettura del peso terminata."
                        ' After relabelling, a click on btnIMAGE (btnIMAGE_Click) starts the next
                        ' weighing.
                        btnIMAGE.Text = "Avvia pesata " & oUsrCalc.ScalaUdmAssigned.Sigla
                        Application.DoEvents()
                        RaiseEvent PesoTotaleChanged(oBilancia.WeightKg, oBilancia.Amount)
                        ' Abilita nuovamente la selezione della bilancia
                        btnIMAGE.Enabled = True
                        pnlBUTTONS.Enabled = True
                    End If
                Else
                    lblMessage.Text = "Bilancia non disponibile, nuovo tentativo..."
                    TimerBilancia.Start()
                End If
            Catch ex As Exception
                lblMessage.Text = ex.Message
                btnIMAGE.Enabled = True
                pnlBUTTONS.Enabled = True
            End Try
        End If
    End Sub

#End Region

#Region " Handler Calculator control "

    Private Sub InitHandlerCalculatorLinked()
        ' Imposto l'handler per al cattura del cambiamento totale della usrcalculator
        If Not oUsrCalc Is Nothing Then
            AddHandler oUsrCalc.TotalChanged, AddressOf CaptureTotalCalcChanged
        End If
    End Sub

    ''' <summary>
    ''' Currency uses thousands grouping and two decimals in the current culture, e.g. 1234.5 shown
    ''' as 1,234.50 under an English culture; Weight and Quantity show the plain value.
    ''' </summary>
    Private Sub CaptureTotalCalcChanged(ByVal Value As Decimal)
        If TipoValore = DefTipoValoreCalc.Currency Then
            txtNumero.Text = Format(Value, "#,##0.00")
        ElseIf TipoValore = DefTipoValoreCalc.Weight Then
            txtNumero.Text = Value.ToString
        Else
            txtNumero.Text = Value
        End If
    End Sub

#End Region

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        RaiseEvent ButtonPressed(btnEXIT.Tag)
        ' Abort lets the caller tell an exit apart from OK.
        Me.DialogResult = DialogResult.Abort
    End Sub

#Region " Handler Buttons "

    ''' <summary>
    ''' Inizializza gli handler di tutti i bottoni della tastiera numerica
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitHandlerNumButtons()
        Dim Btn As clsBoxButton
        ' Every control in pnlBUTTONS is treated as a clsBoxButton; a control of another type
        ' would make this cast fail.
        For Each Btn In pnlBUTTONS.Controls
            AddHandler Btn.Click, AddressOf CaptureButtonClick
        Next
    End Sub

    ''' <summary>
    ''' Cattura la pressione sulla tastiera numerica
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CaptureButtonClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Verifico se l'oggetto inviato è un button
        Dim Btn As clsBoxButton = sender
        ' Introdotto per serializzare la pressione dei bottoni numerici e restituilre correttamente il valore numerico
        ' alla chiamat alla calcolatrice
        If FirstNumberClickResetValue Then
            ' One-shot reset: the first key after the flag is set clears the display before being
            ' handled.
            FirstNumberClickResetValue = False
            CaptureTotalCalcChanged(Decimal.Parse("0"))
        End If
        ' Controllo se è presente una calcolatrice collegata
        If Not oUsrCalc Is Nothing Then
            If Btn.Tag = "CANC" Then
                ' The loop ends only once a ButtonPressed handler has brought CalcValue to zero or
                ' below.
                Do Until oUsrCalc.CalcValue <= Decimal.Zero
                    RaiseEvent ButtonPressed("BACKSPACE")
                Loop
            Else
                RaiseEvent ButtonPressed(Btn.Tag)
            End If
        Else

            ' Clearing also leaves decimal mode, so the next digits go to the integer part again.
            If Btn.Tag = "CANC" Then
                lDecimal = False
                nDecPos = 0
                CaptureTotalCalcChanged(Decimal.Zero)
            ElseIf Btn.Tag = "." Or Btn.Tag = "," Then
                ' Pressing the separator again only restarts at the tenths digit.
                lDecimal = True
                nDecPos = 0
            ElseIf IsNumeric(Btn.Tag) Then
                Dim nSeparator As String = clsSingleKeyPressed.OperCOMMA
                Dim cOutput As String = ""
                ' Splits the shown value into its integer part and its two decimal digits as a
                ' number, e.g. 12.57 gives 12 and 57.
                Dim nEsponente As Decimal = Math.Truncate(Number)
                Dim qt As Decimal = (Number - nEsponente) * 100
                If lDecimal Then
                    If nDecPos = 0 Then
                        ' Tenths entry: with 12 shown and key 5, cOutput is 12, separator, 50,
                        ' giving 12.50; nDecPos moves to hundredths.
                        cOutput = nEsponente.ToString("#0") & nSeparator & Btn.Tag & "0"
                        nDecPos = 1
                    Else
                        ' Hundredths entry keeps the tenths digit: from 12.50 with key 7, qt is
                        ' 50, its first char 5 plus 7 gives 12.57; nDecPos goes back to 0, so a
                        ' further digit overwrites the tenths.
                        cOutput = nEsponente.ToString("#0") & nSeparator & qt.ToString("00").Substring(0, 1) & Btn.Tag
                        nDecPos = 0
                    End If
                Else
                    ' Integer entry shifts left and keeps the decimals: 12.00 with key 3 gives
                    ' 123, separator, 00.
                    cOutput = nEsponente.ToString("#0") & Btn.Tag & nSeparator & qt.ToString("00")
                End If
                Dim nResult As Decimal = 0
                ' A comma is parsed with it-IT, where it is the decimal separator; any other text
                ' uses the culture named by clsCulturMessages.CulturName. A failed parse leaves
                ' the display unchanged.
                If cOutput.Contains(",") Then
                    If Decimal.TryParse(cOutput, System.Globalization.NumberStyles.Number, New System.Globalization.CultureInfo("it-IT"), nResult) Then
                        CaptureTotalCalcChanged(nResult)
                    End If
                Else
                    If Decimal.TryParse(cOutput, System.Globalization.NumberStyles.Number, New System.Globalization.CultureInfo(clsCulturMessages.CulturName), nResult) Then
                        CaptureTotalCalcChanged(nResult)
                    End If
                End If
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Restituisce il valore corrente del totale in visualizzazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Number() As Decimal
        Get
            Dim Result As Decimal = 0
            If IsNumeric(txtNumero.Text) Then
                ' The text is converted with the current culture; empty or non-numeric text yields
                ' 0.
                Result = txtNumero.Text
            End If
            Return Result
        End Get
        Set(ByVal Value As Decimal)
            txtNumero.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Each mode also picks btnIMAGE's image: Weight 0, Currency 1, Quantity 2.
    ''' </summary>
    Public Enum DefTipoValoreCalc
        Currency = 1
        Weight = 2
        Quantity = 3
    End Enum

    Public Property TipoValore() As DefTipoValoreCalc
        Get
            Return nTipo
        End Get
        Set(ByVal NewValue As DefTipoValoreCalc)
            ' Setting the mode relabels btnIMAGE; only Currency with a linked calculator also
            ' refreshes the shown value.
            nTipo = NewValue
            ' Ricalcola il numero in visualizzazione se c'è una calcolatrice linkata
            Select Case nTipo
                Case DefTipoValoreCalc.Currency
                    btnIMAGE.ImageIndex = 1
                    If Not oUsrCalc Is Nothing Then
                        btnIMAGE.Text = "Valore" & oUsrCalc.Symbol
                        CaptureTotalCalcChanged(oUsrCalc.CalcValue)
                    Else
                        btnIMAGE.Text = "Valore " & Symbol
                    End If
                Case DefTipoValoreCalc.Weight
                    btnIMAGE.ImageIndex = 0
                    If Not oUsrCalc Is Nothing Then
                        btnIMAGE.Text = "Peso " & oUsrCalc.ScalaUdmAssigned.Sigla
                    Else
                        btnIMAGE.Text = "Peso"
                    End If
                Case DefTipoValoreCalc.Quantity
                    btnIMAGE.ImageIndex = 2
                    If Not oUsrCalc Is Nothing Then
                        btnIMAGE.Text = "Quantità " & oUsrCalc.ScalaUdmAssigned.Sigla
                    Else
                        btnIMAGE.Text = "Quantità"
                    End If
            End Select
        End Set
    End Property

    ' Simbolo della valuta
    Public Symbol As String = "€"

    ''' <summary>
    ''' Untyped, so it holds whatever the caller sets; CaptureButtonClick tests it as a Boolean and
    ''' clears it after one use.
    ''' </summary>
    Public Property FirstNumberClickResetValue()
        Get
            Return lFirstNumberClickResetValue
        End Get
        Set(ByVal Value)
            lFirstNumberClickResetValue = Value
        End Set
    End Property

    Private Sub btnIMAGE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIMAGE.Click
        ' Restarts the weighing cycle; without a scale the button does nothing.
        If oBilancia IsNot Nothing Then
            TimerBilancia.Start()
        End If
    End Sub
End Class
End Namespace
