Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli


Partial Public Class frmEditArticolo
    Inherits ClassiInterfaccia.frmBase

    Dim LoadingArticolo As Boolean = False

    Dim lFirstAskDescrChanged As Boolean = False
    Dim lChangeSconto As Boolean = False 'serve per usare gli sconti nell'engine
    Dim dNowEditArticolo As DateTime = DateTime.MinValue 'serve per usare gli sconti nell'engine
    Dim nMaxNewListino As Long = 0
    Dim lInBarCode As Boolean = False
    Dim lOldFlagGiacenza As Boolean = False
    Dim oRestoreOriginalSizeControls As New Collections.SortedList
    Dim lOpenViewkeyboard As Boolean = False 'serve per aprire la tastiera a video quando apro la scheda articolo
    'tutti i filiali sono abilitati a ricevere l'articolo?
    Dim lFilialiAbilitate As Boolean = False
    'Scarico immediato della merce sul magazzino proprietario
    Dim lProprietaGeneraliScaricoImmediato As Boolean = False
    Dim lInitializing As Boolean = True
    Dim lOpeningDettaglioListino As Boolean = False
    Dim nArrotondamentoVEN As Decimal = -1
    Dim nArrotondamentoACQ As Decimal = -1
    Dim lProponiGrigliaListiniFiliali As Boolean = False
    Dim lGridPropertiesExpanded As Boolean = False

    Dim lCheckModelloVuoto As Boolean = False

    'se true replica il valore dell'attributo recuperato dal campo in modo sincrono su tutte le varianti
    Dim ReplicaPerProprieta As Boolean = False

    Public CostoLordoProposto As Decimal = 0

    Dim nTotLordoComponenti As Decimal = 0
    Dim nTotNettoComponenti As Decimal = 0


    Public Sub New(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Connection As Priradex.Data.IConnection)
        ' lInitializing is True only while InitializeComponent runs, so code that checks it can
        ' tell designer setup from later user changes.
        lInitializing = True
        ' La chiamata è richiesta dalla finestra di progettazione.
        InitializeComponent()
        lInitializing = False
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oOriginalSize = Size
        Me.Connection = Connection
        dNowEditArticolo = GetSysDate()
        InitForm()
        lFirstAskDescrChanged = False
        Me.Articolo = Articolo
        Me.usrEditFlagMacroArticolo.Connection = Connection
        Me.usrEditFlagMacroArticolo.Articolo = Me.Articolo
        InitFlagScaricoImmediato()
        InitFilialiAbilitate()
        SetToolTipEditArticolo()
    End Sub

    Public Sub New(ByVal IdArticolo As Long, ByVal Connection As Priradex.Data.IConnection)
        lInitializing = True
        ' La chiamata è richiesta dalla finestra di progettazione.

        Dim oWait As New ClassiInterfaccia.frmWaitMessage
        ' The wait message is shown before InitializeComponent so it is already visible while the
        ' designer controls are built and the item is read from the database.
        oWait.Title = "Caricamento..."
        oWait.Message = "Caricamento..."
        oWait.Show()
        ' DoEvents lets the wait window paint before the rest of the constructor blocks the UI
        ' thread; without it the window would appear blank until loading ends.
        Application.DoEvents()
        Try
        ' Each step adds a distinct key; Dictionary.Add throws on a duplicate key, so a new step
        ' needs a new name.
        Dim _Stopwatch As New Dictionary(Of String, TimeSpan)
        Dim d As Date = Date.Now

        d = Date.Now

        InitializeComponent()
        _Stopwatch.Add("InitializeComponent", Date.Now - d)

        d = Date.Now
        lInitializing = False
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oOriginalSize = Size
        Me.Connection = Connection
        dNowEditArticolo = GetSysDate()
        InitForm()
        lFirstAskDescrChanged = False
        _Stopwatch.Add("InitForm", Date.Now - d)
        d = Date.Now

        ' Building the item and wiring the flag control happen inside this block so that a failure
        ' here still reaches the lines that close the wait message.
        Try

            oOriginalSize = Size

            Me.Connection = Connection
            dNowEditArticolo = GetSysDate()
            _Stopwatch.Add("Sysdate", Date.Now - d)
            d = Date.Now
            Dim _articolo As New ClassiArticolo.ClassiArticoli.clsArticolo(IdArticolo, Me.Connection, True)
            _Stopwatch.Add("Articolo", Date.Now - d)
            d = Date.Now
            ' Me.Articolo must be set before the flag control reads it, otherwise that control
            ' would get the previous item.
            Me.Articolo = _articolo
            _Stopwatch.Add("Set Articolo a form", Date.Now - d)
            d = Date.Now

            Me.usrEditFlagMacroArticolo.Connection = Connection
            Me.usrEditFlagMacroArticolo.Articolo = Me.Articolo
            lFirstAskDescrChanged = False
            InitFlagScaricoImmediato()
            InitFilialiAbilitate()
            SetToolTipEditArticolo()
            _Stopwatch.Add("Altro", Date.Now - d)
            d = Date.Now
        Catch ex As Exception
            BoxMsgBox.Message(False, ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Finally
        ' Close and Dispose run in the Finally block, so the wait message is removed whether or not
        ' the item loaded.
        oWait.Close()
        oWait.Dispose()
        End Try
    End Sub


    Private Sub frmEditArticolo_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The flag is cleared on first activation, so the on-screen keyboard is opened at most
        ' once per form; later activations only put focus on the description.
        If lOpenViewkeyboard Then
            lOpenViewkeyboard = False
            ' When the keyboard is turned on here, focus goes to the category combo instead of the
            ' description.
            If ViewKeyboard = False Then
                ViewKeyboard = True
                cmbCATEGORIA.Select()
            Else
                txtDESCR.Select()
            End If
        Else
            txtDESCR.Select()
        End If

        Me.BringToFront()

    End Sub

    Private Sub frmEditArticolo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The expand button is needed only when the grid does not fit the panel in either
        ' dimension; for example, a 600x200 grid in a 500x300 panel is too wide, so the button is
        ' shown.
        If Me.pnlProperties.Visible = True Then

            If Me.GridModello.GetFullSize.Width > Me.pnlProperties.Width OrElse
                        Me.GridModello.GetFullSize.Height > Me.pnlProperties.Height Then
                Me.btnOpenCloseProperties.Visible = True
            Else
                Me.btnOpenCloseProperties.Visible = False
            End If
            ShowGridModelloShort()
        End If
        ' The proposed supplier is applied in Shown, after all controls are created and laid out,
        ' rather than in the constructor.
        If Me.FornitoreProposto IsNot Nothing Then
            ImpostaFornitore(Me.FornitoreProposto.IdAnagrafica, Me.FornitoreProposto.Descr, False)
        End If
        Me.BringToFront()

    End Sub

End Class
