' Sets up the order-taking form. The constructor stores the database connection, client
' workstation and operator, hooks the locations control's events, and picks which progress state
' an ordered row gets. Assigning ClientPC or Operatore rebuilds the window title, so both setters
' need btnOperatore to exist already. Assigning a positive IdTastiera builds the keyboard form
' behind a progress window that the loader's NodeAdded events feed. It then reads the keyboard's
' screen size and mode from the tastiere table to size, and possibly scale, this form.
Imports ClassiArticolo
Imports ClassiGestionePosti
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmVendita : Inherits frmBase

    ''' <summary>
    ''' Keyboard form built by the IdTastiera setter. A new one is created on each positive
    ''' assignment.
    ''' </summary>
    Private WithEvents oFrmTastieraOrdine As frmTastieraOrdine = Nothing
    ''' <summary>
    ''' Progress window that exists while the keyboard loads. CaptureLoaderNodeAdded writes the
    ''' loading progress into it.
    ''' </summary>
    Private WithEvents oFrmWaitLoader As frmWaitLoadingTastiera = Nothing

    ''' <summary>
    ''' Makes the Activated handler reset CassaClicked only once, on the first activation of the
    ''' form.
    ''' </summary>
    Private lFirstActivated As Boolean = False
    ''' <summary>
    ''' Starts at 0 and is exposed read-only through LastIdOrdine.
    ''' </summary>
    Private nLastIdOrdine As Long = 0

    ''' <summary>
    ''' Width and height ratios used to scale the form. It stays empty unless the keyboard is in
    ''' Proportional mode with a size other than 800x600.
    ''' </summary>
    Private oFactorForm As New SizeF

    ''' <summary>
    ''' Row progress state picked in the constructor from the ORDINE_STATO_RIGAORDINATA property.
    ''' </summary>
    Private nStatoRigaSeOrdinato As Long = 0

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal ClientPC As ClientPC, ByVal Operatore As clsOperatoreBox)
        InitializeComponent()

        Me.Connection = Connection
        ' Each setter re-runs AggiornaTitoloFinestra, so between these two assignments the title
        ' briefly reads NESSUN OPERATORE.
        Me.ClientPC = ClientPC
        Me.Operatore = Operatore

        Me.UsrVenditaUbicazioni.Connection = Me.Connection
        AddHandler Me.UsrVenditaUbicazioni.UbicazioneInVenditaSelectedChanged, AddressOf CaptureUbicazioneInVenditaSelectedChanged
        AddHandler Me.UsrVenditaUbicazioni.UbicazioneInVenditaMouseDoubleClick, AddressOf CaptureUbicazioneInVenditaMouseDoubleClick
        AddHandler Me.UsrVenditaUbicazioni.Refreshed, AddressOf CaptureUbicazioneRefreshed
        Me.UsrVenditaUbicazioni.ViewOrari = True
        EvidenziaFiltroTavoli(btnTavoliALL)

        ' A missing property defaults to IN_PRODUZIONE, and any unknown value also falls back to
        ' InProduzione, so only CONSEGNATO changes the result.
        Dim sStato As String = Me.ClientPC.ProprietaGenerali.GetProprieta("ORDINE_STATO_RIGAORDINATA", "IN_PRODUZIONE")
        Select Case sStato
            Case "IN_PRODUZIONE"
                nStatoRigaSeOrdinato = ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InProduzione
            Case "CONSEGNATO"
                nStatoRigaSeOrdinato = ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
            Case Else
                nStatoRigaSeOrdinato = ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InProduzione
        End Select

    End Sub

    Public Property CassaClicked As Boolean
        Get
            Return lCassaClicked
        End Get
        Set(value As Boolean)
            lCassaClicked = value
        End Set
    End Property

    Private Sub frmVendita_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If Not lFirstActivated Then
            lFirstActivated = True
            lCassaClicked = False
        End If
    End Sub

    Public Property ClientPC As ClientPC
        Get
            Return oClientPC
        End Get
        Set(value As ClientPC)
            oClientPC = value
            AggiornaTitoloFinestra()
        End Set
    End Property

    Public Property Operatore As clsOperatoreBox
        Get
            Return oOperatore
        End Get
        Set(value As clsOperatoreBox)
            oOperatore = value
            AggiornaTitoloFinestra()
        End Set
    End Property

    ''' <summary>
    ''' Title is "Ordinazioni", then the client description, then two spaces, a dash and the
    ''' operator description. With no operator it ends in " - NESSUN OPERATORE" and the operator
    ''' button shows "?".
    ''' </summary>
    Private Sub AggiornaTitoloFinestra()
        Dim sTitolo As String
        sTitolo = "Ordinazioni"
        If Not ClientPC Is Nothing Then
            sTitolo &= " " & ClientPC.Descr
        End If
        If Not Operatore Is Nothing Then
            sTitolo &= "  - " & Operatore.Descrizione
            btnOperatore.Text = Operatore.Descrizione
        Else
            sTitolo &= " - NESSUN OPERATORE"
            btnOperatore.Text = "?"
        End If
        Me.TextForm = sTitolo
    End Sub

    Public Property Connection As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Public Property VenditaUbicazioni As usrVenditaUbicazioni
        Get
            Return UsrVenditaUbicazioni
        End Get
        Set(value As usrVenditaUbicazioni)
            UsrVenditaUbicazioni = value
        End Set
    End Property

    Public ReadOnly Property LastIdOrdine As Long
        Get
            Return nLastIdOrdine
        End Get
    End Property

    Private nIdTastiera As Long = 0
    Public Property IdTastiera As Long
        Get
            Return nIdTastiera
        End Get
        Set(value As Long)
            nIdTastiera = value
            ' A zero or negative id is only stored. No keyboard is loaded and the window size is
            ' left untouched.
            If nIdTastiera > 0 Then
                oFrmWaitLoader = New frmWaitLoadingTastiera
                oFrmWaitLoader.Show()
                ' Lets the wait window paint before the loading call below blocks the UI thread.
                My.Application.DoEvents()
                oFrmWaitLoader.SetText("Inizializzazione tastiera...")

                Dim oLoaderTaskTrack As New clsTastieraLoaderTrack
                ' Each node the loader adds is shown in the wait window through
                ' CaptureLoaderNodeAdded.
                AddHandler oLoaderTaskTrack.NodeAdded, AddressOf CaptureLoaderNodeAdded

                oFrmTastieraOrdine = New frmTastieraOrdine(Me.Connection)
                oFrmTastieraOrdine.UsrTastieraORDINE.SetIdTastiera(nIdTastiera, Me.Connection, oLoaderTaskTrack)

                ' Detached before disposal so the tracker no longer holds a reference back to this
                ' form.
                RemoveHandler oLoaderTaskTrack.NodeAdded, AddressOf CaptureLoaderNodeAdded
                oLoaderTaskTrack.Dispose()

                oFrmWaitLoader.Close()
                oFrmWaitLoader.Dispose()

                Dim szScreenSizeTastiera As New Size
                Dim nScreenModeTastiera As clsTastiera.DefScreenMode = Nothing
                ' With no row or on an error, size comes back 0x0 with mode 0, which sends control
                ' to the full-screen branch below.
                GetModeSizeTastiera(IdTastiera, szScreenSizeTastiera, nScreenModeTastiera)

                Dim lScalaDaSizeDefinita As Boolean = False
                If szScreenSizeTastiera.Width > 0 And szScreenSizeTastiera.Height > 0 Then
                    Select Case nScreenModeTastiera
                        Case clsTastiera.DefScreenMode.Normal
                            ' When HIDE_WINDOWS_BAR is ABILITATO, the form is a normal window
                            ' pinned by its minimum and maximum size to the full screen bounds
                            ' instead of being maximized.
                            If Me.ClientPC.GetProprieta("HIDE_WINDOWS_BAR", "") = "ABILITATO" Then
                                Me.WindowState = FormWindowState.Normal
                                Dim sz As New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
                                Me.MinimumSize = New Size(sz)
                                Me.MaximumSize = New Size(sz)
                                Me.Size = New Size(sz)
                            Else
                                Me.WindowState = FormWindowState.Maximized
                            End If
                        ' Exact locks the form to the stored size with no scaling.
                        Case clsTastiera.DefScreenMode.Exact
                            Me.MinimumSize = New Size(szScreenSizeTastiera)
                            Me.MaximumSize = New Size(szScreenSizeTastiera)
                            Me.Size = New Size(szScreenSizeTastiera)
                            Me.WindowState = FormWindowState.Normal
                        Case clsTastiera.DefScreenMode.Proportional
                            Dim sz As New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
                            ' Proportional measures against a fixed 800x600 reference. A keyboard
                            ' already at that size is only locked to it.
                            sz = New Size(800, 600)
                            If szScreenSizeTastiera.Width = sz.Width AndAlso szScreenSizeTastiera.Height = sz.Height Then
                                Me.MinimumSize = New Size(szScreenSizeTastiera)
                                Me.MaximumSize = New Size(szScreenSizeTastiera)
                                Me.Size = New Size(szScreenSizeTastiera)
                                Me.WindowState = FormWindowState.Normal
                            Else
                                Me.MinimumSize = New Size(szScreenSizeTastiera)
                                Me.MaximumSize = New Size(szScreenSizeTastiera)
                                Me.Size = New Size(szScreenSizeTastiera)
                                Me.WindowState = FormWindowState.Normal
                                lScalaDaSizeDefinita = True
                                ' Ratio of the reference size to the keyboard size. For example, a
                                ' 1024x768 keyboard gives 800/1024 = 0.78125 and 600/768 =
                                ' 0.78125.
                                Dim zSizeF As New SizeF(sz.Width / szScreenSizeTastiera.Width, sz.Height / szScreenSizeTastiera.Height)
                                oFactorForm = zSizeF
                            End If
                    End Select
                Else
                    If Me.ClientPC.GetProprieta("HIDE_WINDOWS_BAR", "") = "ABILITATO" Then
                        Me.WindowState = FormWindowState.Normal
                        Dim sz As New Size(My.Computer.Screen.Bounds.Width, My.Computer.Screen.Bounds.Height)
                        Me.MinimumSize = New Size(sz)
                        Me.MaximumSize = New Size(sz)
                        Me.Size = New Size(sz)
                    Else
                        Me.WindowState = FormWindowState.Maximized
                    End If
                End If
                If lScalaDaSizeDefinita Then
                    ' setto la scala sia nel frame per la mappa che nel form principale
                    Me.UsrVenditaUbicazioni.ScaleFactor = oFactorForm
                    ' Scale multiplies the sizes and positions of the form and its child controls
                    ' by the factor.
                    Me.Scale(oFactorForm)
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads screen_width, screen_height and screen_mode for one keyboard, with nvl turning nulls
    ''' into 0, and returns them through the ByRef arguments.
    ''' </summary>
    Private Sub GetModeSizeTastiera(ByVal IdTastiera As Long, ByRef ScreenSize As Size, ByRef ScreenMode As clsTastiera.DefScreenMode)

        Try

            Dim sSQL As String = "select nvl(screen_width,0) as screen_width, nvl(screen_height,0) as screen_height, nvl(screen_mode,0) as screen_mode from tastiere where idtastiera = " & IdTastiera.ToString
            Dim oRs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSQL)

            If Not oRs.EOF Then
                ScreenSize = New Size(oRs.Fields("screen_width").Value, oRs.Fields("screen_height").Value)
                ' Default in case the stored mode matches no enum value in the loop below.
                ScreenMode = 0
                For Each l As clsTastiera.DefScreenMode In [Enum].GetValues(GetType(clsTastiera.DefScreenMode))
                    If CLng(l) = oRs.Fields("screen_mode").Value Then
                        ScreenMode = l
                    End If
                Next
            Else
                ScreenSize = New Size(0, 0)
                ScreenMode = 0
            End If

        Catch ex As Exception
            ' Any query or conversion failure is treated like a missing row.
            ScreenSize = New Size(0, 0)
            ScreenMode = 0
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when there is no wait window, no node, or a node without a button.
    ''' </summary>
    Private Sub CaptureLoaderNodeAdded(ByVal oNode As clsNodeTastiera)
        If Not oFrmWaitLoader Is Nothing Then
            If Not oNode Is Nothing Then
                If Not oNode.Button Is Nothing Then
                    oFrmWaitLoader.SetLoaderTextAndImage(oNode.Button.Text, oNode.Button.Image)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the filter and action menus each time the locations control reports a refresh.
    ''' </summary>
    Private Sub CaptureUbicazioneRefreshed(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni)
        ImpostaMenuFILTRI()
        ImpostaMenuAZIONI()
    End Sub


End Class
End Namespace
