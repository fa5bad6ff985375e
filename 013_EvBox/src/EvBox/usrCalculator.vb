Imports ClassiArticolo.ClassiArticoli
Imports HardwareInterfaces
Imports System.Threading

Namespace EvBox
''' <summary>
''' Keypad with two modes: a single value, or chained arithmetic rows when
''' LockedNumberWriteToDisplay is True.
''' </summary>
Public Class usrCalculator

#Region "Events"

    ''' <summary>
    ''' Delegate che gestisce gli eventi generati dai tasti della Calcolatrice
    ''' </summary>
    ''' <param name="KeyButton">Il testo del tasto premuto</param>
    ''' <remarks></remarks>
    Public Event KeyPressed(ByVal KeyButton As String, ByVal LockedDisplay As Boolean)

    Private Event KeyPressedInternal(ByVal KeyButton As String)

    ''' <summary>
    ''' Avvisa del'aggiunta di una nuova riga al display
    ''' </summary>
    ''' <param name="oItem"></param>
    Public Event RowAddedToDisplay(ByVal oItem As clsSingleKeyPressed)

    ''' <summary>
    ''' Avvisa dell'upgrade del valore per la riga pari a item.key
    ''' </summary>
    ''' <param name="oItem"></param>
    Public Event RowUpdatedToDisplay(ByVal oItem As clsSingleKeyPressed)

    ''' <summary>
    ''' Avvisa quando cambia il valore del totale
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Event TotalChanged(ByVal Value As Decimal)

    ''' <summary>
    ''' Avvisa quando cambia il valore in SIMBOLO
    ''' </summary>
    ''' <param name="Symbol"></param>
    ''' <remarks></remarks>
    Public Event SymbolChanged(ByVal Symbol As String)

    ''' <summary>
    ''' Avvisa quando cambia la visibilità del SIMBOLO
    ''' </summary>
    ''' <param name="Visible"></param>
    ''' <remarks></remarks>
    Public Event SymbolVisibleChanged(ByVal Visible As Boolean)

    ''' <summary>
    ''' Gestisce la cancellazione dell'elenco oLockedRowsCalculator
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RowsCleared(ByVal oCalc As usrCalculator)

    ''' <summary>
    ''' Quando si entra in modalità per importare dati
    ''' </summary>
    ''' <remarks></remarks>
    Public Event EnterCalcMode(ByVal oCalc As usrCalculator)

    ''' <summary>
    ''' Quando si esce dalla modalità per importare dati
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ExitCalcMode(ByVal oCalc As usrCalculator)

    ''' <summary>
    ''' Evento di uscita dal calcolo con la cancellazione PREMENDO IL TASTO CE
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ExitCalcModeCancel(ByVal ocalc As usrCalculator)

    ''' <summary>
    ''' Quando il peso può essere rilevato lo comunico all'eventuale TXT di collegamento
    ''' </summary>
    ''' <remarks></remarks>
    Public Event PesoChanged(ByVal Peso As Decimal, ByVal Importo As Decimal)

#End Region

#Region "Definizione variabili"

    Enum DefTypeCalcView

        Normal = 0
        SmallUp = 1
        SmallDn = 2
        Collapsed = 3

    End Enum

    Private nTypeCalcView As DefTypeCalcView = DefTypeCalcView.Normal

    Private lLockedNumberWriteToDisplay As Boolean = False

    ''' <summary>
    ''' One clsSingleKeyPressed per row, in a 1-based VB Collection, held without keys.
    ''' </summary>
    Private oLockedRowsCalculator As New Collection

    Private cTextDisplay As String = ""

    ''' <summary>
    ''' Count of decimals allowed on input; 0 means integer input with no decimal check.
    ''' </summary>
    Private nDecimali As Long = 0

    Private oProposeValues As New Collection

    Private lChkLockChecked As Boolean = False

    Private oScaleFactor As New SizeF

    Public Enum DefCalcTypeOfUse

        CalcUseNothing = 0
        CalcUseQuantity = 1
        CalcUseCurrency = 2

    End Enum

    Private nCalcTypeOfUse As DefCalcTypeOfUse

    ''' <summary>
    ''' Holds the separator just pressed, and "" as soon as any other key follows.
    ''' </summary>
    Private cLastVirgola As String = ""

    ''' <summary>
    ''' Serve a indicare che si può andare OpennumberForm
    ''' </summary>
    ''' <remarks></remarks>
    Private lCanOpenCalcForm As Boolean = False

    ''' <summary>
    ''' Serve a gestire la possibilità di aprire la maschera numerica quando clicco su 
    ''' scala udm
    ''' </summary>
    ''' <remarks></remarks>
    Private lInternalCanOpenFormNumber As Boolean = False

    ''' <summary>
    ''' Espongo quale scala udm è stato assegnato a questa calcolatrice
    ''' </summary>
    ''' <remarks></remarks>
    Private oScalaUdmAssigned As clsScalaUDM = Nothing

    ''' <summary>
    ''' Viene usato la prima volta che entra in uso il caclcolatrice
    ''' </summary>
    ''' <remarks></remarks>
    Private oBilancia As IBilancia = Nothing
    Private nPrezzoAlKg As Decimal = 0

#End Region

#Region "New and ini"

    Public Sub New()

        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere del codice di inizializzazione dopo la chiamata a InitializeComponent()

        '###############################################
        '### Mappatura Virgola in modo DINAMICO      ###
        '### con clsSingleKeyPressed.OperCOMMA       ###
        '###############################################
        Me.btnNUM_COMMA.Tag = clsSingleKeyPressed.OperCOMMA
        ' The comma key takes its Tag from OperCOMMA, so key handlers compare against the same
        ' symbol that clsSingleKeyPressed uses.
        Me.btnNUM_COMMA.Text = clsSingleKeyPressed.OperCOMMA

        'Qui inizializzo il calcolo come: NON usato in tutte e due le modalita'
        'PROPRO per il primo utilizzo effettivo setterò una delle due modalita'
        CalcTypeOfUse(0) = DefCalcTypeOfUse.CalcUseNothing

        'Qui intercetto il comportamento di tutti i tasti...
        'in più mi assicuro che gestisca sempre la backspace...
        'collegando i componenti all'evento di click
        For Each oChildControl As Control In Me.pnlButtons.Controls
            ' BACKSPACE is skipped here and attached below, so it ends up with exactly one
            ' handler.
            If oChildControl.Tag <> "LOCK" And oChildControl.Tag <> "BACKSPACE" Then
                AddHandler oChildControl.MouseClick, AddressOf InternalButtonPressed
            End If
        Next

        'Qui la aggiungo a parte in quanto il TAG backspace non torna nella raccolta!!!
        AddHandler Me.btnBackSpace.MouseClick, AddressOf InternalButtonPressed

    End Sub

#End Region

#Region "Eventi"

#Region "Passaggio da una modalita' all'altra"
    Public Sub Link_ResetExternalControl()
        oExternalControl = Nothing
    End Sub

    ''' <summary>
    ''' When set, every display change is copied into this control's Text.
    ''' </summary>
    Private oExternalControl As Control = Nothing
    Public Sub Link_ExternalControl(ByVal oControl As Control)
        oExternalControl = oControl
    End Sub

    Public Property Bilancia() As IBilancia
        Get
            Return oBilancia
        End Get
        Set(ByVal value As IBilancia)
            oBilancia = value
        End Set
    End Property
    Public Property PrezzoAlKg() As Decimal
        Get
            Return nPrezzoAlKg
        End Get
        Set(ByVal value As Decimal)
            nPrezzoAlKg = value
        End Set
    End Property
    Public Property ScaleFactor() As SizeF
        Get
            Return oScaleFactor
        End Get

        Set(ByVal Value As SizeF)

            Dim bChanged As Boolean = False

            ' Rescaling only runs when width or height really changes, so setting the same factor
            ' again costs nothing.
            If oScaleFactor.Width <> Value.Width OrElse oScaleFactor.Height <> Value.Height Then
                bChanged = True
            End If

            oScaleFactor = Value

            Try
                '...qui faccio la scalatura degli oggetti con una reiterazione SOLO X gli OGGETTI
                '...DERIVATI da namespace ClassiInterfaccia
                If bChanged Then

                    For Each oChildControl As Control In pnlButtons.Controls
                        Try
                            ' TypeName compares the bare class name, so only clsBoxButton children
                            ' are rescaled. chkLOCK and pnlProposeValues keep their size.
                            If TypeName(oChildControl) = "clsBoxButton" Then
                                CType(oChildControl, ClassiInterfaccia.clsBoxButton).ScaleFactor = oScaleFactor

                            End If
                        Catch ex As Exception
                        End Try
                    Next

                    lblMsgCalculator.ScaleFactor = oScaleFactor
                    lblSymb.ScaleFactor = oScaleFactor

                    'Feature ADD: Adatto il testo del TXTDISPLAY al controllo
                    If oScaleFactor.Width <> 0 OrElse oScaleFactor.Height <> 0 Then

                        Try

                            ' The display font is shrunk 1 point at a time until a "#" measured at
                            ' that font fits the text box height. The font is never enlarged
                            ' again.
                            Using gr As Graphics = Me.txtDISPLAY.CreateGraphics

                            Dim fn As Font = Me.txtDISPLAY.Font
                            Dim [dim] As Single = fn.Size


                            Dim size As Size = gr.MeasureString("#", fn, txtDISPLAY.Width).ToSize

                            If size.Height > txtDISPLAY.Height Then
                                ' A size of 0 or less makes the Font constructor throw. The Catch
                                ' then ends the loop, and the last font that was set stays.
                                While size.Height > txtDISPLAY.Height And [dim] >= 0
                                    [dim] -= 1
                                    fn = New Font(txtDISPLAY.Font.FontFamily, [dim], txtDISPLAY.Font.Style)
                                    Me.txtDISPLAY.Font = New Font(txtDISPLAY.Font.FontFamily, [dim], txtDISPLAY.Font.Style)

                                    size = gr.MeasureString("#", fn, txtDISPLAY.Width).ToSize
                                End While

                            End If
                            End Using
                        Catch ex As Exception

                        End Try

                    End If

                End If
            Catch ex As Exception

            End Try

        End Set
    End Property

