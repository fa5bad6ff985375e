' Lets an operator edit one order document on screen. Each main line of the order is shown through
' a usrRigaOrdine control in pnlRigheOrdine, one control per distinct group, article and progress
' state. Each group of the order gets a button in pnlGruppi, and lblTotaleOrdine shows the order
' total. Articles arrive from the keyboard form through ArticoloPressed and ArticoloDeleted and
' are added through clsDocumentoOrdine.AggiungiArticolo; the document's own add, remove and update
' events then rebuild the group buttons and the total. The rules for choosing a group, the
' GruppoSelezionato value, Documento.CreaNuovoGruppo and the state given to new lines
' (nStatoRigaNuova) are shared by the click, load and group-button handlers. Saving stamps the
' operator and station, saves the document, spreads the covers over the tables and prints; the
' bill buttons then move the tables to their next state.
Imports ClassiArticolo.ClassiArticoli.clsArticolo
Imports ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento
Imports ClassiArticolo
Imports Priradex.Data
Imports ClassiGestionePosti
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class frmOrdine
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Connection passed to every helper object built here (progress states, tables, printing,
    ''' dialogs) and used directly for the table query in LoadUbicazioniInvendita.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    Private oClientPC As ClassiInterfaccia.ClientPC = Nothing
    Private oOperatore As clsOperatoreBox = Nothing
    ''' <summary>
    ''' Backing field for Documento. Always change it through the property, so that the document
    ''' event handlers are moved to the new document and the row panel is rebuilt.
    ''' </summary>
    Private oDocumento As clsDocumentoOrdine = Nothing
    ''' <summary>
    ''' Backing field for GruppoSelezionato. A stored 0 is reported as group 1 by the getter.
    ''' </summary>
    Private nGruppoSelezionato As Long = 0
    Private oTastiera As clsTastiera = Nothing
    ''' <summary>
    ''' Set to True by InitFormOrdine and cleared on the first Activated event, so the covers prompt
    ''' and the scrollbar hookup in frmOrdine_Activated run once per form.
    ''' </summary>
    Private lFirstActivation As Boolean = False
    ''' <summary>
    ''' Backing field for FormTastieraOrdine. Its setter moves the four keyboard event handlers from
    ''' the old form to the new one.
    ''' </summary>
    Private oFormTastieraOrdine As frmTastieraOrdine = Nothing

    Private oFormProgressBar As ClassiInterfaccia.frmProgressBar = Nothing
    ''' <summary>
    ''' State given to each line added from the keyboard. It starts from ORDINE_STATO_NUOVARIGA in
    ''' the constructor, and LoadRigheDocumento can switch it to IN_ORDINE.
    ''' </summary>
    Private nStatoRigaNuova As DefStatiAvanzamentoRigaOrdine = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO
    ''' <summary>
    ''' State from ORDINE_STATO_RIGAORDINATA. It is only passed on to
    ''' clsStatoAvanzamentoRigaDocumento-aware printing in StampaOrdine.
    ''' </summary>
    Private nStatoRigaSeOrdinato As DefStatiAvanzamentoRigaOrdine = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE
    ''' <summary>
    ''' True only when the configured new-line state is IN_SOSPESO_PER_TURNO. While it holds,
    ''' CaptureArticoloClicked adds lines as IN_ORDINE when the document's highest group is 1, and
    ''' LoadRigheDocumento clears it once the lowest non-cover group already has a line.
    ''' </summary>
    Private lStatoRigaSospesoPerTurno As Boolean = False
    Private oUbicazioneParent As ClassiGestionePosti.clsUbicazioneInVendita
    ''' <summary>
    ''' Raised only while CaptureScrollBarRigheOrdineChanged moves the panel, so the LocationChanged
    ''' handler does not push the position back into the scrollbar.
    ''' </summary>
    Private lScrollingRigheOrdineByScrollBar As Boolean = False
    ''' <summary>
    ''' Comes from the constructor. In CaptureArticoloClicked it chooses between the selected-group
    ''' rule for new orders and the MinGruppoAdd rule for existing ones.
    ''' </summary>
    Private lOrdineNuovo As Boolean = False

#Region "Public Sub New e LoadForm"
    ''' <summary>
    ''' The order of steps matters. ClientPC and Operatore must be set before InitFormOrdine,
    ''' because it reads ClientPC.ProprietaGenerali and assigns Documento = Nothing, which clears
    ''' the row panel. Only then are the two state settings mapped. Any value not listed falls back
    ''' to IN_SOSPESO for new lines and IN_PRODUZIONE for ordered lines; for example a setting of
    ''' "CONSEGNATO" for new lines gives IN_SOSPESO.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal ClientPC As ClassiInterfaccia.ClientPC, _
                   ByVal Operatore As clsOperatoreBox, ByVal lOrdineNuovo As Boolean)
        InitializeComponent()
        Me.ClientPC = ClientPC
        Me.Operatore = Operatore
        InitFormOrdine(Connection)
        ' The second argument is the default used when the property is absent, so a station with
        ' no settings gets IN_SOSPESO and IN_PRODUZIONE.
        Dim sStatoRigaNuova As String = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_STATO_NUOVARIGA", "IN_SOSPESO")
        Dim sStatoRigaOrdinata As String = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_STATO_RIGAORDINATA", "IN_PRODUZIONE")
        If sStatoRigaNuova = "IN_SOSPESO" Then
            nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO
        ElseIf sStatoRigaNuova = "IN_ORDINE" Then
            nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
        ElseIf sStatoRigaNuova = "IN_SOSPESO_PER_TURNO" Then
            nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO
            lStatoRigaSospesoPerTurno = True
        Else
            nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO
        End If

        If sStatoRigaOrdinata = "IN_PRODUZIONE" Then
            nStatoRigaSeOrdinato = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE
        ElseIf sStatoRigaOrdinata = "CONSEGNATO" Then
            nStatoRigaSeOrdinato = DefStatiAvanzamentoRigaOrdine.CONSEGNATO
        Else
            nStatoRigaSeOrdinato = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE
        End If
        ' The parameter has the same name as the field, so the Me qualifier is what makes this
        ' assignment reach the field.
        Me.lOrdineNuovo = lOrdineNuovo
    End Sub

    ''' <summary>
    ''' Detaches every row control's handlers before clearing the panel, so controls dropped from
    ''' the panel no longer call back into this form. The loop casts each child to usrRigaOrdine, so
    ''' the panel must hold only such controls.
    ''' </summary>
    Private Sub ResetFormOrdine()
        If pnlRigheOrdine.Controls.Count > 0 Then
            For Each oRiga As usrRigaOrdine In pnlRigheOrdine.Controls
                RemoveHandlerRigaOrdine(oRiga)
            Next
        End If
        pnlRigheOrdine.Controls.Clear()
    End Sub

    ''' <summary>
    ''' Refreshes every row control and re-expands each collapsed one whose state is IN_ORDINE,
    ''' IN_PRODUZIONE, IN_SOSPESO or PARZIALMENTE_CONSEGNATO; rows in other states stay collapsed.
    ''' Layout is suspended around the loop so the panel rearranges once. It undoes CloseAllDettagli
    ''' after the keyboard form closes.
    ''' </summary>
    Private Sub RefreshAllRigheOrdine()
        If pnlRigheOrdine.Controls.Count > 0 Then
            pnlRigheOrdine.SuspendLayout()
            For Each oRiga As usrRigaOrdine In pnlRigheOrdine.Controls
                oRiga.RefreshControl()
                If oRiga.IsExpanded = False Then
                    If oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_ORDINE OrElse _
                        oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE OrElse _
                        oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO OrElse _
                        oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_CONSEGNATO Then
                        oRiga.OpenDettaglio()
                    End If

                End If
            Next
            pnlRigheOrdine.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Collapses the expanded rows in the same four open states, after refreshing each row.
    ''' btnAdd_Click calls it before showing the keyboard, and RefreshAllRigheOrdine reopens the
    ''' rows afterwards.
    ''' </summary>
    Private Sub CloseAllDettagli()
        If pnlRigheOrdine.Controls.Count > 0 Then
            pnlRigheOrdine.SuspendLayout()
            For Each oRiga As usrRigaOrdine In pnlRigheOrdine.Controls
                oRiga.RefreshControl()
                If oRiga.IsExpanded = True Then
                    If oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_ORDINE OrElse _
                        oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE OrElse _
                        oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO OrElse _
                        oRiga.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_CONSEGNATO Then
                        oRiga.CloseDettaglio()
                    End If
                End If
            Next
            pnlRigheOrdine.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Assigning Nothing to Documento runs its setter, which clears the row panel with no new
    ''' document to load. btnConto is hidden only when the deferred-bill mode is DISABILITATO.
    ''' btnContoRelease is shown only while the immediate-bill setting is ABILITATO, which is also
    ''' its default.
    ''' </summary>
    Private Sub InitFormOrdine(ByVal Connection As IConnection)
        Me.Connection = Connection
        Me.Documento = Nothing
        Me.lFirstActivation = True
        btnConto.Visible = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_MODALITA_DIFFERITO", "NON_LIBERARE_ATTENDI_PAGAMENTO") <> "DISABILITATO"
        btnContoRelease.Visible = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_IMMEDIATO", "ABILITATO") = "ABILITATO"
    End Sub

    ''' <summary>
    ''' Table the order was opened from. It is handed to frmModificaTavoliOrdine when the operator
    ''' edits the tables.
    ''' </summary>
    Public Property UbicazioneParent() As clsUbicazioneInVendita
        Get
            Return oUbicazioneParent
        End Get
        Set(value As clsUbicazioneInVendita)
            oUbicazioneParent = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Raised by the keyboard form when it closes. It re-expands the open rows that btnAdd_Click
    ''' collapsed.
    ''' </summary>
    Private Sub CaptureCloseFormtastieraOrdine()
        RefreshAllRigheOrdine()
    End Sub


    Private Sub CaptureTastieraSizeChanged(sender As Object, e As System.EventArgs)
    End Sub


#Region "COLLEGAMENTO EVENTI FORM ORDINE / TASTIERA ORDINE"

    ''' <summary>
    ''' Adds one unit of the pressed article and keeps the row panel in step. With no groups yet
    ''' (MaxIdGruppo 0) the document places the line and a new control is always made. Otherwise the
    ''' group is chosen as follows: the document's own choice in new-group mode; IN_ORDINE in
    ''' per-turn mode while the highest group is 1; the selected group for a new order; and for an
    ''' existing order the selected group only from MinGruppoAdd upward. For example, with
    ''' MinGruppoAdd 3 and group 2 selected, the document chooses.
    ''' </summary>
    Private Sub CaptureArticoloClicked(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo)
        If Documento IsNot Nothing Then
            'Verifica se aggiungere una riga al documento o aggiornare il Qtà
            Dim oRigaOrdine As usrRigaOrdine = Nothing
            Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
            Dim nIdStato As DefStatiAvanzamentoRigaOrdine = Me.nStatoRigaNuova
            ' MaxIdGruppo 0 means the document has no group yet, so there is nothing to match
            ' against existing controls.
            If Documento.MaxIdGruppo = 0 Then
                oRigaDocumento = Documento.AggiungiArticolo(Articolo, 1, nIdStato)
                If oRigaDocumento IsNot Nothing Then
                    'aggiunta
                    oRigaOrdine = New usrRigaOrdine(oRigaDocumento.StatoAvanzamento.IdStato, oClientPC)
                    oRigaOrdine.Documento = Documento
                    oRigaOrdine.IdGruppo = oRigaDocumento.IdGruppo
                    oRigaOrdine.Articolo = oRigaDocumento.Articolo
                    oRigaOrdine.Visible = True
                    pnlRigheOrdine.Controls.Add(oRigaOrdine)
                    ' Handlers are attached after the control joins the panel. Every control added
                    ' to the panel must pass through AddHandlerRigaOrdine exactly once.
                    AddHandlerRigaOrdine(oRigaOrdine)
                    oRigaOrdine.RefreshStatoAvanzamento()
                End If
            Else
                ' In new-group mode no group is passed, so the line goes wherever AggiungiArticolo
                ' places it without an explicit group.
                If Documento.CreaNuovoGruppo = False Then
                    If lStatoRigaSospesoPerTurno = True AndAlso Documento.MaxIdGruppo = 1 Then
                        oRigaDocumento = Documento.AggiungiArticolo(Articolo, 1, DefStatiAvanzamentoRigaOrdine.IN_ORDINE)
                    Else
                        If lOrdineNuovo = True Then
                            If GruppoSelezionato > 0 Then
                                oRigaDocumento = Documento.AggiungiArticolo(Me.GruppoSelezionato, Articolo, 1, nIdStato)
                            Else
                                oRigaDocumento = Documento.AggiungiArticolo(Articolo, 1, nIdStato)
                            End If
                        Else
                            ' A MinGruppoAdd of 0 or less, such as the -1 the Documento setter
                            ' stores for an order with no lines, skips the group test and lets the
                            ' document choose.
                            If Documento.MinGruppoAdd > 0 Then
                                If GruppoSelezionato >= Documento.MinGruppoAdd Then
                                    oRigaDocumento = Documento.AggiungiArticolo(Me.GruppoSelezionato, Articolo, 1, nIdStato)
                                Else
                                    oRigaDocumento = Documento.AggiungiArticolo(Articolo, 1, nIdStato)
                                End If
                            Else
                                oRigaDocumento = Documento.AggiungiArticolo(Articolo, 1, nIdStato)
                            End If
                        End If
                    End If
                Else
                    oRigaDocumento = Documento.AggiungiArticolo(Articolo, 1, nIdStato)
                End If

                ' Looks for a control that already shows the same group, article and state. If one
                ' is found it is refreshed and, when expanded, scrolled to its last line. Only if
                ' none matches is a new control created and wired.
                If oRigaDocumento IsNot Nothing Then
                    oRigaOrdine = Nothing
                    Dim lAlreadyAdded As Boolean = False
                    For Each oCtl As usrRigaOrdine In pnlRigheOrdine.Controls
                        If oCtl.IdGruppo = oRigaDocumento.IdGruppo AndAlso _
                           oCtl.Articolo.IdArticolo = oRigaDocumento.Articolo.IdArticolo AndAlso _
                           oCtl.IdStatoAvanzamento = oRigaDocumento.StatoAvanzamento.IdStato Then
                            lAlreadyAdded = True
                            oCtl.RefreshControl()
                            If oCtl.IsExpanded = False Then
                                Exit For
                            Else
                                oCtl.EnsureVisibleLastRigaArticolo()
                                Exit For
                            End If

                        End If
                    Next
                    If lAlreadyAdded = False Then
                        oRigaOrdine = New usrRigaOrdine(oRigaDocumento.StatoAvanzamento.IdStato, oClientPC)
                        oRigaOrdine.Documento = Documento
                        oRigaOrdine.IdGruppo = oRigaDocumento.IdGruppo
                        oRigaOrdine.Articolo = oRigaDocumento.Articolo
                        pnlRigheOrdine.Controls.Add(oRigaOrdine)
                        oRigaOrdine.Visible = True
                        AddHandlerRigaOrdine(oRigaOrdine)
                        oRigaOrdine.RefreshStatoAvanzamento()
                    Else
                        Dim oRighe As Collection = Documento.GetRigheGruppo(oRigaDocumento.IdGruppo, oRigaDocumento.Articolo, oRigaDocumento.StatoAvanzamento.IdStato)
                        Dim nNumRigaLast As Long = 0
                        For Each [oR] As clsRigaDocumento In oRighe
                            If [oR].Articolo.IdArticolo = oRigaDocumento.Articolo.IdArticolo Then
                                If nNumRigaLast = 0 Or [oR].NumRiga < nNumRigaLast Then
                                    nNumRigaLast = [oR].NumRiga
                                End If
                            End If
                        Next
                        If nNumRigaLast > 0 Then
                            Dim oRigaAggiornare As clsRigaDocumento = Documento.GetRigaSpecifica(oRigaDocumento.IdGruppo, nNumRigaLast, 0)
                            If oRigaAggiornare IsNot Nothing Then
                                oRigaDocumento.StatoAvanzamento = New ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento(oRigaAggiornare.StatoAvanzamento.IdStato, Connection)
                            End If
                        End If
                    End If
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Wires the four events raised by a row control. RemoveHandlerRigaOrdine must detach the same
    ''' four before the control is dropped, or the removed control would still call these handlers.
    ''' </summary>
    Private Sub AddHandlerRigaOrdine(ByVal oRigaOrdine As usrRigaOrdine)
        AddHandler oRigaOrdine.RigaDeleteClicked, AddressOf CaptureRigaOrdineDeleteClicked
        AddHandler oRigaOrdine.EnsureVisibleRequested, AddressOf CaptureEnsureVisibleRequested
        AddHandler oRigaOrdine.RigheArticoloStatoAvanzamentoChanged, AddressOf CaptureRigheArticoloStatoAvanzamentoChanged
        AddHandler oRigaOrdine.SingolaRigaStattoAvanzamentoChanged, AddressOf CaptureSingolaRigaStattoAvanzamentoChanged
    End Sub

    ''' <summary>
    ''' Mirror of AddHandlerRigaOrdine. Removing a handler that is not attached does nothing, which
    ''' LoadRigheDocumento relies on when it detaches and reattaches every row.
    ''' </summary>
    Private Sub RemoveHandlerRigaOrdine(ByVal oRigaOrdine As usrRigaOrdine)
        RemoveHandler oRigaOrdine.RigaDeleteClicked, AddressOf CaptureRigaOrdineDeleteClicked
        RemoveHandler oRigaOrdine.EnsureVisibleRequested, AddressOf CaptureEnsureVisibleRequested
        RemoveHandler oRigaOrdine.RigheArticoloStatoAvanzamentoChanged, AddressOf CaptureRigheArticoloStatoAvanzamentoChanged
        RemoveHandler oRigaOrdine.SingolaRigaStattoAvanzamentoChanged, AddressOf CaptureSingolaRigaStattoAvanzamentoChanged
    End Sub

    ''' <summary>
    ''' Moves a single line to a new state by deleting it and adding it back. The article copy,
    ''' group, quantity and variant lines are all read before CaptureArticoloDeleted runs, so they
    ''' are taken while the line is still in the document. The re-added line keeps the expanded or
    ''' collapsed look of the control it came from.
    ''' </summary>
    Private Sub CaptureSingolaRigaStattoAvanzamentoChanged(ByVal oUsrRigaOrdine As usrRigaOrdine, ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal nIdStato As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)
        Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = New ClassiArticolo.ClassiArticoli.clsArticolo(oRiga.Articolo, False)
        Dim nGruppo As Long = oRiga.IdGruppo
        Dim nQta As Decimal = oRiga.Qta
        Dim oVarianti As Collection = Documento.GetRigheGruppoNumRiga(oRiga.IdGruppo, oRiga.NumRiga, True)
        CaptureArticoloDeleted(oRiga.IdGruppo, oRiga.NumRiga, oRiga.StatoAvanzamento.IdStato, oRiga.Articolo)
        AddArticoloProgrammatically(oArticolo, nGruppo, nQta, nIdStato, oVarianti, oUsrRigaOrdine.IsExpanded)
    End Sub

    ''' <summary>
    ''' Works like CaptureArticoloClicked but takes the group, quantity and state from the caller.
    ''' It then reattaches each variant line to the new line through AggiungiVariante, using the new
    ''' line's group and NumRiga. oVarianti must not be Nothing, because its Count is read on every
    ''' path that adds a line.
    ''' </summary>
    Private Sub AddArticoloProgrammatically(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nGruppo As Long, ByVal nQta As Decimal, ByVal nIdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal oVarianti As Collection, ByVal lExpanded As Boolean)
        If Documento IsNot Nothing Then
            'Verifica se aggiungere una riga al documento o aggiornare il Qtà
            Dim oRigaOrdine As usrRigaOrdine = Nothing
            Dim oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
            Dim nStatoAvanzamento As DefStatiAvanzamentoRigaOrdine = nIdStato
            ' With no groups yet, nGruppo is ignored and the document places the line itself.
            If Documento.MaxIdGruppo = 0 Then
                oRigaDocumento = Documento.AggiungiArticolo(Articolo, nQta, nStatoAvanzamento)
                If oRigaDocumento IsNot Nothing Then
                    'aggiunta
                    oRigaOrdine = New usrRigaOrdine(oRigaDocumento.StatoAvanzamento.IdStato, oClientPC)
                    oRigaOrdine.Documento = Documento
                    oRigaOrdine.IdGruppo = oRigaDocumento.IdGruppo
                    oRigaOrdine.Articolo = oRigaDocumento.Articolo
                    oRigaOrdine.Visible = True
                    pnlRigheOrdine.Controls.Add(oRigaOrdine)
                    AddHandlerRigaOrdine(oRigaOrdine)
                    oRigaOrdine.RefreshStatoAvanzamento()
                    If oVarianti.Count > 0 AndAlso oRigaDocumento IsNot Nothing AndAlso oRigaOrdine IsNot Nothing Then
                        For Each [oR] As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oVarianti
                            Documento.AggiungiVariante(oRigaDocumento.IdGruppo, oRigaDocumento.NumRiga, [oR].Articolo, [oR].Qta)
                        Next
                        oRigaOrdine.RefreshControl()
                    End If
                    If lExpanded = True Then
                        oRigaOrdine.OpenDettaglio()
                    End If
                End If
            Else
                ' An explicit group is passed here, unlike the keyboard path, so the moved line
                ' stays in its original group.
                oRigaDocumento = Documento.AggiungiArticolo(nGruppo, Articolo, nQta, nStatoAvanzamento)
                If oRigaDocumento IsNot Nothing Then
                    oRigaOrdine = Nothing
                    Dim lAlreadyAdded As Boolean = False
                    For Each oRO As usrRigaOrdine In pnlRigheOrdine.Controls
                        If oRO.IdGruppo = oRigaDocumento.IdGruppo AndAlso _
                           oRO.Articolo.IdArticolo = oRigaDocumento.Articolo.IdArticolo AndAlso _
                           oRO.IdStatoAvanzamento = oRigaDocumento.StatoAvanzamento.IdStato Then
                            lAlreadyAdded = True
                            ' The matching control is kept in oRigaOrdine so the variant loop
                            ' further down can refresh it.
                            oRigaOrdine = oRO
                            oRO.RefreshControl()
                            If oRO.IsExpanded = False Then
                                Exit For
                            Else
                                oRO.EnsureVisibleLastRigaArticolo()
                                Exit For
                            End If
                        End If
                    Next
                    If lAlreadyAdded = False Then
                        oRigaOrdine = New usrRigaOrdine(oRigaDocumento.StatoAvanzamento.IdStato, oClientPC)
                        oRigaOrdine.Documento = Documento
                        oRigaOrdine.IdGruppo = oRigaDocumento.IdGruppo
                        oRigaOrdine.Articolo = oRigaDocumento.Articolo
                        pnlRigheOrdine.Controls.Add(oRigaOrdine)
                        oRigaOrdine.Visible = True
                        AddHandlerRigaOrdine(oRigaOrdine)
                        oRigaOrdine.RefreshStatoAvanzamento()
                        If oVarianti.Count > 0 AndAlso oRigaDocumento IsNot Nothing AndAlso oRigaOrdine IsNot Nothing Then
                            For Each [oR] As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oVarianti
                                Documento.AggiungiVariante(oRigaDocumento.IdGruppo, oRigaDocumento.NumRiga, [oR].Articolo, [oR].Qta)
                            Next
                            oRigaOrdine.RefreshControl()
                        End If
                        If lExpanded = True Then
                            ' The refresh comes before opening the detail so the expanded view
                            ' already lists the variants added just above.
                            oRigaOrdine.RefreshControl()
                            oRigaOrdine.OpenDettaglio()
                        End If
                    Else
                        Dim oRighe As Collection = Documento.GetRigheGruppo(oRigaDocumento.IdGruppo, oRigaDocumento.Articolo, oRigaDocumento.StatoAvanzamento.IdStato)
                        Dim nNumRigaLast As Long = 0
                        For Each [oR] As clsRigaDocumento In oRighe
                            If [oR].Articolo.IdArticolo = oRigaDocumento.Articolo.IdArticolo Then
                                If nNumRigaLast = 0 Or [oR].NumRiga < nNumRigaLast Then
                                    nNumRigaLast = [oR].NumRiga
                                End If
                            End If
                        Next
                        If nNumRigaLast > 0 Then
                            Dim oRigaAggiornare As clsRigaDocumento = Documento.GetRigaSpecifica(oRigaDocumento.IdGruppo, nNumRigaLast, 0)
                            If oRigaAggiornare IsNot Nothing Then
                                oRigaDocumento.StatoAvanzamento = New ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento(oRigaAggiornare.StatoAvanzamento.IdStato, Connection)
                            End If

                        End If
                        ' The line joined an existing control, so the variants are attached to the
                        ' new line and that shared control is refreshed.
                        If oVarianti.Count > 0 AndAlso oRigaDocumento IsNot Nothing AndAlso oRigaOrdine IsNot Nothing Then
                            For Each [oR] As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oVarianti
                                Documento.AggiungiVariante(oRigaDocumento.IdGruppo, oRigaDocumento.NumRiga, [oR].Articolo, [oR].Qta)
                            Next
                            oRigaOrdine.RefreshControl()
                        End If
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes one line for the keyboard's delete action. The first control matching group, state
    ''' and article decides what happens: if it shows more than one unit, only the document line
    ''' goes and the control is refreshed; otherwise the control goes too. For example, a quantity
    ''' of 3 drops to 2 and the row stays. If no control matches, the document is left untouched,
    ''' and the control changes only when RemoveRigaArticolo returns True.
    ''' </summary>
    Private Sub CaptureArticoloDeleted(ByVal IdGruppo As Long, ByVal NumRiga As Long, _
                                       ByVal IdStatoAvanzamento As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, _
                                       ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo)
        Dim oRigaOrdineFound As usrRigaOrdine = Nothing
        For Each oRigaOrdine As usrRigaOrdine In pnlRigheOrdine.Controls
            If oRigaOrdine.IdGruppo = IdGruppo AndAlso _
               oRigaOrdine.IdStatoAvanzamento = IdStatoAvanzamento AndAlso _
               oRigaOrdine.Articolo.IdArticolo = Articolo.IdArticolo Then
                oRigaOrdineFound = oRigaOrdine
                Exit For
            End If
        Next
        If oRigaOrdineFound IsNot Nothing Then
            If oRigaOrdineFound.Qta > 1 Then
                If Documento.RemoveRigaArticolo(IdGruppo, NumRiga) = True Then
                    oRigaOrdineFound.RefreshControl()
                End If
            Else
                If Documento.RemoveRigaArticolo(IdGruppo, NumRiga) = True Then
                    RemoveHandlerRigaOrdine(oRigaOrdineFound)
                    pnlRigheOrdine.Controls.Remove(oRigaOrdineFound)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the flag is False, every line of the article in that group and state is removed from
    ''' the document, and the control is dropped only if that succeeds. When it is True, only the
    ''' control and its handlers are removed and the document is left as it is.
    ''' </summary>
    Private Sub CaptureRigaOrdineDeleteClicked(ByVal oRiga As usrRigaOrdine, ByVal RemoveOnlyControlUsrRigaOrdine As Boolean)
        If RemoveOnlyControlUsrRigaOrdine = False Then
            If Documento.RemoveArticoloGruppo(oRiga.IdGruppo, oRiga.Articolo.IdArticolo, oRiga.IdStatoAvanzamento) = True Then
                RemoveHandlerRigaOrdine(oRiga)
                pnlRigheOrdine.Controls.Remove(oRiga)
            End If
        Else
            RemoveHandlerRigaOrdine(oRiga)
            pnlRigheOrdine.Controls.Remove(oRiga)
        End If
    End Sub

    ''' <summary>
    ''' Receives EnsureVisibleRequested from every row control. The body takes no action.
    ''' </summary>
    Private Sub CaptureEnsureVisibleRequested(ByVal oRiga As usrRigaOrdine)
    End Sub

    ''' <summary>
    ''' Runs when a whole row changes state. nFirstNumRiga is the smallest NumRiga of this article's
    ''' main lines in the new state. nLasTNumRiga is the smallest NumRiga of any other non-cover
    ''' article in the group that has a different open state. The other rows follow the change only
    ''' when this article comes first. For example, A at 2 set to IN_PRODUZIONE with B at 5
    ''' IN_SOSPESO moves B to IN_PRODUZIONE; with B at 1 nothing else moves. Rows are reloaded in
    ''' every case.
    ''' </summary>
    Private Sub CaptureRigheArticoloStatoAvanzamentoChanged(ByVal oRiga As usrRigaOrdine)
        Dim nGruppo As Long = oRiga.IdGruppo
        Dim nIdStato As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = oRiga.IdStatoAvanzamento
        If nIdStato = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO _
            OrElse nIdStato = DefStatiAvanzamentoRigaOrdine.IN_ORDINE _
            OrElse nIdStato = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE _
            OrElse nIdStato = DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_CONSEGNATO Then
            Dim nFirstNumRiga As Long = 0
            Dim nLasTNumRiga As Long = 0
            Dim oRighe As Collection = Documento.GetRigheGruppo(nGruppo)
            For Each [oR] As clsRigaDocumento In oRighe
                ' Only main lines (SubRiga 0) of the changed article are counted, and a missing
                ' article or state skips the line.
                If [oR].IdGruppo = nGruppo AndAlso [oR].SubRiga = 0 AndAlso
                    [oR].Articolo IsNot Nothing AndAlso
                    oRiga.Articolo IsNot Nothing AndAlso
                    [oR].Articolo.IdArticolo = oRiga.Articolo.IdArticolo Then
                    If [oR].StatoAvanzamento IsNot Nothing AndAlso
                        [oR].StatoAvanzamento.IdStato = nIdStato Then
                        If nFirstNumRiga = 0 OrElse [oR].NumRiga < nFirstNumRiga Then
                            nFirstNumRiga = [oR].NumRiga
                        End If
                    End If
                End If
            Next
            For Each [oR] As clsRigaDocumento In oRighe
                If [oR].IdGruppo = nGruppo AndAlso [oR].SubRiga = 0 AndAlso
                    [oR].Articolo IsNot Nothing AndAlso
                    oRiga.Articolo IsNot Nothing AndAlso
                    [oR].Articolo.IdArticolo <> oRiga.Articolo.IdArticolo Then
                    ' The document's cover article is never counted as another course, so a cover
                    ' line cannot trigger or receive the cascade.
                    If Documento.ArticoloCoperto Is Nothing OrElse [oR].Articolo.IdArticolo <> Documento.ArticoloCoperto.IdArticolo Then
                        If [oR].StatoAvanzamento IsNot Nothing AndAlso
                            [oR].StatoAvanzamento.IdStato <> nIdStato Then
                            If ([oR].StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO OrElse
                                [oR].StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.IN_ORDINE OrElse
                                [oR].StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE OrElse
                                [oR].StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_CONSEGNATO) Then
                                If nLasTNumRiga = 0 OrElse [oR].NumRiga < nLasTNumRiga Then
                                    nLasTNumRiga = [oR].NumRiga
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Both must be found. With no other open article in the group, or none of this article
            ' in the new state, nothing cascades.
            If nFirstNumRiga > 0 AndAlso nLasTNumRiga > 0 Then
                If nFirstNumRiga < nLasTNumRiga Then
                    For Each oRigaOrdine As usrRigaOrdine In pnlRigheOrdine.Controls
                        If oRigaOrdine.IdGruppo = nGruppo AndAlso _
                            oRigaOrdine.Articolo IsNot Nothing AndAlso
                            oRiga.Articolo IsNot Nothing AndAlso
                            oRigaOrdine.Articolo.IdArticolo <> oRiga.Articolo.IdArticolo Then
                            If Documento.ArticoloCoperto Is Nothing OrElse oRigaOrdine.Articolo.IdArticolo <> Documento.ArticoloCoperto.IdArticolo Then
                                If oRigaOrdine.IdStatoAvanzamento <> nIdStato Then
                                    If oRigaOrdine.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO OrElse _
                                        oRigaOrdine.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_ORDINE OrElse _
                                        oRigaOrdine.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE OrElse _
                                        oRigaOrdine.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_CONSEGNATO Then
                                        oRigaOrdine.ChangeStatoRiga(nIdStato)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If
        ' Runs even when the new state is not an open one. It adds controls for the group, article
        ' and state combinations produced by ChangeStatoRiga; it never removes controls.
        LoadRigheDocumento()
    End Sub

#End Region

#Region "Public Property"

    Public Property ClientPC() As ClassiInterfaccia.ClientPC
        Get
            Return oClientPC
        End Get
        Set(value As ClassiInterfaccia.ClientPC)
            oClientPC = value
        End Set
    End Property


    Public Property Operatore() As clsOperatoreBox
        Get
            Return oOperatore
        End Get
        Set(value As clsOperatoreBox)
            oOperatore = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the document's own collection, so Add and Clear on it change the
    ''' document. With no document it returns a new empty collection each time, so changes made to
    ''' that result are lost. The setter does nothing when there is no document.
    ''' </summary>
    Public Property UbicazioniInVendita() As Collection
        Get
            Dim oUbicazioni As Collection = New Collection
            If Documento IsNot Nothing Then
                oUbicazioni = Documento.UbicazioniInVendita
            End If
            Return oUbicazioni
        End Get
        Set(value As Collection)
            If Documento IsNot Nothing Then
                Documento.UbicazioniInVendita = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Upper limit for the covers dialog. It is 0 when there is no document.
    ''' </summary>
    Private ReadOnly Property MaxCapacita() As Long
        Get
            Dim nMaxCapacita As Long = 0
            If Documento IsNot Nothing Then
                nMaxCapacita = Documento.MaxCapacita
            End If
            Return nMaxCapacita
        End Get
    End Property

    ''' <summary>
    ''' The getter gives 0 without a document. The setter dereferences Documento, so it needs one.
    ''' After storing the value it redraws each control whose group and article match the document
    ''' line at group 1, NumRiga 1.
    ''' </summary>
    Public Property Coperti() As Long
        Get
            Dim nCoprti As Long = 0
            If Documento IsNot Nothing Then
                nCoprti = Documento.Coperti
            End If
            Return nCoprti
        End Get
        Set(value As Long)
            Documento.Coperti = value
            Dim oRiga As clsRigaDocumento = Documento.GetRigaSpecifica(1, 1, 0)
            If oRiga IsNot Nothing Then
                For Each [oR] As usrRigaOrdine In pnlRigheOrdine.Controls
                    ' Uses And, not AndAlso, so the article test runs even when the group test
                    ' fails; a control with no article would throw here.
                    If [oR].IdGruppo = oRiga.IdGruppo And [oR].Articolo.IdArticolo = oRiga.Articolo.IdArticolo Then
                        [oR].RefreshControl()
                    End If
                Next
            End If
        End Set
    End Property

    Public Property Tastiera() As clsTastiera
        Get
            Return oTastiera
        End Get
        Set(value As clsTastiera)
            oTastiera = value
        End Set
    End Property

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(value As IConnection)
            oConnection = value
        End Set
    End Property


    ''' <summary>
    ''' The order of steps matters. Handlers come off the old document while oDocumento still points
    ''' to it, the panel is cleared, then the new document gets SetMinGruppoAdd, handlers and a full
    ''' load before the starting group is picked. If MinGruppoAdd is positive, that group is
    ''' selected, and new-group mode is turned on when it exceeds MaxIdGruppo; for example
    ''' MinGruppoAdd 3 with MaxIdGruppo 2 selects 3. Otherwise new-group mode is on and MaxIdGruppo
    ''' is selected. ClientPC must already be set.
    ''' </summary>
    Public Property Documento() As clsDocumentoOrdine
        Get
            Return oDocumento
        End Get
        Set(value As clsDocumentoOrdine)
            If oDocumento IsNot Nothing Then
                RemoveHandlerEventiDocumento()
            End If
            ResetFormOrdine()
            oDocumento = value
            If oDocumento IsNot Nothing Then
                oDocumento.SetMinGruppoAdd()
                AddHandlerEventiDocumento()
                LoadDocumento()

                ' Both branches pick the group the same way. With this setting ABILITATO,
                ' MinGruppoAdd is then replaced by the lowest IdGruppo found among all lines, or
                ' by -1 when the document has no lines.
                If (ClientPC.ProprietaGenerali.GetProprieta("AGGIUNGI_PRODOTTI_PORTATE_CHIUSE", "ABILITATO") = "ABILITATO") Then
                    Dim lMinGruppo As Long = -1
                    For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocumento.Documento.Righe
                        If lMinGruppo = -1 OrElse oRigaDocumento.IdGruppo < lMinGruppo Then lMinGruppo = oRigaDocumento.IdGruppo
                    Next
                    If oDocumento.MinGruppoAdd > 0 Then
                        If oDocumento.MinGruppoAdd > oDocumento.MaxIdGruppo Then
                            Me.Documento.CreaNuovoGruppo = True
                        End If
                        Me.GruppoSelezionato = oDocumento.MinGruppoAdd
                    Else
                        Me.Documento.CreaNuovoGruppo = True
                        Me.GruppoSelezionato = Documento.MaxIdGruppo
                    End If
                    oDocumento.MinGruppoAdd = lMinGruppo
                Else
                    If oDocumento.MinGruppoAdd > 0 Then
                        If oDocumento.MinGruppoAdd > oDocumento.MaxIdGruppo Then
                            Me.Documento.CreaNuovoGruppo = True
                        End If
                        Me.GruppoSelezionato = oDocumento.MinGruppoAdd
                    Else
                        Me.Documento.CreaNuovoGruppo = True
                        Me.GruppoSelezionato = Me.Documento.MaxIdGruppo
                    End If
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' When set, LoadUbicazioniInvendita, LoadRigheDocumento and LoadGruppiDocumento move this bar
    ''' and pump messages with DoEvents on each step.
    ''' </summary>
    Public Property ProgressForm() As ClassiInterfaccia.frmProgressBar
        Get
            Return oFormProgressBar
        End Get
        Set(value As ClassiInterfaccia.frmProgressBar)
            oFormProgressBar = value
        End Set
    End Property
#End Region

#Region "HANDLER EVENTI DOCUMENTO"

    ''' <summary>
    ''' The added, removed and updated events all go to one handler, because each of them means the
    ''' same rebuild of the group buttons and the total.
    ''' </summary>
    Private Sub AddHandlerEventiDocumento()
        If Documento IsNot Nothing Then
            AddHandler Documento.RigaDocumentoAdded, AddressOf CaptureRigaDocumentoAddedRemoved
            AddHandler Documento.RigaDocumentoRemove, AddressOf CaptureRigaDocumentoAddedRemoved
            AddHandler Documento.RigaDocumentoUpdated, AddressOf CaptureRigaDocumentoAddedRemoved
            AddHandler Documento.RigheDocumentoCleared, AddressOf CaptureRigheDocumentoCleared
            AddHandler Documento.TotaleDocumentoChanged, AddressOf CaptureTotaleDocumentoChanged
        End If
    End Sub

    ''' <summary>
    ''' Must run while Documento still refers to the document whose events were hooked; the
    ''' Documento setter and SaveOrdine both call it before anything else.
    ''' </summary>
    Private Sub RemoveHandlerEventiDocumento()
        If Documento IsNot Nothing Then
            RemoveHandler Documento.RigaDocumentoAdded, AddressOf CaptureRigaDocumentoAddedRemoved
            RemoveHandler Documento.RigaDocumentoRemove, AddressOf CaptureRigaDocumentoAddedRemoved
            RemoveHandler Documento.RigaDocumentoUpdated, AddressOf CaptureRigaDocumentoAddedRemoved
            RemoveHandler Documento.RigheDocumentoCleared, AddressOf CaptureRigheDocumentoCleared
            RemoveHandler Documento.TotaleDocumentoChanged, AddressOf CaptureTotaleDocumentoChanged
        End If
    End Sub

    ''' <summary>
    ''' Moves the selection to the group of the line just touched, which also hides the rows of
    ''' other groups. It then reconciles the group buttons and shows the new total.
    ''' </summary>
    Private Sub CaptureRigaDocumentoAddedRemoved(ByVal oRiga As clsRigaDocumento)
        If GruppoSelezionato <> oRiga.IdGruppo Then
            GruppoSelezionato = oRiga.IdGruppo
        End If
        LoadGruppiDocumento()
        ' The total is shown with thousands separators and two decimals, for example 1234.5
        ' becomes 1,234.50 under a culture that uses those separators.
        lblTotaleOrdine.Text = Format(Documento.Documento.Importo, "#,##0.00")
    End Sub

    Private Sub CaptureRigheDocumentoCleared(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento)
        LoadGruppiDocumento()
        lblTotaleOrdine.Text = Format(Documento.Documento.Importo, "#,##0.00")
    End Sub

    Private Sub CaptureTotaleDocumentoChanged(oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento)
        lblTotaleOrdine.Text = Format(Documento.Documento.Importo, "#,##0.00")
    End Sub


#End Region

    ''' <summary>
    ''' Moves the panel up by the scroll value, so a value of 120 places its top at -120. The flag
    ''' stays raised during the move so the LocationChanged handler skips RefreshBar.
    ''' </summary>
    Private Sub CaptureScrollBarRigheOrdineChanged(ByVal value As Single)
        lScrollingRigheOrdineByScrollBar = True
        pnlRigheOrdine.Top = CInt(-value)
        lScrollingRigheOrdineByScrollBar = False
    End Sub
    ''' <summary>
    ''' Keeps the scrollbar in step when the panel moves for any reason other than the scrollbar
    ''' itself.
    ''' </summary>
    Private Sub CapturePanelRigheOrdineLocationChenged(sender As Object, e As System.EventArgs) Handles pnlRigheOrdine.LocationChanged
        If Not lScrollingRigheOrdineByScrollBar Then
            Me.ClsEvoVScrollbarRigheOrdine.RefreshBar()
        End If

    End Sub


#Region "GRUPPI RIGHE ORDINE"
    ''' <summary>
    ''' The getter turns a stored 0 into 1 and stores it, so no group is ever reported as 0. The
    ''' setter shows only the controls of the new group, with layout suspended around the loop.
    ''' Button highlighting is refreshed even when the value does not change, because new-group mode
    ''' may have changed. For example, selecting 2 hides every group 1 row.
    ''' </summary>
    Private Property GruppoSelezionato() As Long
        Get
            If nGruppoSelezionato = 0 Then
                nGruppoSelezionato = 1
            End If
            Return nGruppoSelezionato
        End Get
        Set(value As Long)
            If nGruppoSelezionato <> value Then
                pnlRigheOrdine.SuspendLayout()
                nGruppoSelezionato = value
                For Each oRO As usrRigaOrdine In pnlRigheOrdine.Controls
                    oRO.Visible = (oRO.IdGruppo = nGruppoSelezionato)
                Next
                pnlRigheOrdine.ResumeLayout()
                RefreshButtonGruppi()
            Else
                RefreshButtonGruppi()
            End If

        End Set
    End Property

    Private Sub AddHandlerButtonGruppo(ByVal oBtn As clsButtonGruppoOrdine)
        AddHandler oBtn.Click, AddressOf CaptureButtonGruppoClick
    End Sub

    Private Sub RemoveHandlerButtonGruppo(ByVal oBtn As clsButtonGruppoOrdine)
        RemoveHandler oBtn.Click, AddressOf CaptureButtonGruppoClick
    End Sub

    ''' <summary>
    ''' A button tagged 0 is the spacer that stands for the next group. Clicking it turns on
    ''' new-group mode and tags it MaxIdGruppo + 1. Clicking a real group while the pending new
    ''' group is selected gives that spacer its tag of 0 back and leaves new-group mode. With
    ''' MaxIdGruppo 3, for example, the spacer becomes 4, and a later click on 2 resets it to 0 and
    ''' selects 2. Any exception in the handler is discarded.
    ''' </summary>
    Private Sub CaptureButtonGruppoClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oBtn As clsButtonGruppoOrdine = DirectCast(sender, clsButtonGruppoOrdine)
            If oBtn.Tag = 0 Then
                Dim nValue As Long = 0
                Documento.CreaNuovoGruppo = True
                nValue = Documento.MaxIdGruppo + 1
                oBtn.Tag = nValue
                GruppoSelezionato = nValue
            Else
                If Documento.CreaNuovoGruppo = True Then
                    If oBtn.Tag <> GruppoSelezionato Then
                        If GruppoSelezionato = (Documento.MaxIdGruppo + 1) Then
                            For Each oB As clsButtonGruppoOrdine In pnlGruppi.Controls
                                If oB.Tag = (Documento.MaxIdGruppo + 1) Then
                                    oB.Tag = 0
                                    Exit For
                                End If
                            Next
                            Documento.CreaNuovoGruppo = False
                            GruppoSelezionato = oBtn.Tag
                        Else
                            GruppoSelezionato = oBtn.Tag
                        End If

                    Else
                        GruppoSelezionato = oBtn.Tag
                    End If
                Else
                    GruppoSelezionato = oBtn.Tag
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "CARICAMENTO E VISUALIZZAZIONE DOCUMENTO ORDINE"
    ''' <summary>
    ''' Tables come first so the table button text is ready, then the row controls, then the group
    ''' buttons built from the groups the rows use.
    ''' </summary>
    Private Sub LoadDocumento()
        LoadUbicazioniInvendita()
        LoadRigheDocumento()
        LoadGruppiDocumento()
    End Sub

    ''' <summary>
    ''' Runs only for a saved order (IdDoc &gt; 0). It clears the document's table collection and
    ''' rebuilds it from every occupazione record tied to the order, one clsUbicazioneInVendita per
    ''' idriga. The button lists table names while the joined text stays under 15 characters; once a
    ''' candidate reaches 15, "..." is appended if it is not already at the end. Any failure is
    ''' discarded and the button keeps the text "Tavoli".
    ''' </summary>
    Private Sub LoadUbicazioniInvendita()
        btnTavoli.Text = "Tavoli"
        If Me.Documento IsNot Nothing AndAlso Me.Documento.Documento.IdDoc > 0 Then
            Dim oNow As Date = Now
            Dim sUbicazioneList As String = ""
            UbicazioniInVendita.Clear()
            Try
                Dim sSQL As String = "select * from occupazione where idprenota = " & Me.Documento.Documento.IdDoc.ToString()
                Dim [oR] As IRecordSet = Me.Connection.ExecuteQuery(sSQL)
                If Me.ProgressForm IsNot Nothing Then
                    ' The bar's range is the record count, so each table read moves it one step.
                    Me.ProgressForm.MaxValue = [oR].RecordCount
                    Me.ProgressForm.Value = 0
                    My.Application.DoEvents()
                End If
                Do Until [oR].EOF
                    If Me.ProgressForm IsNot Nothing Then
                        Me.ProgressForm.Value += 1
                        My.Application.DoEvents()
                    End If
                    Dim oUbicazione As clsUbicazioneInVendita = Nothing
                    oUbicazione = New clsUbicazioneInVendita(CLng([oR].Fields("idriga").Value), Me.Connection)
                    UbicazioniInVendita.Add(oUbicazione)
                    If (sUbicazioneList & IIf(sUbicazioneList.Trim = "", "", ",") & oUbicazione.Ubicazione.Nome).ToString.Length < 15 Then
                        sUbicazioneList = sUbicazioneList & IIf(sUbicazioneList.Trim = "", "", ",") & oUbicazione.Ubicazione.Nome
                    Else
                        If Not sUbicazioneList.EndsWith("...") Then sUbicazioneList = sUbicazioneList & "..."
                    End If
                    [oR].MoveNext()
                Loop
                [oR].Close()


                If sUbicazioneList.Trim <> "" Then
                    btnTavoli.Text = sUbicazioneList
                End If
            Catch ex As Exception

            End Try
            Dim nElapsed As TimeSpan = Now - oNow

        End If
    End Sub


    ''' <summary>
    ''' Adds a control for each main line (SubRiga 0) whose group, article and state combination has
    ''' no control yet. It assigns the article without a refresh, then refreshes every control once.
    ''' Handlers are removed and added again on each row so that each row ends with exactly one
    ''' subscription, however many times it has been loaded. Existing controls are never removed
    ''' here. Documento must be set.
    ''' </summary>
    Private Sub LoadRigheDocumento()
        If Me.ProgressForm IsNot Nothing Then
            Me.ProgressForm.MaxValue = Me.Documento.Documento.Righe.Count
            Me.ProgressForm.Value = 0
            My.Application.DoEvents()
        End If
        pnlRigheOrdine.SuspendLayout()

        pnlRigheOrdine.IsComplexControlInside = False
        For Each [oR] As clsRigaDocumento In Me.Documento.Documento.Righe
            If Me.ProgressForm IsNot Nothing Then
                Me.ProgressForm.Value += 1
                My.Application.DoEvents()
            End If
            If [oR] IsNot Nothing AndAlso [oR].SubRiga = 0 Then
                Dim oRigaFound As usrRigaOrdine = Nothing
                Dim lAlreadyExist As Boolean = False
                For Each oUsrRigaOrdine As usrRigaOrdine In pnlRigheOrdine.Controls
                    If oUsrRigaOrdine.IdGruppo = [oR].IdGruppo AndAlso _
                       oUsrRigaOrdine.Articolo.IdArticolo = [oR].Articolo.IdArticolo AndAlso _
                       oUsrRigaOrdine.IdStatoAvanzamento = [oR].StatoAvanzamento.IdStato Then
                        lAlreadyExist = True
                        Exit For
                    End If
                Next
                If lAlreadyExist = False Then
                    oRigaFound = New usrRigaOrdine([oR].StatoAvanzamento.IdStato, oClientPC)
                    oRigaFound.Documento = Me.Documento
                    oRigaFound.IdGruppo = [oR].IdGruppo
                    oRigaFound.AssignArticoloWithoutRefresh([oR].Articolo)
                    oRigaFound.Visible = True
                    pnlRigheOrdine.Controls.Add(oRigaFound)
                End If
            End If
        Next
        ' The smallest group that has a control for any article other than the cover. Cover-only
        ' groups are ignored, so with covers in group 1 and a dish in group 2 the value is 2.
        Dim nMinGruppoCopertoNoInCons As Long = 0
        For Each oRigaFound As usrRigaOrdine In pnlRigheOrdine.Controls
            oRigaFound.RefreshControl()
            Me.RemoveHandlerRigaOrdine(oRigaFound)
            Me.AddHandlerRigaOrdine(oRigaFound)
            If oRigaFound.Articolo IsNot Nothing Then
                If Me.Documento.ArticoloCoperto Is Nothing OrElse oRigaFound.Articolo.IdArticolo <> Me.Documento.ArticoloCoperto.IdArticolo Then
                    If nMinGruppoCopertoNoInCons = 0 OrElse oRigaFound.IdGruppo < nMinGruppoCopertoNoInCons Then
                        nMinGruppoCopertoNoInCons = oRigaFound.IdGruppo
                    End If
                End If
            End If
        Next
        pnlRigheOrdine.ResumeLayout()
        If nMinGruppoCopertoNoInCons > 0 Then
            ' In per-turn mode, the first time that group has a non-cover line in any of the eight
            ' states listed below, per-turn mode ends and new lines become IN_ORDINE for the rest
            ' of this form's life. States not listed change nothing.
            If lStatoRigaSospesoPerTurno AndAlso nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_SOSPESO Then
                For Each oRigaDocumento As clsRigaDocumento In Documento.GetRigheGruppo(nMinGruppoCopertoNoInCons)
                    If oRigaDocumento.StatoAvanzamento IsNot Nothing Then
                        If oRigaDocumento.Articolo IsNot Nothing Then
                            If Documento.ArticoloCoperto Is Nothing OrElse Documento.ArticoloCoperto.IdArticolo <> oRigaDocumento.Articolo.IdArticolo Then
                                Select Case oRigaDocumento.StatoAvanzamento.IdStato
                                    Case DefStatiAvanzamentoRigaOrdine.IN_SOSPESO
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.GIACENZA_DA_ASSEGNARE
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.CONSEGNATO
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.IN_PRODUZIONE
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_CONSEGNATO
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.PARZIALMENTE_IN_PRODUZIONE
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.ANNULLATO
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                    Case DefStatiAvanzamentoRigaOrdine.STORNATO
                                        lStatoRigaSospesoPerTurno = False
                                        nStatoRigaNuova = DefStatiAvanzamentoRigaOrdine.IN_ORDINE
                                End Select
                            End If
                        End If
                    End If
                Next
            End If
        End If

        lblTotaleOrdine.Text = Format(Documento.Documento.Importo, "#,##0.00")
    End Sub

    ''' <summary>
    ''' Makes the group buttons match GetGruppi, which is looked up by the group id as a string.
    ''' Stale buttons and the old spacer are removed, buttons are appended for groups that lack one,
    ''' and a spacer labelled MaxIdGruppo + 1 with tag 0 is added. For example, groups {1,2} against
    ''' buttons 1, 3 and a spacer gives 1, 2 and a spacer "3°". If GetGruppi is empty the buttons
    ''' are left as they are.
    ''' </summary>
    Private Sub LoadGruppiDocumento()
        Dim oNow As Date = Now
        Dim oGruppi As Collection = Me.Documento.GetGruppi
        Dim nIdGruppo As Long = 0
        Dim oBtnFound As clsButtonGruppoOrdine = Nothing
        Dim oGruppiElimina As New Collection
        Dim oGruppiTrovati As New Collection
        If oGruppi.Count > 0 Then
            pnlGruppi.SuspendLayout()

            If Me.ProgressForm IsNot Nothing Then
                ' One progress step per existing button plus the five fixed steps that follow, so
                ' 3 buttons give a range of 8.
                Me.ProgressForm.MaxValue = pnlGruppi.Controls.Count + 5
                Me.ProgressForm.Value = 0
                My.Application.DoEvents()
            End If
            For Each oBtnFound In pnlGruppi.Controls
                If Me.ProgressForm IsNot Nothing Then
                    Me.ProgressForm.Value += 1
                    My.Application.DoEvents()
                End If
                ' Tag 0 marks the spacer, so every existing spacer is queued for removal and later
                ' replaced.
                If oBtnFound.Tag = 0 Then
                    oGruppiElimina.Add(oBtnFound)
                Else
                    If oGruppi.Contains(oBtnFound.Tag.ToString) Then
                        If Not oGruppiTrovati.Contains(oBtnFound.Tag.ToString) Then
                            oGruppiTrovati.Add(oBtnFound.Tag, oBtnFound.Tag.ToString)
                        End If
                    Else
                        oGruppiElimina.Add(oBtnFound)
                    End If
                End If
            Next

            If Me.ProgressForm IsNot Nothing Then
                Me.ProgressForm.Value += 1
                My.Application.DoEvents()
            End If

            ' Set when at least one group in the document has no button yet.
            Dim lFindOtherGruppo As Boolean = False
            'trovare un gruppo che sia diverso dai gruppi trovati
            For Each nIdGruppo In oGruppi
                If Not oGruppiTrovati.Contains(nIdGruppo.ToString) Then
                    lFindOtherGruppo = True
                    Exit For
                End If
            Next

            If Me.ProgressForm IsNot Nothing Then
                Me.ProgressForm.Value += 1
                My.Application.DoEvents()
            End If
            If lFindOtherGruppo = True Then
                'eliminare gruppo spaziatore
                For Each oBtn As clsButtonGruppoOrdine In pnlGruppi.Controls
                    If oBtn.Tag = 0 Then
                        oGruppiElimina.Add(oBtn)
                        Exit For
                    End If
                Next
            End If

            If Me.ProgressForm IsNot Nothing Then
                Me.ProgressForm.Value += 1
                My.Application.DoEvents()
            End If
            For Each oBtnFound In oGruppiElimina
                RemoveHandlerButtonGruppo(oBtnFound)
                pnlGruppi.Controls.Remove(oBtnFound)
            Next

            If Me.ProgressForm IsNot Nothing Then
                Me.ProgressForm.Value += 1
                My.Application.DoEvents()
            End If
            For Each nIdGruppo In oGruppi
                If Not oGruppiTrovati.Contains(nIdGruppo.ToString) Then
                    oBtnFound = New clsButtonGruppoOrdine
                    oBtnFound.Text = nIdGruppo.ToString & "°"
                    oBtnFound.Tag = nIdGruppo
                    AddHandlerButtonGruppo(oBtnFound)
                    pnlGruppi.Controls.Add(oBtnFound)
                    oBtnFound.Visible = True
                End If
            Next

            If Me.ProgressForm IsNot Nothing Then
                Me.ProgressForm.Value += 1
                My.Application.DoEvents()
            End If
            ' Every tag-0 button was queued for removal above, so a spacer is found here only if a
            ' new group button itself carries id 0.
            Dim lGruppoSpace As Boolean = False
            If lFindOtherGruppo = False Then
                For Each oBtn As clsButtonGruppoOrdine In pnlGruppi.Controls
                    If oBtn.Tag = 0 Then
                        lGruppoSpace = True
                        Exit For
                    End If
                Next
            End If
            'aggiunge un gruppo spaziatore
            If lFindOtherGruppo = True Or lGruppoSpace = False Then
                Dim nGruppoSpace As Long = Me.Documento.MaxIdGruppo + 1
                oBtnFound = New clsButtonGruppoOrdine
                oBtnFound.Text = nGruppoSpace.ToString & "°"
                oBtnFound.Tag = 0
                oBtnFound.Visible = True
                AddHandlerButtonGruppo(oBtnFound)
                pnlGruppi.Controls.Add(oBtnFound)
            End If
            RefreshButtonGruppi()
            pnlGruppi.ResumeLayout()
        End If
        lblTotaleOrdine.Text = Format(Documento.Documento.Importo, "#,##0.00")
        Dim nElapsed As TimeSpan = Now - oNow

    End Sub

    ''' <summary>
    ''' In new-group mode both the spacer and any button tagged MaxIdGruppo + 1 are highlighted.
    ''' Otherwise only the button whose tag equals GruppoSelezionato is highlighted.
    ''' </summary>
    Private Sub RefreshButtonGruppi()
        For Each oBtn As clsButtonGruppoOrdine In pnlGruppi.Controls
            If Me.Documento.CreaNuovoGruppo = True Then
                oBtn.Selected = oBtn.Tag = 0 Or oBtn.Tag = (Me.Documento.MaxIdGruppo + 1)
            Else
                oBtn.Selected = oBtn.Tag = Me.GruppoSelezionato
            End If
        Next
        lblTotaleOrdine.Text = Format(Documento.Documento.Importo, "#,##0.00")
    End Sub

    ''' <summary>
    ''' Gives a button the same 48-pixel square size and zero margin that clsButtonGruppoOrdine sets
    ''' in its constructor.
    ''' </summary>
    Private Sub InitButtonGruppoProperties(ByRef oBtn As ClassiInterfaccia.clsBoxButton)
        oBtn.Size = New Size(48, 48)
        oBtn.MinimumSize = New Size(48, 48)
        oBtn.Margin = New Padding(0)
    End Sub

    ''' <summary>
    ''' Leaves without saving. BeforeCloseFormOrdine dereferences FormTastieraOrdine, so the
    ''' keyboard form must have been assigned before this button is used.
    ''' </summary>
    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click
        Me.BeforeCloseFormOrdine()
        Me.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>
    ''' The form closes with OK only when SaveOrdine reports success; on failure the operator stays
    ''' in the order.
    ''' </summary>
    Private Sub btnSAVE_Click(sender As System.Object, e As System.EventArgs) Handles btnSAVE.Click
        If SaveOrdine() Then
            BeforeCloseFormOrdine()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Declared with no As clause, so it returns an Object that holds the Boolean result; the
    ''' callers use it as a Boolean. Document and row handlers are detached first, so events raised
    ''' while saving do not reach this form; they are not reattached afterwards. It saves, then
    ''' spreads the covers one at a time across the tables: 5 covers on 2 tables give 3 and 2, with
    ''' Occupa called at each step. Printing follows only after a successful save.
    ''' </summary>
    Private Function SaveOrdine()
        Dim lToSave As Boolean = False
        If Documento IsNot Nothing Then
            ' A document wrapper with no inner document returns False without detaching anything
            ' or showing the progress bar.
            lToSave = Documento.Documento IsNot Nothing
        End If
        If lToSave = True Then
            Me.RemoveHandlerEventiDocumento()
            For Each ctlRigaOrdine As usrRigaOrdine In pnlRigheOrdine.Controls
                RemoveHandlerRigaOrdine(ctlRigaOrdine)
            Next

            Dim ofrmProgressBar As ClassiInterfaccia.frmProgressBar
            ofrmProgressBar = New ClassiInterfaccia.frmProgressBar()
            ofrmProgressBar.InfoText = "Conferma Ordine..."
            ofrmProgressBar.ApplyHourglassImage()
            ofrmProgressBar.MaxValue = 4
            ofrmProgressBar.Value = 0
            ofrmProgressBar.Show()
            My.Application.DoEvents()
            ofrmProgressBar.Value = 1
            My.Application.DoEvents()
            If Operatore IsNot Nothing Then
                Documento.Documento.IdOperatore = Operatore.IdOperatore
            End If
            ofrmProgressBar.Value = 2
            My.Application.DoEvents()
            If ClientPC IsNot Nothing Then
                Documento.Documento.IdPostazione = ClientPC.ClientID
            End If
            ofrmProgressBar.Value = 3
            My.Application.DoEvents()
            If lToSave Then
                lToSave = Documento.Documento.SaveDocumento(False, False)
            End If
            ofrmProgressBar.Value = 4
            My.Application.DoEvents()
            If lToSave = True Then
                Dim nCopertiToSet As Long = 0
                ' Counts start from zero so that Occupa receives running totals 1, 2, 3 for each
                ' table rather than adding to old counts.
                For Each oUbicazione As clsUbicazioneInVendita In UbicazioniInVendita
                    oUbicazione.Qta = 0
                Next
                nCopertiToSet = Me.Coperti
                ' With no tables the loop does not run, and the covers are saved on the document
                ' only.
                Do While nCopertiToSet > 0 AndAlso UbicazioniInVendita.Count > 0
                    For Each oUbicazione As clsUbicazioneInVendita In UbicazioniInVendita
                        If nCopertiToSet <= 0 Then Exit For
                        nCopertiToSet -= 1
                        oUbicazione.Occupa(Documento.Documento.IdDoc, oUbicazione.IdUbicazione, oUbicazione.Qta + 1)
                        oUbicazione.Qta += 1
                    Next
                Loop
            End If
            ofrmProgressBar.Close()
            ofrmProgressBar.Dispose()

            If lToSave = True Then
                Me.StampaOrdine()
            End If

        End If
        Return lToSave
    End Function

    ''' <summary>
    ''' Hides the keyboard form and, through the property setter, detaches its four event handlers
    ''' before the form is dropped.
    ''' </summary>
    Private Sub BeforeCloseFormOrdine()
        Me.FormTastieraOrdine.Hide()
        Me.FormTastieraOrdine = Nothing
    End Sub

    Private oScaleFactor As New SizeF()

    ''' <summary>
    ''' A value equal to Nothing is the default SizeF of 0 by 0. It is passed to frmRicevutaFattura
    ''' when the bill is shown.
    ''' </summary>
    Public Property ScaleFactor() As SizeF
        Get
            Return oScaleFactor
        End Get
        Set(value As SizeF)
            oScaleFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Acts only on the first activation. A new order (IdDoc 0) opens the covers dialog; the form
    ''' aborts unless the count is confirmed and changed, so confirming the same count, such as 0
    ''' again, also closes it. A saved order goes straight on. The scrollbar handler is attached
    ''' here once, and the form aborts when it has no document.
    ''' </summary>
    Private Sub frmOrdine_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Dim lEnalbeFitOnResolution As Boolean = Me.oScaleFactor = Nothing

        If lFirstActivation Then

            lFirstActivation = False
            If Documento IsNot Nothing Then
                If Documento.Documento.IdDoc = 0 Then
                    If Me.InserisciCoperti() = True Then
                        LoadRigheDocumento()
                        LoadGruppiDocumento()
                        TimerViewTastiera.Start()
                    Else
                        'uscire dal modulo
                        Me.DialogResult = DialogResult.Abort
                    End If
                Else
                    TimerViewTastiera.Start()
                End If
                AddHandler Me.ClsEvoVScrollbarRigheOrdine.ValueChanged, AddressOf CaptureScrollBarRigheOrdineChanged
                Me.ClsEvoVScrollbarRigheOrdine.RefreshBar()
            Else
                Me.DialogResult = DialogResult.Abort
            End If
        End If
    End Sub

    ''' <summary>
    ''' Detaches the four keyboard events from the previous form before storing the new one, then
    ''' attaches them to it; assigning Nothing only detaches.
    ''' </summary>
    Public Property FormTastieraOrdine() As frmTastieraOrdine
        Get
            Return oFormTastieraOrdine
        End Get
        Set(value As frmTastieraOrdine)
            If oFormTastieraOrdine IsNot Nothing Then
                RemoveHandler oFormTastieraOrdine.ArticoloPressed, AddressOf CaptureArticoloClicked
                RemoveHandler oFormTastieraOrdine.ArticoloDeleted, AddressOf CaptureArticoloDeleted
                RemoveHandler oFormTastieraOrdine.SizeChanged, AddressOf CaptureTastieraSizeChanged
                RemoveHandler oFormTastieraOrdine.CloseFormtastieraOrdine, AddressOf CaptureCloseFormtastieraOrdine
            End If
            oFormTastieraOrdine = value
            If oFormTastieraOrdine IsNot Nothing Then
                AddHandler oFormTastieraOrdine.ArticoloPressed, AddressOf CaptureArticoloClicked
                AddHandler oFormTastieraOrdine.ArticoloDeleted, AddressOf CaptureArticoloDeleted
                AddHandler oFormTastieraOrdine.SizeChanged, AddressOf CaptureTastieraSizeChanged
                AddHandler oFormTastieraOrdine.CloseFormtastieraOrdine, AddressOf CaptureCloseFormtastieraOrdine

            End If
        End Set
    End Property

    ''' <summary>
    ''' Stops on its first tick, so each Start in frmOrdine_Activated produces a single tick.
    ''' </summary>
    Private Sub TimerViewTastiera_Tick(sender As Object, e As System.EventArgs) Handles TimerViewTastiera.Tick
        TimerViewTastiera.Stop()
    End Sub

    ''' <summary>
    ''' Looks up the time band for the given moment under the FASCE_TIPO_LISTINO_ORDINI list and
    ''' returns its article. It returns Nothing when the band has no article or building the band
    ''' throws.
    ''' </summary>
    Private Function GetArticoloCopertoPerFasciaOraria(ByVal dDataOra As Date) As clsArticolo
        Dim oArticolo As clsArticolo = Nothing
        Try
            Dim oFasciaOraria As New clsFasciaOrariaTipoListino(dDataOra, Connection, "FASCE_TIPO_LISTINO_ORDINI", "", 0, 0)
            If oFasciaOraria IsNot Nothing AndAlso oFasciaOraria.Articolo IsNot Nothing Then
                oArticolo = oFasciaOraria.Articolo
            End If
        Catch ex As Exception
            oArticolo = Nothing
        End Try
        Return oArticolo
    End Function

    Private Sub btnCoperti_Click(sender As System.Object, e As System.EventArgs) Handles btnCoperti.Click
        InserisciCoperti()
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog is confirmed with a number different from the current one;
    ''' for example 4 confirmed as 4 returns False. The new value goes through the Coperti setter,
    ''' so the matching row is redrawn. The dialog's maximum is the document's capacity.
    ''' </summary>
    Private Function InserisciCoperti() As Boolean
        Dim lResult As Boolean = False
        Dim oForm As New frmCoperti()
        oForm.NumeroCopertiMassimo = Me.MaxCapacita
        oForm.NumeroCoperti = Me.Coperti
        If oForm.ShowDialog = DialogResult.OK Then
            If Me.Coperti <> oForm.NumeroCoperti Then
                Me.Coperti = oForm.NumeroCoperti
                lResult = True
            End If
        End If
        oForm.Close()
        oForm.Dispose()
        Return lResult
    End Function

    ''' <summary>
    ''' Passes the configured ordered-line state and the current per-turn flag to the printer. An
    ''' exception while printing is discarded, so SaveOrdine still reports success.
    ''' </summary>
    Private Sub StampaOrdine()
        Dim oClass As clsStampaOrdine
        Try
            oClass = New clsStampaOrdine(Connection, Documento, ClientPC, nStatoRigaSeOrdinato, lStatoRigaSospesoPerTurno)
            oClass.StampaOrdine(0)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' True as soon as one row has a changed state or is a new line. The bill buttons use it to
    ''' decide whether SaveOrdine, which also prints, must run first.
    ''' </summary>
    Private Function CheckStatoRigheChangedOrNew() As Boolean
        Dim lResult As Boolean = False
        For Each oRigaOrdine As usrRigaOrdine In pnlRigheOrdine.Controls
            If oRigaOrdine.OriginalStatoChanged Then
                lResult = True
                Exit For
            Else
                If oRigaOrdine.IsNewLine Then
                    lResult = True
                    Exit For
                End If
            End If
        Next
        Return lResult
    End Function
#Region "CONTO"
    ''' <summary>
    ''' Saves and prints first if any row changed; if that save fails nothing else happens. Then:
    ''' DISABILITATO stops here. With bill requests enabled, every table is set to RichiestaConto
    ''' and the form closes on success. Otherwise the document is saved again and the receipt form
    ''' is shown. Only a confirmed receipt with no unprocessed lines moves the tables: to Pagamento
    ''' for NON_LIBERARE_ATTENDI_PAGAMENTO, to Chiuso for LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE. The
    ''' form closes with OK once that save succeeds.
    ''' </summary>
    Private Sub btnConto_Click(sender As System.Object, e As System.EventArgs) Handles btnConto.Click
        Dim lResult As Boolean = True
        If CheckStatoRigheChangedOrNew() Then
            lResult = SaveOrdine()
        Else
            lResult = True
        End If

        If lResult Then
            Dim sMod As String = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_MODALITA_DIFFERITO", "NON_LIBERARE_ATTENDI_PAGAMENTO")

            If sMod = "DISABILITATO" Then Exit Sub

            Dim lRichiestaConto As Boolean = ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_RICHIESTA", "DISABILITATO") = "ABILITATO"
            Dim lIdPrintRichiestaConto As Long = IIf(lRichiestaConto, ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_RICHIESTA_IDPRINT", "0"), 0)


            If lRichiestaConto Then
                lResult = ImpostaStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto)
                If lResult Then
                    Me.BeforeCloseFormOrdine()
                    Me.DialogResult = DialogResult.OK
                End If
            Else
                Dim lSaved As Boolean = Documento.Documento.SaveDocumento(False, False)
                If lSaved Then
                    If lResult Then
                        'stampa conto e pagamento
                        Try
                            Dim ocol As New Collection
                            ' The item is the order id as text, keyed by the same id, so the
                            ' receipt form gets a one-order collection.
                            ocol.Add(Documento.Documento.IdDoc.ToString, Documento.Documento.IdDoc)
                            Dim ofrm As New frmRicevutaFattura(Connection, ClientPC, ocol, oOperatore, Me.ScaleFactor)
                            If ofrm.ShowDialog() = DialogResult.OK AndAlso ofrm.RigheNonElaborate.Count = 0 Then
                                If sMod = "NON_LIBERARE_ATTENDI_PAGAMENTO" Then
                                    lResult = ImpostaStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento)
                                ElseIf sMod = "LIBERA_TAVOLO_MANDA_IN_FATTURAZIONE" Then
                                    lResult = ImpostaStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso)
                                End If
                            End If
                            ofrm.Close()
                            ofrm.Dispose()
                        Catch ex As Exception

                        End Try
                        Me.BeforeCloseFormOrdine()
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
            End If



        End If
    End Sub

    ''' <summary>
    ''' Same flow as btnConto_Click without the deferred modes. After a confirmed receipt with no
    ''' unprocessed lines, every table is closed and released. The form closes with OK whenever the
    ''' second save succeeds, even if the receipt is cancelled. The setting is checked again here
    ''' because it can change after the form was built.
    ''' </summary>
    Private Sub btnContoRelease_Click(sender As System.Object, e As System.EventArgs) Handles btnContoRelease.Click
        Dim lResult As Boolean = False
        If ClientPC.ProprietaGenerali.GetProprieta("ORDINE_CONTO_IMMEDIATO", "ABILITATO") = "ABILITATO" Then
            If CheckStatoRigheChangedOrNew() Then
                lResult = SaveOrdine()

            Else
                lResult = True
            End If
            If lResult Then
                Dim lSaved As Boolean = Documento.Documento.SaveDocumento(False, False)
                If lSaved Then
                    ' stampa conto e pagamento
                    Dim ocol As New Collection
                    ocol.Add(Documento.Documento.IdDoc.ToString, Documento.Documento.IdDoc)
                    Dim ofrm As New frmRicevutaFattura(Connection, ClientPC, ocol, oOperatore, Me.ScaleFactor)
                    If ofrm.ShowDialog() = DialogResult.OK AndAlso ofrm.RigheNonElaborate.Count = 0 Then
                        Me.ImpostaStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso)
                    End If
                    ofrm.Close()
                    ofrm.Dispose()
                    Me.BeforeCloseFormOrdine()
                    Me.DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the requested state to each table in turn and shows a message for every failure. It
    ''' returns only the last table's result: if A fails and B succeeds, the result is True with one
    ''' message. A state not listed below leaves the result unchanged, True when it is the only one.
    ''' </summary>
    Private Function ImpostaStatoTavoli(ByVal nStato As clsUbicazioneInVendita.StatoRigaUbicazione) As Boolean
        Dim lResult As Boolean = True
        For Each oUbicazione As clsUbicazioneInVendita In UbicazioniInVendita
            If nStato = clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso Then
                lResult = oUbicazione.ChiudiEdElimina(Nothing)
            ElseIf nStato = clsUbicazioneInVendita.StatoRigaUbicazione.CONTO Then
                lResult = oUbicazione.InConto(Nothing)
            ElseIf nStato = clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento Then
                lResult = oUbicazione.InPagamento()
            ElseIf nStato = clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto Then
                lResult = oUbicazione.RichiestaConto()
            End If
            If lResult = False Then
                ClassiInterfaccia.BoxMsgBox.Message("Impossibile liberare " & oUbicazione.TipoUbicazione.Descr & " " & oUbicazione.Ubicazione.Nome & ".", MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
            End If
        Next
        Return lResult
    End Function

#End Region

    ''' <summary>
    ''' Hands the document to the keyboard form and lays it over this form with the same size and
    ''' position. The table list given to it stops at the first name that would make 20 characters,
    ''' adding "..." once. In new-group mode the group shown is MaxIdGruppo + 1, otherwise the
    ''' selected one. Rows are collapsed before the modal display, and the keyboard's close event
    ''' reopens them.
    ''' </summary>
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        If FormTastieraOrdine IsNot Nothing Then
            FormTastieraOrdine.DocumentoOrdine = Documento

            If Not Me.ScaleFactor = Nothing Then
                FormTastieraOrdine.WindowState = System.Windows.Forms.FormWindowState.Normal
                FormTastieraOrdine.Size = Me.Size
                FormTastieraOrdine.MaximumSize = Me.Size
                FormTastieraOrdine.MinimumSize = Me.Size
                FormTastieraOrdine.Location = Me.Location
            Else
                FormTastieraOrdine.WindowState = System.Windows.Forms.FormWindowState.Normal
                FormTastieraOrdine.Size = Me.Size
                FormTastieraOrdine.MaximumSize = Me.Size
                FormTastieraOrdine.MinimumSize = Me.Size
                FormTastieraOrdine.Location = Me.Location
            End If


            FormTastieraOrdine.DescUbicazioni = ""
            If UbicazioniInVendita IsNot Nothing AndAlso UbicazioniInVendita.Count > 0 Then
                Dim sUbicazioneList As String = ""
                For Each oUbicazione As clsUbicazioneInVendita In UbicazioniInVendita
                    If (sUbicazioneList & IIf(sUbicazioneList.Trim = "", "", ",") & oUbicazione.Ubicazione.Nome).ToString.Length < 20 Then
                        sUbicazioneList = sUbicazioneList & IIf(sUbicazioneList.Trim = "", "", ",") & oUbicazione.Ubicazione.Nome
                    Else
                        sUbicazioneList = sUbicazioneList & "..."
                        Exit For
                    End If
                Next
                FormTastieraOrdine.DescUbicazioni = sUbicazioneList
            End If
            If Documento.CreaNuovoGruppo = True Then
                FormTastieraOrdine.NumeroGruppo = Documento.MaxIdGruppo + 1
            Else
                FormTastieraOrdine.NumeroGruppo = Me.GruppoSelezionato
            End If
            Me.CloseAllDettagli()
            FormTastieraOrdine.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' On OK, each current table missing from the new selection is closed and released, with a
    ''' message if that fails. The document's table list is then rebuilt from the selection, keyed
    ''' by UniqueKey so repeats are skipped. The document's covers are shared out one at a time
    ''' through Occupa; for example 3 covers on 2 tables give 2 and 1. Cancelling changes nothing.
    ''' </summary>
    Private Sub btnTavoli_Click(sender As System.Object, e As System.EventArgs) Handles btnTavoli.Click
        Dim oForm As New frmModificaTavoliOrdine(Connection, Me.Documento.Documento.IdDoc, Me.UbicazioniInVendita, Me.UbicazioneParent)

        If oForm.ShowDialog() = DialogResult.OK Then
            For Each oUbicazione As clsUbicazioneInVendita In UbicazioniInVendita
                If oForm.UbicazioniSelezionate.Contains(oUbicazione.UniqueKey) = False Then
                    If oUbicazione.ChiudiEdElimina(Nothing) = False Then
                        ClassiInterfaccia.BoxMsgBox.Message("Impossibile liberare " & oUbicazione.TipoUbicazione.Descr & " " & oUbicazione.Ubicazione.Nome & ".", MsgBoxStyle.Critical, System.Drawing.ContentAlignment.MiddleCenter)
                    End If
                End If
            Next
            UbicazioniInVendita.Clear()
            Dim nCounter As Long = Me.Documento.Coperti
            For Each oUbicazione As clsUbicazioneInVendita In oForm.UbicazioniSelezionate
                oUbicazione.Qta = 0
                If Not UbicazioniInVendita.Contains(oUbicazione.UniqueKey) Then
                    UbicazioniInVendita.Add(oUbicazione, oUbicazione.UniqueKey)
                End If
            Next

            Do While nCounter > 0 AndAlso oForm.UbicazioniSelezionate.Count > 0
                For Each oUbicazione As clsUbicazioneInVendita In oForm.UbicazioniSelezionate
                    If nCounter <= 0 Then Exit For
                    oUbicazione.Occupa(Me.Documento.Documento.IdDoc, oUbicazione.IdUbicazione, oUbicazione.Qta + 1)
                    oUbicazione.Qta += 1
                    nCounter = nCounter - 1
                Next
            Loop
        End If
        oForm.Dispose()
    End Sub


    ''' <summary>
    ''' Clock label, day-month-year then hours, minutes and seconds separated by dots.
    ''' </summary>
    Private Sub TimerTime_Tick(sender As System.Object, e As System.EventArgs) Handles TimerTime.Tick
        lblTime.Text = Format(Now, "dd-MM-yyyy HH.mm.ss")
    End Sub

    ''' <summary>
    ''' Square 48-pixel button for one order group. Its Tag holds the group id, or 0 for the spacer
    ''' that stands for the next group. Setting Selected also sets LastPressed and repaints, and a
    ''' selected button draws a star on its left.
    ''' </summary>
    Private Class clsButtonGruppoOrdine
        Inherits ClassiInterfaccia.clsBoxButton

        Private lSelected As Boolean

        Public Sub New()
            Me.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.FULL
            Me.Size = New Size(48, 48)
            Me.MinimumSize = New Size(48, 48)
            Me.Margin = New Padding(0)
            Me.UseVisualStyleBackColor = True
        End Sub

        Public Property Selected() As Boolean
            Get
                Return lSelected
            End Get
            Set(value As Boolean)
                lSelected = value
                Me.LastPressed = value
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(pevent As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pevent)
            If lSelected Then
                ' The 20-pixel star is centred vertically: a 48-pixel client height puts it at y =
                ' 14.
                pevent.Graphics.DrawImage(My.Resources.miniStar, New Rectangle(4, CInt((Me.ClientRectangle.Height - 20) / 2), 20, 20))
            End If
        End Sub
    End Class
End Class
End Namespace
