' Runs a storicizzazione job on a worker thread and shows its progress in a text box. On first
' activation a timer starts the work, and Storicizza spawns a thread that runs clsStoricizza with
' its events wired to this form. Each event ends in AddMessage, which moves the update onto the UI
' thread. Only the end and error events enable the close button, so the user can leave only after
' the job reports that it finished or failed.
Imports Priradex.Data

Public Class frmStoricizza

    ''' <summary>
    ''' The signature matches AddMessage so the method can call itself again on the UI thread.
    ''' </summary>
    Private Delegate Sub DelegateAddMessage(ByVal Message As String, ByVal EnabledButton As Boolean)

    Private oConnection As IConnection = Nothing
    Private lFirstActivation As Boolean = False
    Private lCheckScaricoVendite As Boolean = True

    Private lWorking As Boolean = False

    Public Sub New(ByVal Connection As IConnection, ByVal lCheckScarico As Boolean)
        InitializeComponent()
        oConnection = Connection
        lCheckScaricoVendite = lCheckScarico
    End Sub

    Private Sub frmStoricizza_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The flag lets only the first activation start the timer; later activations, such as
        ' focus coming back to the form, do nothing.
        If lFirstActivation = False Then
            lFirstActivation = True
            TimerStart.Start()
        End If
    End Sub

    Private Sub TimerStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStart.Tick
        TimerStart.Stop()
        AddMessage("Avvio storicizzazione...", False)
        Storicizza()
    End Sub

    Private Sub Storicizza()
        Dim THR As System.Threading.Thread

        lWorking = True
        THR = New System.Threading.Thread(AddressOf StoricizzaInternal)
        THR.Start()
    End Sub

    Private Sub StoricizzaInternal()
        Dim oStoricizza As New ClassiArticolo.ClassiArticoli.clsStoricizza(oConnection)

        ' AddHandler
        AddHandler oStoricizza.StoricizzazioneStarted, AddressOf CaptureStoricizzaStarted
        AddHandler oStoricizza.StoricizzazioneEnded, AddressOf CaptureStoricizzaEnded
        AddHandler oStoricizza.StoricizzazioneError, AddressOf CaptureStoricizzaError
        AddHandler oStoricizza.StoricizzazioneMessageChanged, AddressOf CaptureStoricizzaMessage

        ' The call runs synchronously on this worker thread, so the event handlers also fire here
        ' and not on the UI thread.
        oStoricizza.Storicizza(lCheckScaricoVendite)

        ' RemoveHandler
        RemoveHandler oStoricizza.StoricizzazioneStarted, AddressOf CaptureStoricizzaStarted
        RemoveHandler oStoricizza.StoricizzazioneEnded, AddressOf CaptureStoricizzaEnded
        RemoveHandler oStoricizza.StoricizzazioneError, AddressOf CaptureStoricizzaError
        RemoveHandler oStoricizza.StoricizzazioneMessageChanged, AddressOf CaptureStoricizzaMessage

        lWorking = False
    End Sub

    Private Sub CaptureStoricizzaStarted(ByVal oStoricizza As ClassiArticolo.ClassiArticoli.clsStoricizza)
        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Storicizzazione Avviata..."), False)
    End Sub

    Private Sub CaptureStoricizzaEnded(ByVal oStoricizza As ClassiArticolo.ClassiArticoli.clsStoricizza)
        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Storicizzazione Terminata."), True)
    End Sub

    Private Sub CaptureStoricizzaError(ByVal oStoricizza As ClassiArticolo.ClassiArticoli.clsStoricizza, ByVal ex As Exception)
        AddMessage(ClassiInterfaccia.clsCulturMessages.Translate("Errore durante la storicizzione:"), True)
        AddMessage(ex.Message.ToString, True)
    End Sub

    Private Sub CaptureStoricizzaMessage(ByVal oStoricizza As ClassiArticolo.ClassiArticoli.clsStoricizza, ByVal Message As String)
        AddMessage(Message, False)
    End Sub

    Private Sub AddMessage(ByVal Message As String, ByVal EnabledButton As Boolean)
        Dim DelAddMessage As DelegateAddMessage

        ' Events come from the worker thread. Invoke runs this method again on the UI thread and
        ' blocks the worker until the text box update finishes.
        If Me.InvokeRequired Then
            DelAddMessage = New DelegateAddMessage(AddressOf AddMessage)
            Me.Invoke(DelAddMessage, New Object() {Message, EnabledButton})
        Else
            txtMsgStorage.Text &= Message & vbCrLf
            ' Collapsing the selection and putting the caret at the end makes ScrollToCaret show
            ' the newest line.
            txtMsgStorage.SelectionLength = 0
            txtMsgStorage.SelectionStart = txtMsgStorage.Text.Length
            txtMsgStorage.ScrollToCaret()
            txtMsgStorage.Refresh()
            Me.Refresh()
            btnEnd.Enabled = EnabledButton
        End If
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ' Setting DialogResult closes the form when it was shown with ShowDialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