#End Region

#End Region

    ''' <summary>
    ''' This is the default property. The optional arguments only matter when setting: Decimali 0
    ''' gives integer input with the comma disabled.
    ''' </summary>
    Public Property CalcTypeOfUse(Optional ByVal Decimali As Integer = 0, _
                                         Optional ByVal oScalaUdm As clsScalaUDM = Nothing, _
                                         Optional ByVal oArticoloPassed As clsArticolo = Nothing) As DefCalcTypeOfUse
        Get
            Return nCalcTypeOfUse
        End Get
        Set(ByVal Value As DefCalcTypeOfUse)


            nCalcTypeOfUse = Value

            ' Clicking the display opens the number form only after a scale or currency setup
            ' turns this back on.
            lInternalCanOpenFormNumber = False

            Select Case nCalcTypeOfUse

                Case DefCalcTypeOfUse.CalcUseNothing
                    'PER ORA NON FACCIO NULLA... TANTO OGNI VOLTA CHE ANDRO' AD USARE
                    'EFFETTIVAMENTE LA CALC SETTERO DUE CAPPELLI E TUTTO MI SARA' CHIARO
                    Me.btnRESULT.Text = "="
                    lblMsgCalculator.Text = ""
                    Me.CanOpenCalcForm = False
                    oScalaUdmAssigned = Nothing


                Case DefCalcTypeOfUse.CalcUseQuantity

                    If Decimali = 0 Then
                        SetInputINTEGER()
                    Else
                        SetInputDOUBLE(Decimali)
                    End If

                    Me.btnRESULT.Text = "="

                    'Inizializzo
                    Me.Symbol = ""
                    Me.SymbolDisplayed = False
                    lblMsgCalculator.Image = Nothing

                    ' The scale is stored before the checks below; for a piece scale ("NR") or no
                    ' scale, no symbol is set from it.
                    oScalaUdmAssigned = oScalaUdm

                    'Ogni qualvolta la Scala Udm passata è Pezzo, lo imposto senza simbolo visibile nei vari controlli!!!
                    If IsNothing(oScalaUdm) OrElse oScalaUdm.Sigla.Trim.ToUpper = "NR" Then

                        'La passo come quantità prodotto
                        lblMsgCalculator.Text = "Quantità prodotto"

                        'Se non è passata faccio un controllo sull'articolo tra bilancia e non...
                        If Not IsNothing(oArticoloPassed) AndAlso oArticoloPassed.FlagBilancia Then


                            'Se l'udm nel contesto dell'articolo è bilancia visualizzo la sigla
                            If Not IsNothing(oArticoloPassed.ScalaUdm) Then
                                Symbol = oArticoloPassed.ScalaUdm.Sigla
                                SymbolDisplayed = True
                            ElseIf Not IsNothing(oScalaUdm) Then
                                Symbol = oScalaUdm.Sigla
                                SymbolDisplayed = True
                            End If

                            lInternalCanOpenFormNumber = True

                            lblMsgCalculator.Image = Nothing
                            lblMsgCalculator.ImageAlign = ContentAlignment.MiddleLeft

                            ' CanOpenCalcForm is a one-shot request: every branch of the Select
                            ' clears it after the chance to open.
                            If Me.CanOpenCalcForm Then OpenNumberForm()

                        End If

                    Else
                        ' Here oScalaUdm cannot be Nothing, since the If above took that case.
                        lblMsgCalculator.Text = "Quantità prodotto " & oScalaUdm.Sigla

                        If Not IsNothing(oArticoloPassed) AndAlso Not IsNothing(oArticoloPassed.ScalaUdm) Then
                            Symbol = oArticoloPassed.ScalaUdm.Sigla
                            SymbolDisplayed = True
                        ElseIf oScalaUdm.Sigla.Trim <> "" Then
                            Symbol = oScalaUdm.Sigla
                            SymbolDisplayed = True
                        End If

                        ' Weighing counts if the passed scale, the item's flag or the item's own
                        ' scale says so. The branches below pick the symbol in that order: item
                        ' flag, item scale, passed scale.
                        If (Not IsNothing(oScalaUdm) AndAlso oScalaUdm.Udm.Bilancia) OrElse _
                            (Not IsNothing(oArticoloPassed) AndAlso (oArticoloPassed.FlagBilancia OrElse (Not IsNothing(oArticoloPassed.ScalaUdm) AndAlso Not IsNothing(oArticoloPassed.ScalaUdm.Udm) AndAlso oArticoloPassed.ScalaUdm.Udm.Bilancia))) Then



                            If Not IsNothing(oArticoloPassed) AndAlso oArticoloPassed.FlagBilancia AndAlso Not IsNothing(oArticoloPassed.ScalaUdm) Then

                                Symbol = oArticoloPassed.ScalaUdm.Sigla
                                SymbolDisplayed = True
                                lInternalCanOpenFormNumber = True
                                lblMsgCalculator.Image = My.Resources.balance_24
                                lblMsgCalculator.ImageAlign = ContentAlignment.MiddleLeft
                                If Me.CanOpenCalcForm Then Me.OpenNumberForm()

                            ElseIf Not IsNothing(oArticoloPassed) AndAlso Not IsNothing(oArticoloPassed.ScalaUdm) AndAlso Not IsNothing(oArticoloPassed.ScalaUdm.Udm) AndAlso oArticoloPassed.ScalaUdm.Udm.Bilancia Then

                                Symbol = oArticoloPassed.ScalaUdm.Sigla
                                SymbolDisplayed = True
                                lInternalCanOpenFormNumber = True
                                lblMsgCalculator.Image = My.Resources.balance_24
                                lblMsgCalculator.ImageAlign = ContentAlignment.MiddleLeft

                                If Me.CanOpenCalcForm Then OpenNumberForm()

                            ElseIf Not IsNothing(oScalaUdm) AndAlso oScalaUdm.Udm.Bilancia Then
                                Symbol = oScalaUdm.Sigla
                                SymbolDisplayed = True
                                lInternalCanOpenFormNumber = True
                                lblMsgCalculator.Image = My.Resources.balance_24
                                lblMsgCalculator.ImageAlign = ContentAlignment.MiddleLeft

                                If Me.CanOpenCalcForm Then OpenNumberForm()

                            End If
                        End If

                    End If

                    Me.CanOpenCalcForm = False

                Case DefCalcTypeOfUse.CalcUseCurrency

                    'Forzo l'apertura del campo numerico vista la valenza della maschera
                    lInternalCanOpenFormNumber = True

                    ' Currency input always has 2 decimals and the result key reads "ok".
                    SetInputDOUBLE(Precision:=2)
                    Me.btnRESULT.Text = "ok"

                    ' The message uses the Symbol already set, so set Symbol before switching to
                    ' currency.
                    lblMsgCalculator.Text = "Valore" & IIf(Me.Symbol.Trim <> "", " in " & Me.Symbol, "")

                    If Me.CanOpenCalcForm Then OpenNumberForm()

                    Me.CanOpenCalcForm = False

                Case Else
                    Me.CanOpenCalcForm = False

            End Select
        End Set

    End Property
    Public ReadOnly Property ScalaUdmAssigned() As ClassiArticolo.ClassiArticoli.clsScalaUDM
        Get
            Return oScalaUdmAssigned
        End Get
    End Property

    ''' <summary>
    ''' Gestisce il layour del controllo mediante dei valori STATICI
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Sub SetTypeCalcView(ByVal Value As DefTypeCalcView)

        nTypeCalcView = Value

        Select Case nTypeCalcView

            Case DefTypeCalcView.Normal

                '### VISTA STANDARD SU MODO 1

                btnMINUS.Location = New Point(btnMULT.Location.X, btnNUM_06.Location.Y)

                btnPLUS.Location = New Point(btnMULT.Location.X, btnNUM_03.Location.Y)

                btnMINUS.Size = btnMULT.Size
                btnPLUS.Size = btnMULT.Size

                'Ritorno normale
                Me.Height = btnRESULT.Bottom + pnlButtons.Top

                'Img giusta
                btnSize.ImageIndex = 0

            Case DefTypeCalcView.SmallUp

                '### VISTA SLIM UP
                'Si passa quando si è aperti e si clicca il parecchia verso l'alto

                btnMINUS.Location = btnEXIT.Location
                ' Integer / gives a Double, and Size rounds it: 73 + 73/2 = 109.5, stored as 110.
                ' The minus key spans EXIT plus half of CE.
                btnMINUS.Size = New Size(btnEXIT.Width + btnCANC_CE.Width / 2, btnEXIT.Height)

                btnPLUS.Size = New Size(btnBackSpace.Width + btnCANC_CE.Width / 2, btnEXIT.Height)
                btnPLUS.Location = btnCANC_CE.Location
                ' The plus key starts at the middle of CE, so together with minus it covers the
                ' whole top row.
                btnPLUS.Left += btnCANC_CE.Width / 2

                ' CE and the other top keys stay in place, so both keys are brought forward to sit
                ' over them.
                btnMINUS.BringToFront()
                btnPLUS.BringToFront()

                'Img giusta
                btnSize.ImageIndex = 1

                'Ritorno micro
                Me.Height = btnPLUS.Bottom + pnlButtons.Top

            Case DefTypeCalcView.Collapsed

                '##VISTA di SOLO display

                btnMINUS.Location = New Point(btnMULT.Location.X, btnNUM_06.Location.Y)
                btnPLUS.Location = New Point(btnMULT.Location.X, btnNUM_03.Location.Y)

                btnMINUS.Size = btnMULT.Size
                btnPLUS.Size = btnMULT.Size

                'Ritorno normale
                Me.Height = pnlButtons.Top
                'Img giusta
                btnSize.ImageIndex = 2

            Case DefTypeCalcView.SmallDn

                '##VISTA di Slim Dn

                btnMINUS.Location = btnEXIT.Location
                btnMINUS.Size = New Size(btnEXIT.Width + btnCANC_CE.Width / 2, btnEXIT.Height)

                btnPLUS.Size = New Size(btnBackSpace.Width + btnCANC_CE.Width / 2, btnEXIT.Height)
                btnPLUS.Location = btnCANC_CE.Location
                btnPLUS.Left += btnCANC_CE.Width / 2

                btnMINUS.BringToFront()
                btnPLUS.BringToFront()

                'Img giusta
                btnSize.ImageIndex = 3

                'Ritorno micro
                Me.Height = btnPLUS.Bottom + pnlButtons.Top

        End Select

        ' The size button goes back to the top right corner after the height change, 1 pixel in
        ' from the edge.
        btnSize.Location = New Point(pnlMessages.Width - btnSize.Width - 1, 0)

    End Sub

    Public ReadOnly Property TypeCalcView() As DefTypeCalcView
        Get
            Return nTypeCalcView
        End Get
    End Property

    Private Sub btnSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSize.Click


        ' Each click moves to the next view: Normal, SmallUp, Collapsed, SmallDn, then Normal
        ' again.
        If TypeCalcView = DefTypeCalcView.Normal Then
            SetTypeCalcView(DefTypeCalcView.SmallUp)

        ElseIf TypeCalcView = DefTypeCalcView.SmallUp Then
            SetTypeCalcView(DefTypeCalcView.Collapsed)

        ElseIf TypeCalcView = DefTypeCalcView.Collapsed Then
            SetTypeCalcView(DefTypeCalcView.SmallDn)


        ElseIf TypeCalcView = DefTypeCalcView.SmallDn Then
            ' In this branch the comparison is False, and CInt(False) is 0, which is
            ' DefTypeCalcView.Normal, so the cycle closes.
            SetTypeCalcView(CInt(TypeCalcView = DefTypeCalcView.Normal))

        End If

    End Sub

    ''' <summary>
    ''' Apre il form per il numero con tutte le libertà e poi va nella modalità 
    ''' su container chi aveva chiamato...
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenNumberForm()

        ' frmCalculator gets this control, the current scale and the price per kg, and sends its
        ' keys back through ButtonPressed.
        Dim fDoNumber As New frmCalculator(Me, Bilancia, PrezzoAlKg)

        AddHandler fDoNumber.ButtonPressed, AddressOf CaptureExternalFrmCalculatorButtonPressed
        AddHandler fDoNumber.PesoTotaleChanged, AddressOf CaptureExternalFrmCalculatorPesoTotaleChanged

        ' ShowDialog blocks until the form closes. Meanwhile keys and weights arrive through the
        ' two handlers.
        fDoNumber.ShowDialog()

        RemoveHandler fDoNumber.ButtonPressed, AddressOf CaptureExternalFrmCalculatorButtonPressed
        RemoveHandler fDoNumber.PesoTotaleChanged, AddressOf CaptureExternalFrmCalculatorPesoTotaleChanged

        fDoNumber.Close()
        fDoNumber.Dispose()

        ' The scale is closed and released after every use, so the host must assign Bilancia again
        ' before the next weighing.
        If Not Bilancia Is Nothing Then
            Bilancia.CloseComunication()
            Bilancia = Nothing
        End If

        ' In currency mode closing the form commits the value as if "=" had been pressed.
        If nCalcTypeOfUse = DefCalcTypeOfUse.CalcUseCurrency Then
            AddNumberCurrentRow("=")
        End If

    End Sub

    Private Sub lblSymb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSymb.Click
        If lInternalCanOpenFormNumber Then OpenNumberForm()
    End Sub

    Private Sub txtDISPLAY_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDISPLAY.MouseClick
        If lInternalCanOpenFormNumber Then OpenNumberForm()
    End Sub

    Private Sub CaptureExternalFrmCalculatorButtonPressed(ByVal Key As String)
        ' A bare clsBoxButton serves as sender only so that InternalButtonPressed can read the key
        ' from its Tag.
        Dim btnButton As Object = New ClassiInterfaccia.clsBoxButton
        btnButton.tag = Key
        InternalButtonPressed(btnButton, Nothing)

    End Sub

    Private Sub CaptureExternalFrmCalculatorPesoTotaleChanged(ByVal Peso As Decimal, ByVal Importo As Decimal)

        RaiseEvent PesoChanged(Peso, Importo)

    End Sub


    Public Sub SetInputINTEGER()

        nDecimali = 0
        Me.btnNUM_COMMA.Enabled = False

    End Sub

    Public Sub SetInputDOUBLE(Optional ByVal Precision As Long = 2)

        Me.btnNUM_COMMA.Enabled = True
        nDecimali = Precision

    End Sub

    Public Sub SetInputRESULT_TEXT(ByVal Text As String)

        Me.btnRESULT.Text = Text

    End Sub
    Public Sub SetInputRESULT_DEFAULT_TEXT()
        Me.btnRESULT.Text = "="
    End Sub


    Public Sub SetInputALL()
        SetInputOPERATION(True)
    End Sub
    Public Sub SetInputOPERATION(ByVal Enabled As Boolean)
        Me.btnPLUS.Enabled = Enabled
        Me.btnMINUS.Enabled = Enabled
        Me.btnMULT.Enabled = Enabled
        Me.btnDIV.Enabled = Enabled
        Me.btnNUM_PLUS_MINUS.Enabled = Enabled
    End Sub

    Public Sub SetInputONLY_PLUS_MINUS()
        Me.btnPLUS.Enabled = True
        Me.btnMINUS.Enabled = True
        Me.btnMULT.Enabled = True
        Me.btnDIV.Enabled = False
        Me.btnNUM_PLUS_MINUS.Enabled = False
    End Sub

    Public Sub SetInput_BTN_PLUS_MINUS(ByVal Enabled As Boolean)
        Me.btnNUM_PLUS_MINUS.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_PLUS(ByVal Enabled As Boolean)
        Me.btnPLUS.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_MINUS(ByVal Enabled As Boolean)
        Me.btnMINUS.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_MULT(ByVal Enabled As Boolean)
        Me.btnMULT.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_DIV(ByVal Enabled As Boolean)
        Me.btnDIV.Enabled = Enabled
    End Sub

    Public Sub SetInput_BTN_CANC(ByVal Enabled As Boolean)
        Me.btnCANC.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_CANC_CE(ByVal Enabled As Boolean)
        Me.btnCANC_CE.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_RESULT(ByVal Enabled As Boolean)
        Me.btnRESULT.Enabled = Enabled
    End Sub
    Public Sub SetInput_BTN_BACKSPACE(ByVal Enabled As Boolean)
        Me.btnBackSpace.Enabled = Enabled
    End Sub
    ''' <summary>
    ''' chkLOCK and btnSize are not touched, so the mode and the view can still change while the
    ''' keys are disabled.
    ''' </summary>
    Private Sub SetCalculatorEnableDisable(ByVal Enabled As Boolean)
        Me.btnBackSpace.Enabled = Enabled
        Me.btnCANC.Enabled = Enabled
        Me.btnCANC_CE.Enabled = Enabled
        Me.btnDIV.Enabled = Enabled
        Me.btnDropDownValori.Enabled = Enabled
        Me.btnEXIT.Enabled = Enabled
        Me.btnMINUS.Enabled = Enabled
        Me.btnMULT.Enabled = Enabled
        Me.btnNUM_0.Enabled = Enabled
        Me.btnNUM_01.Enabled = Enabled
        Me.btnNUM_02.Enabled = Enabled
        Me.btnNUM_03.Enabled = Enabled
        Me.btnNUM_04.Enabled = Enabled
        Me.btnNUM_05.Enabled = Enabled
        Me.btnNUM_06.Enabled = Enabled
        Me.btnNUM_07.Enabled = Enabled
        Me.btnNUM_08.Enabled = Enabled
        Me.btnNUM_09.Enabled = Enabled
        Me.btnNUM_COMMA.Enabled = Enabled
        Me.btnNUM_PLUS_MINUS.Enabled = Enabled
        Me.btnPLUS.Enabled = Enabled
        Me.btnRESULT.Enabled = Enabled
    End Sub
    Public Sub SetCalculatorENABLED()
        SetCalculatorEnableDisable(True)
    End Sub
    Public Sub SetCalculatorDISABLED()
        SetCalculatorEnableDisable(False)
    End Sub

    ''' <summary>
    ''' Setta il valore a TextDisplay come se fosse una oLockedRowsCalculator = 1
    ''' impostando una riga aggiuntiva qualora non fosse presente.
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal Value As Decimal)

        ' Only the one-row mode takes an external value. In calc mode the call is ignored.
        If Not LockedNumberWriteToDisplay Then
            Dim oItem As clsSingleKeyPressed = Nothing

            If CalcRows.Count > 0 Then
                oItem = GetLastItemDisplay()
            Else
                oItem = AddRowToDisplay("+")
            End If

            oItem.Value = Value

            Me.TextDisplay = oItem.Value.ToString

        End If
    End Sub

