' Sets up the function menu form and decides which of its buttons are available. The constructor
' stores the printer list, keyboard, connection, operator and client PC. It also sets the starting
' state of the print-comande checkbox from a client property and a volatile station property. On
' first activation the buttons are set up through InitButtonsFromStampanti without super-user
' rights. The unlock button asks for a login and calls InitButtonsFromStampanti again, either as
' super user or for the operator who logged in.
Imports ClassiInterfaccia.Forms.Layout
Imports ClassiInterfaccia

Imports Priradex.Data

Imports ClassiArticolo.ClassiArticoli

Imports ClassiGestionePosti

Imports Printers
Imports HardwareInterfaces
Imports ClassiInterfaccia.Forms.Printing
Imports ClasseOperatore.Simboli
Imports ClassiArticolo
Imports ClasseOperatore


Namespace EvBox
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase

    Dim cSelection As String = ""
    ''' <summary>
    ''' Set to True in the constructor so the Activated handler runs the button setup once.
    ''' </summary>
    Dim lFirstActivation As Boolean = False
    Dim lLayoutSX As Boolean = False

    Dim oListaStampantiDisponibili As New SortedList


    Dim nIdPrinterScontrino As Long = 0
    Dim lPrinterFiscale As Boolean = False

    Dim cOperazione As String = ""

    Sub New(ByVal ListaStampanti As SortedList, ByVal Tastiera As clsTastiera, _
            ByVal Connection As IConnection, ByVal oOperatore As clsOperatoreBox, ByVal oClientPC As ClientPC)


        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Me.oListaStampantiDisponibili = ListaStampanti
        oTastiera = Tastiera
        oConnection = Connection
        Me.oOperatore = oOperatore
        Me.oClientPC = oClientPC

        lFirstActivation = True
        Me.chkStampaComande.Enabled = False

        ' The checkbox can be changed only when the client property is "ABILITATO" (it reads as
        ' "DISABILITATO" when missing). Even then, a volatile station value of "DISABILITATO"
        ' starts it unchecked.
        If Me.oClientPC.GetProprieta("GENERA_COMANDE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
            Me.chkStampaComande.Checked = True

            If clsPostazioneProprietaVolatile.GetValore(Me.oConnection, Me.oClientPC.ClientID, "EVBOX_PRINT_COMANDE") = "DISABILITATO" Then
                Me.chkStampaComande.Checked = False
            End If

            Me.chkStampaComande.Enabled = True
        Else
            Me.chkStampaComande.Checked = False
            Me.chkStampaComande.Enabled = False
        End If

        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent()

    End Sub

    Private Sub frmMenuFunzioni_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        If lFirstActivation = True Then

            ' Cleared before setup, so later activations, such as returning from a dialog, do not
            ' rebuild the buttons.
            lFirstActivation = False
            Dim lSuperUser = False

            InitButtonsFromStampanti(lSuperUser, Nothing)

        End If


    End Sub

    Private Sub btnSbloccaFunzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSbloccaFunzioni.Click
        Dim lSuperUser As Boolean = False
        Dim fLogin As New frmLoginUser(Me.oConnection, Me.oClientPC, 0, "")
        If fLogin.ShowDialog() = DialogResult.OK Then
            If fLogin.Operatore IsNot Nothing Then
                lSuperUser = IsSuperUser(fLogin.Operatore)
                ' A super user passes Nothing as operator; anyone else passes the operator who
                ' logged in.
                InitButtonsFromStampanti(lSuperUser, IIf(lSuperUser, Nothing, fLogin.Operatore))
            End If

        End If

        ' Reached whatever the dialog result, so the login form is released on cancel too.
        fLogin.Close()
        fLogin.Dispose()


    End Sub

    Private Function IsSuperUser(Operatore As clsOperatoreBox) As Boolean
        Dim lRet As Boolean = False
        Try
            ' Any exception from this check counts as not a super user.
            lRet = Operatore.TryLoginByOperazione("SUPERUSER")
        Catch ex As Exception

        End Try
        Return lRet
    End Function

    Private Sub DisableAllbuttons()

        ' These three stay usable so the user can still leave, log in to unlock functions or
        ' change layout.
        Me.btnEXIT.Enabled = True
        Me.btnSbloccaFunzioni.Enabled = True
        Me.btnLayout.Enabled = True

        Me.btnReparti.Enabled = False
        Me.btnCHIUSURA.Enabled = False
        Me.btnDataOra.Enabled = False
        Me.btnRistampaChiusura.Enabled = False
        Me.btnGiornale.Enabled = False
        Me.btnOpenCashDrawer.Enabled = False


        Me.btnFunzionRicevuteFatture.Enabled = False
        Me.btnIncassoOperatore.Enabled = False

        Me.btnPrezzi.Enabled = False
        Me.btnAltriReports.Enabled = False
        Me.btnAssegnaOrdineAOperatore.Enabled = False
        Me.btnOrdiniDaFatturare.Enabled = False
        Me.btnPreferiti.Enabled = False

        Me.btnCards.Enabled = False
        Me.btnPrelievoBancomat.Enabled = False
        Me.btnDROP.Enabled = False
        Me.btnValoriBollati.Enabled = False


        Me.btnOrdiniConsegnati.Enabled = False
        Me.btnRitiro.Enabled = False


    End Sub


End Class
End Namespace