#Region "Please put it in a ChildRegion"

    ''' <summary>
    ''' Rimuove qualsiasi numero presente al momento su calc. 
    ''' N.B. Solo quelli AGGIUNTI con il metodo SetValue!!!
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ResetValue()

        ' The field and txtDISPLAY are set directly, bypassing TextDisplay. So no TotalChanged or
        ' RowsCleared is raised, and the external control is not updated.
        oLockedRowsCalculator.Clear()
        cTextDisplay = ""
        Me.txtDISPLAY.Text = cTextDisplay
        Me.txtDISPLAY.SelectedText = ""
        cLastVirgola = ""

    End Sub

    Public Sub SelectAllValueOnDisplay()
        Me.txtDISPLAY.SelectAll()
    End Sub

    Public Property CanOpenCalcForm() As Boolean
        Get
            Return lCanOpenCalcForm
        End Get
        Set(ByVal Value As Boolean)
            lCanOpenCalcForm = Value
        End Set
    End Property

    Public Sub ResetListProposedValues()

        Me.oProposeValues.Clear()

        ' Click handlers are removed before the labels are cleared, so no removed label still
        ' calls CaptureProposedLabelClick.
        If Me.pnlProposeValues.Controls.Count > 0 Then
            For Each oChildControl As Control In Me.pnlProposeValues.Controls
                RemoveHandler DirectCast(oChildControl, Label).Click, AddressOf CaptureProposedLabelClick

            Next

        End If

        Dim oOldLabels(Me.pnlProposeValues.Controls.Count - 1) As Control
        Me.pnlProposeValues.Controls.CopyTo(oOldLabels, 0)
        Me.pnlProposeValues.Controls.Clear()

        For Each oOldLabel As Control In oOldLabels
            Dim oOldFont As Font = oOldLabel.Font
            oOldLabel.Dispose()
            oOldFont.Dispose()
        Next

        btnDropDownValori.Enabled = oProposeValues.Count > 0
        btnDropDownValori.Visible = btnDropDownValori.Enabled

    End Sub
    Public Sub AddValueToPropose(ByVal Value As Decimal)

        ' The key is the value's text, so repeated values are skipped. Decimal keeps its scale, so
        ' 1.5 and 1.50 give "1.5" and "1.50" and both are added.
        If Not oProposeValues.Contains(Value.ToString.Trim) Then
            Me.oProposeValues.Add(Value, Value.ToString.Trim)

            Dim lbl As New Label
            lbl.Font = New Font(Me.Font.FontFamily, 16, System.Drawing.FontStyle.Regular)

            ' With nDecimali = 2 the format is "#,##0.00", so 1234.5 shows as 1,234.50 with
            ' current culture separators, plus " " and the symbol if one is set.
            lbl.Text = Format(Value, "#,##0" & IIf(nDecimali = 0, "", "." & Space(nDecimali).Replace(" ", "0"))) & IIf(Me.Symbol.Trim = "", "", " " & Me.Symbol)

            lbl.Tag = Value
            lbl.TextAlign = ContentAlignment.MiddleRight
            lbl.Dock = DockStyle.Top
            lbl.ForeColor = Color.WhiteSmoke
            lbl.BackColor = Color.Transparent

            ' The minimum height is the measured text height plus 1, so docked labels never clip
            ' their text.
            lbl.MinimumSize = New Size(0, TextRenderer.MeasureText(lbl.Text, lbl.Font).Height + 1)

            pnlProposeValues.Controls.Add(lbl)
            lbl.Visible = True

            ' A Top-docked control brought to the front docks last, so each new label sits below
            ' the earlier ones and the list keeps insertion order.
            lbl.BringToFront()
            AddHandler lbl.Click, AddressOf CaptureProposedLabelClick

        End If

        btnDropDownValori.Enabled = oProposeValues.Count > 0
        btnDropDownValori.Visible = btnDropDownValori.Enabled
    End Sub

    Private Sub CaptureProposedLabelClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            For Each lbl As Label In pnlProposeValues.Controls
                lbl.BackColor = Color.Transparent
            Next


            Dim fore As Color = SystemColors.Control
            Dim foreColor50 As Color = Color.FromArgb(128, fore.R, fore.G, fore.B)

            Dim lblClicked As Label = DirectCast(sender, Label)

            Dim Value As Decimal = lblClicked.Tag

            lblClicked.BackColor = foreColor50
            Me.Refresh()
            ' The UI thread blocks for 250 ms so the highlight drawn by Refresh stays visible
            ' before the panel closes. No input is handled meanwhile.
            Thread.Sleep(250)

            CloseProposedValues()
            ' SetValue does nothing in calc mode, so there a picked value only closes the list.
            SetValue(Value)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnDropDownValori_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDropDownValori.Click

        If pnlProposeValues.Visible Then
            CloseProposedValues()
        Else
            OpenProposedValues()
        End If
    End Sub
    Private Sub CloseProposedValues()
        pnlProposeValues.Visible = False
    End Sub
    Private Sub OpenProposedValues()
        pnlProposeValues.Visible = True
        pnlProposeValues.Dock = DockStyle.Fill
        pnlProposeValues.BringToFront()
    End Sub

#End Region

    ''' <summary>
    ''' Ritorna il valore del controllo nella modalita' CalculatorView
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CalcValue() As Decimal
        Get
            Return Total(False)
        End Get
    End Property

#Region "Custom Proprieties Only Here!"

    ''' <summary>
    ''' Gestisce il testo del display in modo Classico
    ''' </summary>
    ''' <remarks></remarks>
    Private Property TextDisplay() As String

        Get
            Return cTextDisplay
        End Get
        Set(ByVal Value As String)

            cTextDisplay = Value
            txtDISPLAY.Text = cTextDisplay

            ' The event carries the total of all rows, not the text just shown; after an operator
            ' key the display shows Total(True) while this reports Total(False).
            Try
                RaiseEvent TotalChanged(CalcValue)
            Catch ex As DivideByZeroException

            End Try

            If Not oExternalControl Is Nothing Then
                Try
                    ' The linked control only mirrors the display text. Any failure setting it is
                    ' ignored.
                    oExternalControl.Text = txtDISPLAY.Text
                Catch ex As Exception

                End Try
            End If

        End Set
    End Property


    ''' <summary>
    ''' Quando True indica che stiamo inserendo realmente un valore nel TextDisplay
    ''' </summary>
    ''' <remarks></remarks>
    Public Property LockedNumberWriteToDisplay() As Boolean

        Get
            Return lLockedNumberWriteToDisplay
        End Get

        Set(ByVal Value As Boolean)

            lLockedNumberWriteToDisplay = Value

            'Tengo presente il totale...
            Dim nTot As Decimal = 0

            ' If the total throws, for example on a division by zero, nTot stays 0 and every row
            ' is dropped without being replaced.
            Try
                nTot = CalcValue
            Catch ex As Exception

            End Try


            ' Switching mode collapses all rows into one "+" row holding the running total. Rows
            ' +5, *3 become a single row +15; with a total of 0 no row is added.
            CalcRows.Clear()
            DisableMultiRowButtons()
            RaiseEvent RowsCleared(Me)

            If nTot Then
                ' AddRowToDisplay sees the new mode here, so in calc mode × and ÷ are enabled
                ' again straight after DisableMultiRowButtons.
                AddRowToDisplay("+")
                GetLastItemDisplay().Value = nTot
            End If

            If Value Then

                RaiseEvent EnterCalcMode(Me)

            Else
                RaiseEvent ExitCalcMode(Me)
            End If


        End Set

    End Property

    ''' <summary>
    ''' Gestisce gli elementi presenti con modalita' CalculatorView
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CalcRows() As Collection
        Get
            Return oLockedRowsCalculator
        End Get
        Set(ByVal Value As Collection)

            ' Assigning a new collection replaces the reference; the old rows are not copied.
            oLockedRowsCalculator = Value

            RaiseEvent RowsCleared(Me)

        End Set
    End Property

    ''' <summary>
    ''' Rappresenta il totale delle righe presenti in oLockedRowsCalculator
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Total(ByVal NotLast As Boolean) As Decimal
        Get

            Dim CalcTotal As Decimal = 0

            Dim bFirst As Boolean = True
            Dim nItem As Long = 0

            For Each oItem As clsSingleKeyPressed In CalcRows

                nItem += 1

                ' With NotLast True the last row is left out; an operator key has just opened it
                ' with value 0. Rows +10 then *0 give Total(True) = 10, while Total(False) gives
                ' 0.
                If Not NotLast Or nItem < CalcRows.Count Then


                    ' Rows are applied left to right with no precedence: +2, +3, *4 gives (2+3)*4
                    ' = 20. A first row keyed * or / adds nothing, so the total starts from 0.
                    If bFirst Then
                        bFirst = False

                        CalcTotal = 0


                        Select Case oItem.Key
                            Case "+"
                                CalcTotal += oItem.Value
                            Case "-"
                                CalcTotal -= oItem.Value
                        End Select

                    Else

                        Select Case oItem.Key
                            Case "+"
                                CalcTotal += oItem.Value
                            Case "-"
                                CalcTotal -= oItem.Value
                            Case "*"
                                CalcTotal *= oItem.Value
                            Case "/"
                                ' Decimal division by a zero row throws DivideByZeroException to
                                ' the caller of Total.
                                CalcTotal /= oItem.Value
                        End Select

                    End If

                End If

            Next

            Return CalcTotal

        End Get
    End Property

    ''' <summary>
    ''' Restituisce il totale in modo Stringa con FORMATZIONE monetaria
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TotalDisplay(ByVal NotLast As Boolean) As String
        Return GetValueStringFormat(Total(NotLast))
    End Function

    Private Function GetValueStringFormat(ByVal nValue As Decimal) As String

        Dim cValue As String = ""
        Dim nDecimals As Integer = 0


        cValue = nValue.ToString
        If cValue.LastIndexOf(clsSingleKeyPressed.OperCOMMA) >= 0 Then
            nDecimals = cValue.Substring(cValue.LastIndexOf(clsSingleKeyPressed.OperCOMMA) + 1).Length
        End If

        If nDecimals > 0 Then
            Return Format(nValue, "#,##0." & Space(nDecimals).Replace(" ", "0"))
        Else
            Return Format(nValue, "#,##0")
        End If

    End Function

    Public Property SymbolDisplayed() As Boolean
        Get
            Return Me.lblSymb.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' The Visible getter of a WinForms control is also False while the control or a parent
            ' is not shown, so SymbolDisplayed can read False right after being set True.
            Me.lblSymb.Visible = Value
            RaiseEvent SymbolVisibleChanged(Value)
        End Set
    End Property
    Public Property Symbol() As String
        Get
            Return Me.lblSymb.Text
        End Get
        Set(ByVal Value As String)
            Me.lblSymb.Text = Value
            Me.txtDISPLAY.Refresh()

            RaiseEvent SymbolChanged(Value)

        End Set
    End Property

    ''' <summary>
    ''' Toglie lo stato (Check) a tutti gli ultimi tasti premuti
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HideLastPressed()

        For Each oChildControl As Control In Me.pnlButtons.Controls
            ' Children that are not clsBoxButton, such as pnlProposeValues, fail the cast and are
            ' skipped by the Catch.
            If (oChildControl.Tag <> "LOCK") Then
                Try
                    DirectCast(oChildControl, ClassiInterfaccia.clsBoxButton).LastPressed = False
                Catch ex As Exception

                End Try
            End If
        Next

    End Sub
    Private Sub HotLastPressed(ByVal sender As Object)
        Try
            DirectCast(sender, ClassiInterfaccia.clsBoxButton).LastPressed = True
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Questo gestisce internamente la pressione dei tasti senza usare gli EVENTI; 
    ''' esso invoca i due tipi di metodi (LockedNumber, !LockedNumber)
    ''' andando a scaricare gli oggetti coinvolti...
    ''' Lanciando okkio l'ultimo evento generale!!!
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InternalButtonPressed(ByVal sender As Object, ByVal e As MouseEventArgs)

        Try
            Dim cLbl As String = DirectCast(sender, Control).Tag

            Try
                ' Only keys with HotWhenPressed take the highlight. C, CE and backspace have it
                ' False, so the previous key stays highlighted.
                If DirectCast(sender, ClassiInterfaccia.clsBoxButton).HotWhenPressed Then
                    HideLastPressed()
                    HotLastPressed(sender)
                End If
            Catch ex As Exception

            End Try

            'Qui faccio una distinzione nel modo classico
            'INTERCETTO la VIRGOLA... che va messa una sola volta!!!
            If LockedNumberWriteToDisplay Then
                ' Any key other than a digit or separator cancels a separator still pending in
                ' cLastVirgola.
                If Not (IsNumeric(cLbl) Or cLbl = clsSingleKeyPressed.OperCOMMA Or cLbl = clsSingleKeyPressed.OperPOINT) Then
                    cLastVirgola = ""
                End If

                AddNumberCurrentRow(cLbl)

                'qui intercetta e gestisce un elemento per volta
                RaiseEvent KeyPressed(cLbl, True)

            Else

                If Not (IsNumeric(cLbl) Or cLbl = clsSingleKeyPressed.OperCOMMA Or cLbl = clsSingleKeyPressed.OperPOINT) Then
                    cLastVirgola = ""
                End If

                AddNumberToDisplayOneRowFix(cLbl)

                'qui intercetta e gestisce un elemento per volta
                RaiseEvent KeyPressed(cLbl, False)

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Con evento KeyPressed mi fa capire quale tasto premuto
    ''' </summary>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Private Sub AddNumberToDisplayOneRowFix(ByVal key As String)

        Dim itemDisplay As clsSingleKeyPressed = Nothing
        Dim bAddNumber As Boolean = True

        If IsNumeric(key) Or key = clsSingleKeyPressed.OperCOMMA Or key = clsSingleKeyPressed.OperPOINT Then
            'gestione numerica

            If CalcRows.Count > 0 Then
                itemDisplay = GetLastItemDisplay()
            Else
                itemDisplay = AddRowToDisplay("+")
            End If

            'qui gestisco una eventuale SELEZIONE dell'utente, quindi non testo su TUTTO
            If Me.txtDISPLAY.SelectedText = Me.txtDISPLAY.Text Then

                Me.txtDISPLAY.SelectionStart = 0
                Me.txtDISPLAY.SelectionLength = 0

                bAddNumber = True

                itemDisplay.Text = ""
                itemDisplay.Value = 0


            ElseIf IsNumeric(key) And nDecimali > 0 Then
                'qui poi dovrebbe funzionare anche il controllo decimale x TUTTI i tasti
                'se controllo OK (dimensione OK)
                bAddNumber = itemDisplay.CurrentDecimalPrecision < nDecimali

            End If


            If bAddNumber Then

                If key = clsSingleKeyPressed.OperCOMMA Or key = clsSingleKeyPressed.OperPOINT Then
                    cLastVirgola = key
                ElseIf cLastVirgola.Trim <> "" Then
                    'nElimino il numero se è !="virgola" ...
                    cLastVirgola = ""
                    itemDisplay.Text = itemDisplay.Text.Substring(0, itemDisplay.Text.Length - 1)
                Else
                    'Quello che clicca è un numero...
                    cLastVirgola = ""
                End If

            End If


            If bAddNumber Then


                itemDisplay.AddKeyToValue(key)

                'Qui alzo un evento so che quello è un elemento iniziale!!!

                RaiseEvent RowUpdatedToDisplay(itemDisplay)

                'qui gestisco il display TOTALE

                Me.TextDisplay = itemDisplay.Display
            End If

        ElseIf key = "BACKSPACE" Then

            If CalcRows.Count > 0 Then
                itemDisplay = GetLastItemDisplay()
                itemDisplay.RemoveUnitDigit()

                'Qui alzo un evento so che sto aggiornando lo stesso elemento!!!

                RaiseEvent RowUpdatedToDisplay(itemDisplay)

                'qui gestisco il display TOTALE

                Me.TextDisplay = itemDisplay.Display

            End If

        ElseIf key = "CANC" Then

            If CalcRows.Count > 0 Then
                itemDisplay = GetLastItemDisplay()
                ' In one-row mode C zeroes the last row but keeps it. In calc mode C removes every
                ' row.
                itemDisplay.Value = 0

                'Qui alzo un evento so che sto aggiornando lo stesso elemento!!!
                RaiseEvent RowUpdatedToDisplay(itemDisplay)


                'qui gestisco il display TOTALE
                Me.TextDisplay = itemDisplay.Display
            End If

        End If

    End Sub

    Private Sub DebugMsg(ByVal cMsg As String)

    End Sub


    Private Sub AddNumberCurrentRow(ByVal Key As String)

        Dim itemDisplay As clsSingleKeyPressed = Nothing

        Dim bAddNumber As Boolean = True

        If IsNumeric(Key) Or Key = clsSingleKeyPressed.OperCOMMA Or Key = clsSingleKeyPressed.OperPOINT Then
            'gestione numerica

            If CalcRows.Count > 0 Then
                itemDisplay = GetLastItemDisplay()
            Else
                itemDisplay = AddRowToDisplay("+")
            End If

            'qui poi dovrebbe funzionare anche il controllo decimale x TUTTI i tasti
            'se controllo OK (dimensione OK)
            If IsNumeric(Key) And nDecimali > 0 Then
                bAddNumber = itemDisplay.CurrentDecimalPrecision < nDecimali
            End If

            '###############################
            '### Gestione Punto e Virgola
            '### METODO DINAMICO Versione 1.0
            '### Sblocco tutti quelli prima!!!
            '###############################

            If Key = clsSingleKeyPressed.OperCOMMA Or Key = clsSingleKeyPressed.OperPOINT Then
                cLastVirgola = Key
            ElseIf cLastVirgola.Trim <> "" Then
                'nElimino il numero se è !="virgola" ...
                cLastVirgola = ""
                itemDisplay.Text = itemDisplay.Text.Substring(0, itemDisplay.Text.Length - 1)
            Else
                'Quello che clicca è un numero...
                cLastVirgola = ""
            End If

            If bAddNumber Then

                itemDisplay.AddKeyToValue(Key)

                'Qui alzo un evento so che quello è un elemento iniziale!!!
                RaiseEvent RowUpdatedToDisplay(itemDisplay)

                'qui gestisco il display TOTALE

                Me.TextDisplay = itemDisplay.Display

            End If


        ElseIf Key = "+/-" Then

            If CalcRows.Count > 0 Then
                itemDisplay = GetLastItemDisplay()

                ' A row keyed * or / also turns into "+" when the sign is toggled.
                If itemDisplay.Key = "-" Then
                    itemDisplay.Key = "+"
                ElseIf itemDisplay.Key = "+" Then
                    itemDisplay.Key = "-"
                Else
                    itemDisplay.Key = "+"
                End If

                'Qui alzo un evento so che sto aggiornando lo stesso elemento!!!
                RaiseEvent RowUpdatedToDisplay(itemDisplay)
                'qui gestisco il display TOTALE
                Me.TextDisplay = itemDisplay.Display


            Else
                ' With no rows, +/- starts a "-" row with value 0.
                itemDisplay = AddRowToDisplay("-")

                'Qui alzo un evento so che quello è un elemento iniziale!!!
                RaiseEvent RowUpdatedToDisplay(itemDisplay)
                'qui gestisco il display TOTALE
                Me.TextDisplay = itemDisplay.Display

            End If

        ElseIf Key = "CANC" Then

            oLockedRowsCalculator.Clear()

            RaiseEvent RowsCleared(Me)
            TextDisplay = TotalDisplay(False)

        ElseIf Key = "CANC_CE" Then

            If CalcRows.Count > 0 Then

                ' Collection positions start at 1, so Count is the last row.
                CalcRows.Remove(CalcRows.Count)
                RaiseEvent RowsCleared(Me)

            End If

            TextDisplay = TotalDisplay(False)

        ElseIf Key = "BACKSPACE" Then

            If CalcRows.Count > 0 Then
                itemDisplay = GetLastItemDisplay()
                itemDisplay.RemoveUnitDigit()

                'Qui alzo un evento so che sto aggiornando lo stesso elemento!!!

                RaiseEvent RowUpdatedToDisplay(itemDisplay)


                'qui gestisco il display TOTALE

                Me.TextDisplay = itemDisplay.Display
            End If

        ElseIf Key = "=" Then

            TextDisplay = TotalDisplay(False)

            ' "=" raises ExitCalcMode without changing LockedNumberWriteToDisplay, so the rows and
            ' the mode stay as they are.
            Me.ChkLockChecked = False
            ResetListProposedValues()

            RaiseEvent ExitCalcMode(Me)

        ElseIf Key = "EXIT" Then

            Me.ChkLockChecked = False
            ResetListProposedValues()

            ' SetValue runs before ResetValue; it only writes when not in calc mode, and
            ' ResetValue then clears the rows either way.
            SetValue(0)
            ResetValue()

            RaiseEvent ExitCalcModeCancel(Me)
        Else

            ' An operator key opens a new row with that key and value 0. The display shows the
            ' total of the rows before it.
            itemDisplay = AddRowToDisplay(Key)

            itemDisplay.AddKeyToValue(Key)

            'Qui alzo un evento so che quello è un elemento iniziale!!!
            RaiseEvent RowUpdatedToDisplay(itemDisplay)
            'qui gestisco il display TOTALE

            Me.TextDisplay = TotalDisplay(True)
        End If

    End Sub

    Private Function AddRowToDisplay(ByVal Key As String) As clsSingleKeyPressed

        ' The index is Count + 1, which matches the row's 1-based position in the Collection.
        Dim nIndex As Long = Me.CalcRows.Count + 1

        Dim oItem As New clsSingleKeyPressed(Key, 0, nIndex)
        CalcRows.Add(oItem, Nothing)

        'Qui poi decido se abilitare o meno la gestione di MULT / DIV
        If LockedNumberWriteToDisplay Then EnableMultiRowButtons()
        RaiseEvent RowAddedToDisplay(oItem)

        Return oItem

    End Function

    Private Sub DisableMultiRowButtons()
        btnDIV.Enabled = False
        btnMULT.Enabled = False
    End Sub

    Private Sub EnableMultiRowButtons()
        btnDIV.Enabled = True
        btnMULT.Enabled = True
    End Sub

    Private Function GetLastItemDisplay() As clsSingleKeyPressed
        ' This throws on an empty collection, so every caller checks Count first.
        Return oLockedRowsCalculator.Item(oLockedRowsCalculator.Count)
    End Function

    Public Sub DisplayDIV()

        btnEXIT.Visible = False
        ' Backspace must move before CE, because it takes CE's old Left. CE then takes EXIT's
        ' place.
        Me.btnBackSpace.Left = Me.btnCANC_CE.Left
        Me.btnCANC_CE.Left = Me.btnEXIT.Left

        btnDIV.Top = btnBackSpace.Top
        ' ÷ takes backspace's old spot at the top right, sized like ×.
        btnDIV.Left = btnMULT.Left
        btnDIV.Width = btnMULT.Width
        btnDIV.Height = btnCANC.Height
        btnDIV.Visible = True
        btnDIV.BringToFront()

    End Sub

    Private Sub chkLOCK_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLOCK.CheckedChanged
        Me.ChkLockChecked = chkLOCK.Checked
        ' Setting LockedNumberWriteToDisplay always rebuilds the rows, even when the checked state
        ' is unchanged.
        Me.LockedNumberWriteToDisplay = chkLOCK.Checked

    End Sub

    Private Property ChkLockChecked() As Boolean

        Get
            Return lChkLockChecked
        End Get
        Set(ByVal Value As Boolean)
            lChkLockChecked = Value
        End Set
    End Property

#End Region

End Class
End Namespace
