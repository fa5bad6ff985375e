' A Windows Forms user control that shows one article of an order document for one group and one
' progress state. It has two views: a collapsed single line with description, summed quantity,
' discounted amount and state button, or an expanded, scrollable list of child
' usrArticoloRigaOrdine controls, one per top-level row. It subscribes to the document's row
' events and sets lReloadRighe, so the next RefreshControl rebuilds the expanded list. It raises
' events so the parent container can resize, remove or re-split it. Documento and Articolo must
' both be set before RefreshControl shows more than an empty line.
Imports Priradex.Data
Imports Priradex.Data.sqlClient
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia


Namespace EvBox
Public Class usrRigaOrdine

    ''' <summary>
    ''' Raised with True after this control's rows have already been moved to another state or
    ''' merged into a sibling control, so only the control should go. Raised with False from the
    ''' delete button, and when removing the article's last unit whose first row has IdVend zero.
    ''' </summary>
    Public Event RigaDeleteClicked(ByVal oUsrRigaOrdine As usrRigaOrdine, ByVal RemoveOnlyControlUsrRigaOrdine As Boolean)
    ''' <summary>
    ''' Raised after every RefreshControl, once Height has been recalculated, so the container can
    ''' re-lay out its stacked rows.
    ''' </summary>
    Public Event RigaResized(ByVal oUsrRigaOrdine As usrRigaOrdine)
    Public Event EnsureVisibleRequested(ByVal oUsrRigaOrdine As usrRigaOrdine)
    Public Event RigheArticoloStatoAvanzamentoChanged(ByVal oUsrRigaOrdine As usrRigaOrdine)
    ''' <summary>
    ''' Raised when one detail row changes state while the article has more than one top-level row
    ''' in that state, so the container can split that row into another control.
    ''' </summary>
    Public Event SingolaRigaStattoAvanzamentoChanged(ByVal oUsrRigaOrdine As usrRigaOrdine, ByVal oRiga As clsRigaDocumento, ByVal nIdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)

    Private oClientPc As ClientPC
    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Handlers for the document's row events are attached and detached by the Documento setter,
    ''' not through Handles clauses.
    ''' </summary>
    Private WithEvents oDocumento As clsDocumentoOrdine = Nothing
    ''' <summary>
    ''' Group of the document this control shows. Together with Articolo and nIdStatoAvanzamento it
    ''' selects the rows read through GetRigheGruppo.
    ''' </summary>
    Private nIdGruppo As Long = 0
    ''' <summary>
    ''' Current state shown. ChangeStatoRigaToNext and ChangeStatoRiga replace it when the rows move
    ''' and no sibling control already shows the target state.
    ''' </summary>
    Private nIdStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine
    ''' <summary>
    ''' State given to the constructor. It is never reassigned, so OriginalStatoChanged and the
    ''' InSospeso transition table in ChangeStatoRigaToNext compare against it.
    ''' </summary>
    Private nOriginalStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine
    Private oArticolo As clsArticolo = Nothing
    ''' <summary>
    ''' Set whenever the document, group, article or document rows change. RefreshControl reads it
    ''' in expanded view to decide whether to rebuild the child controls.
    ''' </summary>
    Private lReloadRighe As Boolean = False
    ''' <summary>
    ''' IsReadOnly computes its answer only on the first read and caches it in lIsReadOnly; this
    ''' flag marks that the first read has happened.
    ''' </summary>
    Private lFirstTimeIsReadOnly As Boolean = False
    Private lIsReadOnly As Boolean = False

    '#################################################################################################################

    Public Sub New(ByVal IdStatoAvanzamento As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine, ByVal oClientPc As ClientPC)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        nIdStatoAvanzamento = IdStatoAvanzamento
        ' Snapshot of the starting state, compared later by OriginalStatoChanged and
        ' ChangeStatoRigaToNext.
        nOriginalStatoAvanzamento = nIdStatoAvanzamento
        ' The custom scrollbar only moves pnlItems vertically inside pnlMainItems; see
        ' CaptureScrollBarChanged.
        AddHandler ClsEvoVScrollbarV.ValueChanged, AddressOf CaptureScrollBarChanged
        Me.oClientPc = oClientPc
    End Sub

    Public Property Documento() As clsDocumentoOrdine
        Get
            Return Me.oDocumento
        End Get
        Set(ByVal value As clsDocumentoOrdine)
            ' Any new document forces the expanded list to be rebuilt on the next refresh, even
            ' when the same document is assigned again.
            lReloadRighe = True
            ' Handlers are detached from the previous document first, so its row events stop
            ' reaching this control once it is replaced.
            If Me.oDocumento IsNot Nothing Then
                RemoveHandler Me.oDocumento.RigaDocumentoAdded, AddressOf CaptureRigheDocumentoAddedOrRemoved
                RemoveHandler Me.oDocumento.RigaDocumentoRemove, AddressOf CaptureRigheDocumentoAddedOrRemoved
                RemoveHandler Me.oDocumento.RigaDocumentoUpdated, AddressOf CaptureRigheDocumentoAddedOrRemoved
                RemoveHandler Me.oDocumento.RigheDocumentoCleared, AddressOf CaptureRigheDocumentoCleared
            End If
            Me.oDocumento = value
            If Me.oDocumento IsNot Nothing Then
                ' Added, removed and updated rows share one handler, since each case only needs to
                ' flag a reload and recompute ordering.
                AddHandler Me.oDocumento.RigaDocumentoAdded, AddressOf CaptureRigheDocumentoAddedOrRemoved
                AddHandler Me.oDocumento.RigaDocumentoRemove, AddressOf CaptureRigheDocumentoAddedOrRemoved
                AddHandler Me.oDocumento.RigaDocumentoUpdated, AddressOf CaptureRigheDocumentoAddedOrRemoved
                AddHandler Me.oDocumento.RigheDocumentoCleared, AddressOf CaptureRigheDocumentoCleared
                ' The document's connection is adopted only while this control has none, so a
                ' connection set earlier is kept. It is later passed to every
                ' clsStatoAvanzamentoRigaDocumento built here.
                If Me.oConnection Is Nothing And Me.Documento.Connection IsNot Nothing Then
                    Me.oConnection = Me.Documento.Connection
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property OriginalStatoChanged() As Boolean
        Get
            ' True once a state transition has replaced nIdStatoAvanzamento with a value different
            ' from the constructor's.
            Return Not nOriginalStatoAvanzamento = nIdStatoAvanzamento
        End Get
    End Property

    ''' <summary>
    ''' While true, TimerBlink alternates the two labels between black and white.
    ''' </summary>
    Private lBlinking As Boolean = False
    ''' <summary>
    ''' Start of the current blink run; the tick handler stops blinking once more than 10 seconds
    ''' have passed since this moment.
    ''' </summary>
    Private dBlinkStart As Date = Date.MinValue
    Public Property Blinking() As Boolean
        Get
            Return Me.lBlinking
        End Get
        Set(ByVal value As Boolean)
            Me.lBlinking = value

            If Me.lBlinking Then
                ' Setting Blinking again while it is already on restarts the 10-second window.
                dBlinkStart = Now
                TimerBlink.Enabled = True
                TimerBlink.Start()
            Else
                TimerBlink.Enabled = False
                TimerBlink.Stop()
            End If
        End Set
    End Property


    Private Sub CaptureTimerBlinkElapsed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerBlink.Tick
        ' For example, a run started at 12.0 s of the clock is still toggling at 21.9 s and stops
        ' at the first tick after 22.0 s. The labels are forced back to black so they never stay
        ' white.
        If (Now - dBlinkStart).TotalSeconds > 10 Then
            Blinking = False
            lblArticolo.ForeColor = Color.Black
            lblQta.ForeColor = Color.Black
            TimerBlink.Stop()
        Else
            ' Toggles both labels together, using lblArticolo's colour as the phase, so they
            ' always show the same colour.
            If lblArticolo.ForeColor = Color.Black Then
                lblArticolo.ForeColor = Color.White
                lblQta.ForeColor = Color.White
            Else
                lblArticolo.ForeColor = Color.Black
                lblQta.ForeColor = Color.Black
            End If
        End If
    End Sub

    Public ReadOnly Property IdStatoAvanzamento() As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine
        Get
            Return Me.nIdStatoAvanzamento
        End Get
    End Property

    Public Property IdGruppo() As Long
        Get
            Return Me.nIdGruppo
        End Get
        Set(ByVal value As Long)
            ' Changing the group selects a different row set, so the expanded list must be
            ' rebuilt.
            lReloadRighe = True
            Me.nIdGruppo = value
        End Set
    End Property

    Public Property Articolo() As clsArticolo
        Get
            Return Me.oArticolo
        End Get
        Set(ByVal value As clsArticolo)
            lReloadRighe = True
            Me.oArticolo = value
            ' Assigning Nothing keeps the old labels; only a real article triggers a redraw.
            If Me.oArticolo IsNot Nothing Then
                RefreshControl()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same as the Articolo setter without the redraw, for callers that set several properties and
    ''' refresh once at the end.
    ''' </summary>
    Public Sub AssignArticoloWithoutRefresh(ByVal Articolo As clsArticolo)
        lReloadRighe = True
        Me.oArticolo = Articolo
    End Sub

    Public ReadOnly Property Qta() As Decimal
        Get
            Dim nQta As Decimal = 0

            If Me.Documento IsNot Nothing AndAlso Me.Articolo IsNot Nothing Then
                ' Sums only top-level rows (SubRiga zero) of this article in the group and state,
                ' so sub-rows never add quantity. For example, rows of quantity 1, 1 and 2 give 4.
                For Each oRiga As clsRigaDocumento In Me.Documento.GetRigheGruppo(Me.IdGruppo, Me.IdStatoAvanzamento)
                    ' And here evaluates both sides, so oRiga.Articolo must not be Nothing for any
                    ' row in the group.
                    If oRiga.Articolo.IdArticolo = Me.Articolo.IdArticolo And oRiga.SubRiga = 0 Then
                        nQta += oRiga.Qta
                    End If
                Next
            End If

            Return nQta
        End Get
    End Property


    Public ReadOnly Property Importo() As Decimal
        Get
            Dim nImporto As Decimal = 0

            If Me.Documento IsNot Nothing AndAlso Me.Articolo IsNot Nothing Then
                ' For each row of this article, every row sharing its group and NumRiga is added.
                ' The discounted amount of a top-level row's sub-rows is therefore part of the
                ' article total.
                For Each oRiga As clsRigaDocumento In Me.Documento.GetRigheGruppo(IdGruppo, Me.Articolo, nIdStatoAvanzamento)
                    If oRiga IsNot Nothing Then
                        For Each oRigaImporto As clsRigaDocumento In Me.Documento.GetRigheGruppoNumRiga(oRiga.IdGruppo, oRiga.NumRiga, False)
                            nImporto += oRigaImporto.ImportoScontato
                        Next
                    End If
                Next
            End If

            Return nImporto
        End Get
    End Property


    Public ReadOnly Property IsExpanded() As Boolean
        Get
            ' The expanded view is defined as the collapsed panel being hidden, not as
            ' pnlMainItems being shown.
            Return Not Me.pnlArticolo.Visible
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            Dim lReadOnly As Boolean = False
            ' The read-only answer is computed once and reused. If the article has no row in this
            ' state on the first read, lIsReadOnly stays False for all later reads.
            If Not lFirstTimeIsReadOnly Then
                lFirstTimeIsReadOnly = True
                Dim oRiga As clsRigaDocumento = GetFirstRigaArticolo()

                If oRiga IsNot Nothing Then
                    ' Or evaluates every comparison; the row is read-only when its state is any of
                    ' the six listed, and editable in every other state.
                    lReadOnly = oRiga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato Or oRiga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InFatturazione Or oRiga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Fatturato Or _
                                oRiga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InProduzione Or oRiga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.NonFatturato Or oRiga.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pronto
                    lIsReadOnly = lReadOnly
                End If
            Else
                lReadOnly = lIsReadOnly
            End If

            Return lReadOnly
        End Get

    End Property

    Public ReadOnly Property IsNewLine() As Boolean
        Get
            Dim bRet As Boolean = False
            Dim oRiga As clsRigaDocumento = GetFirstRigaArticolo()
            If oRiga IsNot Nothing Then
                ' Only the article's first row in this state is checked, so a mix of zero and
                ' non-zero IdVend rows is judged by that row alone.
                bRet = oRiga.IdVend = 0
            End If
            Return bRet
        End Get
    End Property

    '#################################################################################################################

    Private Sub btnElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnElimina.Click
        ' The container performs the deletion; this control only asks for it, and only when it is
        ' not read-only.
        If Not IsReadOnly Then
            RaiseEvent RigaDeleteClicked(Me, False)
        End If
    End Sub

    '#################################################################################################################

    Private Sub LoadRigheGruppoArticolo()

        ' Rebuilds the expanded list incrementally: child controls whose NumRiga still exists are
        ' kept, the rest are detached and disposed, and controls are added only for rows not
        ' already shown. Documento and Articolo must be set.
        Dim oRigheGruppo As Collection = Documento.GetRigheGruppo(IdGruppo, IdStatoAvanzamento)
        Dim oRigaGruppo As clsRigaDocumento = Nothing
        Dim oRigaUsrArticoloRigaOrdine As usrArticoloRigaOrdine = Nothing
        Dim oRigaFound As Boolean = False
        Dim oRigheRimaste As New Collection
        Dim oRigheNumeroRiga As New Collection
        Dim bRefreshFound As Boolean = False
        Dim oControlliDaRimuovere As New Collection
        ' Every child of pnlItems is cast to usrArticoloRigaOrdine, so no other control type may
        ' be added to that panel.
        For Each oRigaUsrArticoloRigaOrdine In pnlItems.Controls
            ' With no rows left, handlers are detached here and the controls are disposed all at
            ' once below.
            If oRigheGruppo.Count = 0 Then
                RemoveHandlerUsrArticoloRigaOrdine(oRigaUsrArticoloRigaOrdine)
            Else
                oRigaFound = False
                For Each oRigaGruppo In oRigheGruppo
                    If oRigaGruppo.NumRiga = oRigaUsrArticoloRigaOrdine.NumRiga Then
                        oRigaFound = True
                        Exit For
                    End If
                Next
                If oRigaFound Then
                    ' NumRiga values of kept controls, stored as string keys. Rows with these
                    ' numbers are skipped later so they do not get a second control.
                    If Not oRigheRimaste.Contains(oRigaUsrArticoloRigaOrdine.NumRiga.ToString) Then
                        oRigheRimaste.Add(oRigaUsrArticoloRigaOrdine.NumRiga, oRigaUsrArticoloRigaOrdine.NumRiga.ToString)
                    End If
                Else
                    RemoveHandlerUsrArticoloRigaOrdine(oRigaUsrArticoloRigaOrdine)
                    ' Removal is deferred to a separate list because removing from
                    ' pnlItems.Controls inside this For Each would change the collection being
                    ' enumerated.
                    oControlliDaRimuovere.Add(oRigaUsrArticoloRigaOrdine)
                End If
            End If
        Next

        'Procedo a rimuovere i controlli
        pnlItems.SuspendLayout()
        If oRigheGruppo.Count = 0 Then
            ' Disposing a child control also removes it from its parent's Controls, so index 0
            ' always refers to the next remaining child and the loop ends.
            While pnlItems.Controls.Count > 0
                pnlItems.Controls(0).Dispose()
            End While
        Else
            If oControlliDaRimuovere.Count > 0 Then
                For Each oRigaUsrArticoloRigaOrdine In oControlliDaRimuovere
                    pnlItems.Controls.Remove(oRigaUsrArticoloRigaOrdine)
                    oRigaUsrArticoloRigaOrdine.Dispose()
                Next
            End If
        End If

        'Genero il numero riga ordinato dell'articolo, partendo dal più piccolo
        Dim nNumeroRigaMinimo As Long = 0
        Dim oRigaGruppoSearch As clsRigaDocumento
        ' Selection sort over the matching rows: each pass picks the smallest NumRiga of a
        ' top-level row of this article that is neither already shown nor already picked. For
        ' example, rows 7, 3 and 5 give the order 3, 5, 7.
        For Each oRigaGruppo In oRigheGruppo
            nNumeroRigaMinimo = 0
            'Cerco la riga minima
            For Each oRigaGruppoSearch In oRigheGruppo
                If oRigaGruppoSearch.Articolo.IdArticolo = Me.Articolo.IdArticolo And _
                        oRigaGruppoSearch.SubRiga = 0 And _
                        Not oRigheRimaste.Contains(oRigaGruppoSearch.NumRiga) Then
                    If nNumeroRigaMinimo = 0 Then
                        If Not oRigheNumeroRiga.Contains(oRigaGruppoSearch.NumRiga.ToString) Then
                            nNumeroRigaMinimo = oRigaGruppoSearch.NumRiga
                        End If
                    Else
                        If nNumeroRigaMinimo > oRigaGruppoSearch.NumRiga Then
                            If Not oRigheNumeroRiga.Contains(oRigaGruppoSearch.NumRiga.ToString) Then
                                nNumeroRigaMinimo = oRigaGruppoSearch.NumRiga
                            End If
                        End If
                    End If
                End If
            Next
            ' A pass that finds no candidate ends the sort early, since every matching row has
            ' already been ordered.
            If nNumeroRigaMinimo > 0 Then
                If Not oRigheNumeroRiga.Contains(nNumeroRigaMinimo.ToString) Then
                    oRigheNumeroRiga.Add(nNumeroRigaMinimo, nNumeroRigaMinimo.ToString)
                End If
            Else
                Exit For
            End If
        Next

        Dim _PrimaRigaArticolo As Boolean = True
        'Visualizzo gli articoli in ordine di numero riga
        For Each nNumeroRigaMinimo In oRigheNumeroRiga
            For Each oRigaGruppo In oRigheGruppo
                ' The inner Exit For ensures that at most one control is created for each NumRiga,
                ' even if several rows share that number.
                If oRigaGruppo.NumRiga = nNumeroRigaMinimo And oRigaGruppo.Articolo.IdArticolo = Me.Articolo.IdArticolo And oRigaGruppo.SubRiga = 0 Then
                    oRigaUsrArticoloRigaOrdine = New usrArticoloRigaOrdine(Me.oClientPc)
                    oRigaUsrArticoloRigaOrdine.Connection = Me.Documento.Connection
                    ' Connection is assigned before Documento and IdGruppo before NumRiga; all are
                    ' set before the control enters the panel and gets handlers.
                    oRigaUsrArticoloRigaOrdine.Documento = Me.Documento
                    oRigaUsrArticoloRigaOrdine.IdGruppo = Me.IdGruppo
                    oRigaUsrArticoloRigaOrdine.NumRiga = nNumeroRigaMinimo
                    oRigaUsrArticoloRigaOrdine.PrimaRigaArticolo = _PrimaRigaArticolo
                    pnlItems.Controls.Add(oRigaUsrArticoloRigaOrdine)
                    AddHandlerUsrArticoloRigaOrdine(oRigaUsrArticoloRigaOrdine)
                    Exit For
                End If
            Next

        Next
        pnlItems.ResumeLayout()

        ' The visible viewport is set to the full list height, before OpenDettaglio adds padding.
        pnlMainItems.Height = pnlItems.Height

    End Sub

    ''' <summary>
    ''' Only removal and state-change events are wired to child controls here; they are detached
    ''' again in RemoveHandlerUsrArticoloRigaOrdine before the child is disposed.
    ''' </summary>
    Private Sub AddHandlerUsrArticoloRigaOrdine(ByVal oUsrArticoloRigaOrdine As usrArticoloRigaOrdine)
        AddHandler oUsrArticoloRigaOrdine.RigaDettaglioRemoved, AddressOf CaptureUsrArticoloRigaOrdineRemoved
        AddHandler oUsrArticoloRigaOrdine.RigaStatoChanged, AddressOf CaptureUsrArticoloRigaOrdineStatoChanged
    End Sub

    Private Sub RemoveHandlerUsrArticoloRigaOrdine(ByVal oUsrArticoloRigaOrdine As usrArticoloRigaOrdine)
        RemoveHandler oUsrArticoloRigaOrdine.RigaDettaglioRemoved, AddressOf CaptureUsrArticoloRigaOrdineRemoved
        RemoveHandler oUsrArticoloRigaOrdine.RigaStatoChanged, AddressOf CaptureUsrArticoloRigaOrdineStatoChanged
    End Sub

    Private Sub CaptureUsrArticoloRigaOrdineStatoChanged(ByVal oUsrArticoloRigaOrdine As usrArticoloRigaOrdine, ByVal oRiga As clsRigaDocumento, ByVal nIdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)
        ' Counts top-level rows of the changed row's article in that row's current state, to
        ' decide whether the whole control can follow the change.
        Dim oCollRighe As Collection = Documento.GetRigheGruppo(oRiga.IdGruppo, oRiga.Articolo, oRiga.StatoAvanzamento.IdStato)
        Dim nCount As Long = 0
        For Each mRiga As clsRigaDocumento In oCollRighe
            If mRiga.SubRiga = 0 Then nCount += 1
        Next
        ' With a single top-level row, the entire control moves to the new state. With more, only
        ' that row changes, and the container is asked to place it elsewhere.
        If nCount = 1 Then
            ChangeStatoRiga(nIdStato)
            oUsrArticoloRigaOrdine.RefreshStatoRiga()
        Else
            RaiseEvent SingolaRigaStattoAvanzamentoChanged(Me, oRiga, nIdStato)
        End If
    End Sub

    ''' <summary>
    ''' Handles removal of one detail row, identified by group and NumRiga. Unsaved rows (IdVend
    ''' zero) are deleted from the document; saved rows are kept but moved to state 21.
    ''' </summary>
    Private Sub CaptureUsrArticoloRigaOrdineRemoved(ByVal IdGruppo As Long, ByVal NumRiga As Long)
        Dim oCollGruppo As Collection = Documento.GetRigheGruppoNumRiga(IdGruppo, NumRiga, False)
        Dim oRigaFirst As clsRigaDocumento = GetFirstRigaArticolo()
        Dim oCollRigheDaEliminare As New Collection

        If oRigaFirst IsNot Nothing Then
            ' With more than one unit, only the clicked row is affected and the control stays.
            ' With one unit, the control itself is removed afterwards.
            If Qta > 1 Then
                For Each oRiga As clsRigaDocumento In oCollGruppo
                    If oRiga.SubRiga = 0 Then
                        ' The first top-level row found decides the case: an unsaved one is
                        ' removed from the document at once and the loop stops.
                        If oRiga.IdVend = 0 Then
                            'Potrei rimuoverlo anche dalla collections
                            Documento.RemoveRigaArticolo(IdGruppo, NumRiga)
                            RefreshControl()
                            Exit For
                        Else
                            ' The key joins group and NumRiga, for example 4#12, so the same row
                            ' is never queued twice.
                            If Not oCollRigheDaEliminare.Contains(oRiga.IdGruppo.ToString & "#" & oRiga.NumRiga.ToString) Then
                                oCollRigheDaEliminare.Add(oRiga, oRiga.IdGruppo.ToString & "#" & oRiga.NumRiga.ToString)
                            End If
                        End If
                    End If
                Next

                If oCollRigheDaEliminare.Count > 0 Then
                    For Each oRigaDaEliminare As clsRigaDocumento In oCollRigheDaEliminare
                        For Each oRiga As clsRigaDocumento In oCollGruppo
                            ' Every row returned for that group and NumRiga matches, so sub-rows
                            ' sharing the number are also moved to state 21.
                            If oRiga.IdGruppo = oRigaDaEliminare.IdGruppo AndAlso oRiga.NumRiga = oRigaDaEliminare.NumRiga Then
                                'Passo a stato 21 articolo consegnato
                                oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(21, oConnection)
                            End If
                        Next
                    Next
                    RefreshControl()
                    RaiseEvent RigheArticoloStatoAvanzamentoChanged(Me)
                    Exit Sub
                End If
            Else
                ' The last unit of an unsaved article lets the container delete the whole control
                ' and its rows.
                If oRigaFirst.IdVend = 0 Then
                    RaiseEvent RigaDeleteClicked(Me, False)
                    Exit Sub
                Else
                    For Each oRiga As clsRigaDocumento In oCollGruppo
                        If oRiga.IdVend = 0 Then
                            ' For a saved article, unsaved rows are deleted and saved ones are
                            ' moved to state 21. Then the container is told the states changed and
                            ' asked to remove only this control.
                            Documento.RemoveRigaArticolo(IdGruppo, NumRiga)
                        Else
                            oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(21, oConnection)
                        End If
                    Next
                    RaiseEvent RigheArticoloStatoAvanzamentoChanged(Me)
                    RaiseEvent RigaDeleteClicked(Me, True)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns to the collapsed view. NascondiFunzioniRiga runs before RefreshControl so the
    ''' functions panel is in its final layout when the height is measured.
    ''' </summary>
    Private Sub CaptureUsrArticoloRigaOrdineCloseDettaglioArticolo(ByVal oUsrArticoloRigaOrdine As usrArticoloRigaOrdine)

        pnlArticolo.Visible = True
        pnlMainItems.Visible = False

        NascondiFunzioniRiga()
        RefreshControl()
    End Sub


    Private Sub CaptureUsrArticoloRigaOrdineVariantiOpened(ByVal lInAggiunta As Boolean, ByVal NumRiga As Long)

        ' Opens the variant editor for one NumRiga of this article in add or remove mode.
        Dim oFrmVariantiRigaOrdine As New frmVariantiRigaOrdine(Me.oConnection, Me.Documento, Me.IdGruppo, Me.oArticolo, NumRiga)
        If lInAggiunta Then
            oFrmVariantiRigaOrdine.SetViewVariantiAggiunta()
        Else
            oFrmVariantiRigaOrdine.SetViewVariantiRimozione()
        End If

        ' After confirmation every child control is redrawn, because variants can change the
        ' amounts shown on any row.
        If oFrmVariantiRigaOrdine.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each oRigaUsrArticoloRigaOrdine As usrArticoloRigaOrdine In pnlItems.Controls
                oRigaUsrArticoloRigaOrdine.RefreshControls()
            Next
        End If

    End Sub

#Region "Gestione Rimozione Riga Ordine Articolo"

    ''' <summary>
    ''' Shows the row functions in place of the state panel and starts TimerClick, which hides them
    ''' again on its next tick.
    ''' </summary>
    Private Sub VisualizzaFunzioniRiga()
        pnlStato.Visible = False

        btnElimina.Visible = True
        btnRistampa.Visible = False
        btnRistampa.ImageIndex = 0

        pnlFunzioni.MinimumSize = New Size(164, 40)
        pnlFunzioni.Width = 164

        Try
            Dim oRigaArticolo As clsRigaDocumento = GetFirstRigaArticolo()
            If oRigaArticolo IsNot Nothing Then
                ' The reprint button appears when the article is flagged for printing, with the
                ' flagged image, or when its state is anything other than InOrdine.
                If oRigaArticolo.DaStampare Then
                    btnRistampa.ImageIndex = 1
                    btnRistampa.Visible = True
                Else
                    btnRistampa.ImageIndex = 0
                    If oRigaArticolo.StatoAvanzamento IsNot Nothing Then
                        If oRigaArticolo.StatoAvanzamento.IdStato <> clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine Then
                            btnRistampa.Visible = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


        pnlFunzioni.Visible = True

        TimerClick.Start()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub NascondiFunzioniRiga()
        ' Stops the auto-hide timer so a later tick cannot hide the panel again.
        TimerClick.Stop()
        pnlStato.Visible = True



        ' ImageIndex 1 marks an article flagged for reprint. The panel then stays visible, shrunk
        ' to the reprint and detail buttons plus padding: for example 60 + 50 + 6 = 116 pixels
        ' wide. Otherwise it is hidden and reset to its default width.
        If btnRistampa.ImageIndex = 1 Then
            btnElimina.Visible = False
            pnlFunzioni.MinimumSize = New Size(btnRistampa.Width + IIf(btnDettaglio.Visible, btnDettaglio.Width, 0) + pnlFunzioni.Padding.Horizontal, 40)
            pnlFunzioni.Width = btnRistampa.Width + IIf(btnDettaglio.Visible, btnDettaglio.Width, 0) + pnlFunzioni.Padding.Horizontal
        Else
            pnlFunzioni.MinimumSize = New Size(100, 40)
            pnlFunzioni.Width = 164
            btnElimina.Visible = True
            pnlFunzioni.Visible = False
        End If

    End Sub

    Private Sub lblArticolo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblArticolo.Click
        VisualizzaFunzioniRiga()
    End Sub

    Private Sub lblQta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQta.Click
        If Not IsReadOnly Then
            AggiungiQtaDaRiga()
        End If
    End Sub

    Private Sub pctPlusQta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctPlusQta.Click
        If Not IsReadOnly Then
            AggiungiQtaDaRiga()
        End If
    End Sub

    ''' <summary>
    ''' The cover article is counted through Documento.Coperti rather than extra rows; every other
    ''' article gets one more row of quantity 1 in this group.
    ''' </summary>
    Private Sub AggiungiQtaDaRiga()
        If Me.Documento IsNot Nothing AndAlso Me.Articolo IsNot Nothing Then
            If Me.Documento.ArticoloCoperto IsNot Nothing AndAlso Me.Documento.ArticoloCoperto.IdArticolo = Me.Articolo.IdArticolo Then
                Documento.Coperti += 1
            Else
                Me.Documento.AggiungiArticolo(Me.IdGruppo, Me.Articolo, 1, 15)
            End If
            Me.RefreshControl()
        End If
    End Sub

    Private Sub pctMinusQtaTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctMinusQtaTop.Click
        If Not IsReadOnly Then
            RimuoviQtaDaRiga()
        End If
    End Sub

    ''' <summary>
    ''' Above one unit, the top-level row with the highest NumRiga of this article in the group and
    ''' this state is removed. The cover count never drops below 1 here, and at one unit the
    ''' cover article is never deleted.
    ''' </summary>
    Private Sub RimuoviQtaDaRiga()
        If Me.Documento IsNot Nothing AndAlso Me.Articolo IsNot Nothing Then
            If Me.Qta > 1 Then
                Dim nNumRiga As Long = 0
                For Each oRigaMax As clsRigaDocumento In Me.Documento.GetRigheGruppo(Me.IdGruppo, Me.IdStatoAvanzamento)
                    ' Keeps the highest NumRiga among this article's top-level rows. For example,
                    ' rows 3, 8 and 5 select 8, which is the row removed.
                    If oRigaMax.Articolo.IdArticolo = Me.Articolo.IdArticolo And oRigaMax.SubRiga = 0 And oRigaMax.NumRiga > nNumRiga Then
                        nNumRiga = oRigaMax.NumRiga
                    End If
                Next
                If nNumRiga > 0 Then
                    ' For the cover article the count is decremented instead of deleting a row,
                    ' and the quantity shown never goes below 1.
                    If Me.Documento.ArticoloCoperto IsNot Nothing Then
                        If Me.Documento.ArticoloCoperto.IdArticolo = Me.Articolo.IdArticolo Then
                            If Me.Documento.Coperti > 1 Then
                                Me.Documento.Coperti -= 1
                                Me.RefreshControl()
                            End If
                        Else
                            ' The control is redrawn only when the document reports that the row
                            ' was removed.
                            If Me.Documento.RemoveRigaArticolo(IdGruppo, nNumRiga) Then
                                Me.RefreshControl()
                            End If
                        End If
                    Else
                        If Me.Documento.RemoveRigaArticolo(IdGruppo, nNumRiga) Then
                            Me.RefreshControl()
                        End If
                    End If
                End If
            Else
                ' At one unit, the delete request goes to the container only when this article is
                ' not the cover article.
                If Me.Documento.ArticoloCoperto IsNot Nothing Then
                    If Me.Documento.ArticoloCoperto.IdArticolo <> Me.Articolo.IdArticolo Then
                        RaiseEvent RigaDeleteClicked(Me, False)
                    End If
                Else
                    RaiseEvent RigaDeleteClicked(Me, False)
                End If
            End If
        End If
    End Sub


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub TimerClick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerClick.Tick
        NascondiFunzioniRiga()
    End Sub

    Private Sub CaptureScrollBarChanged(ByVal Value As Single)
        pnlItems.SuspendLayout()
        ' Scrolling moves the inner panel up by the scrollbar value: a value of 40 places pnlItems
        ' at Top -40 inside pnlMainItems.
        pnlItems.Top = -Value

        pnlItems.ResumeLayout()

    End Sub

#End Region

#Region "Gestione Visualizzazione Gruppi Articoli"

    Public Sub RefreshControl()
        ' And evaluates both operands; either Nothing leads to the empty-line branch.
        If Me.Documento IsNot Nothing And Me.Articolo IsNot Nothing Then
            lblArticolo.Text = Me.Articolo.Descr
            ' Quantity and amount are recomputed from the document on every refresh, not cached.
            lblQta.Text = Format(Me.Qta, "#,##0")
            lblImporto.Text = Format(Me.Importo, "#,##0.00")
            RefreshStatoAvanzamento()
            btnDettaglio.Visible = True
            If Not Me.Documento.ArticoloCoperto Is Nothing Then
                If Me.Documento.ArticoloCoperto.IdArticolo = Me.Articolo.IdArticolo Then
                    ' The cover count turns red once it exceeds the document's MaxCapacita. For
                    ' example, 9 covers with a capacity of 8 show in red.
                    lblQta.ForeColor = IIf(Me.Documento.Coperti <= Me.Documento.MaxCapacita, Color.Black, Color.Red)
                End If
            End If
            RefreshOrdineRigaNelGruppo()
        Else
            lblArticolo.Text = ""
            lblQta.Text = 0
            btnStato.Text = "..."
            btnDettaglio.Visible = False
            lblImporto.Text = Format(0, "#,##0.00")
        End If
        ' Collapsed view: the control's height follows the article panel, never below 30 pixels.
        If Me.pnlArticolo.Visible Then
            Me.Height = Math.Max(30, pnlArticolo.Height)
            RaiseEvent RigaResized(Me)
        Else
            ' Expanded view: the child list is rebuilt only when flagged, then the height follows
            ' pnlItems, never below 30 pixels. Existing children are kept by
            ' LoadRigheGruppoArticolo, so repeated reloads only add and remove the difference.
            If lReloadRighe Then
                LoadRigheGruppoArticolo()
            End If
            Me.Height = Math.Max(30, pnlItems.Height)

            RaiseEvent RigaResized(Me)


        End If
    End Sub

    Public Sub EnsureVisibleLastRigaArticolo()
        ' Scrolls so the bottom of the list meets the bottom of the viewport. For example, a
        ' 300-pixel list in a 200-pixel viewport gets Top -100.
        If pnlItems.Height > pnlMainItems.Height Then
            pnlItems.Top = 0 - Math.Abs(pnlItems.Height - pnlMainItems.Height)
        End If
    End Sub

    ''' <summary>
    ''' Computes this article's 1-based position among the group's articles in this state, ordered
    ''' by each article's smallest top-level NumRiga.
    ''' </summary>
    Private Sub RefreshOrdineRigaNelGruppo()
        Dim nNumeroRigaMinimo As Long = 0
        Dim nCountRigheAndatePassate As Long = 0
        Dim nNumRigaCurrent As Long = 0
        Dim oRighe As Collection = New Collection
        Dim oRiga As clsRigaDocumento = Nothing
        Dim oArticoliGruppo As New Collection
        Dim oRigheNumeroRiga As New Collection
        Dim oOrdineRighe As clsTempOrdineRighe = Nothing

        If Documento IsNot Nothing Then
            oRighe = Documento.GetRigheGruppo(IdGruppo, IdStatoAvanzamento)
            ' Recupero solo le righe padri...
            For Each oRiga In oRighe
                ' Records, per article, the smallest NumRiga among its top-level rows. Articles
                ' are keyed by their id as a string, so each appears once.
                If oRiga.SubRiga = 0 Then
                    If Not oArticoliGruppo.Contains(oRiga.Articolo.IdArticolo.ToString) Then
                        oOrdineRighe = New clsTempOrdineRighe(oRiga.Articolo.IdArticolo, oRiga.NumRiga)
                        oArticoliGruppo.Add(oOrdineRighe, oOrdineRighe.IdArticolo.ToString)
                    Else
                        ' Verifico se la riga gruppo ha un numero di riga inferiore rispetto a quello a cui è associato
                        oOrdineRighe = oArticoliGruppo(oRiga.Articolo.IdArticolo.ToString)
                        If oRiga.NumRiga < oOrdineRighe.NumRiga Then
                            oOrdineRighe.NumRiga = oRiga.NumRiga
                        End If
                    End If
                End If
            Next

            ' Cominicio a scandire le righe ordinate ...
            oRigheNumeroRiga.Clear()
            nCountRigheAndatePassate = 0
            ' Selection sort of those per-article minimums. For example, articles A:4, B:2 and C:9
            ' give the order 2, 4, 9.
            For Each oOrdineRighe In oArticoliGruppo
                nNumeroRigaMinimo = 0
                ' Captures the current article's minimum NumRiga, which is used as the search
                ' target below.
                If oOrdineRighe.IdArticolo = Articolo.IdArticolo Then nCountRigheAndatePassate = oOrdineRighe.NumRiga
                For Each oOrdineRighe2 As clsTempOrdineRighe In oArticoliGruppo
                    If Not oRigheNumeroRiga.Contains(oOrdineRighe2.NumRiga.ToString) Then
                        If nNumeroRigaMinimo = 0 Then
                            nNumeroRigaMinimo = oOrdineRighe2.NumRiga
                        Else
                            If nNumeroRigaMinimo > oOrdineRighe2.NumRiga Then
                                nNumeroRigaMinimo = oOrdineRighe2.NumRiga
                            End If
                        End If
                    End If
                Next
                If nNumeroRigaMinimo <> 0 Then
                    oRigheNumeroRiga.Add(nNumeroRigaMinimo, nNumeroRigaMinimo.ToString)
                Else
                    Exit For
                End If
            Next

            ' Esamino le righe ordinate per determinare se la riga in esame è avanzata ...
            nNumRigaCurrent = 0
            ' Counts positions up to the current article's minimum: in the example above, article
            ' A gets position 2. If the article is absent, the count reaches the number of
            ' articles.
            For Each nNumeroRigaMinimo In oRigheNumeroRiga
                nNumRigaCurrent += 1
                If nNumeroRigaMinimo = nCountRigheAndatePassate Then
                    Exit For
                End If
            Next

        End If
    End Sub

    Public Sub RefreshStatoAvanzamento()
        ' The button shows the state description of the first row only; when the article has no
        ' row here, the previous text is kept.
        Dim oRiga As clsRigaDocumento = GetFirstRigaArticolo()
        If oRiga IsNot Nothing Then
            If oRiga.StatoAvanzamento IsNot Nothing Then
                btnStato.Text = oRiga.StatoAvanzamento.Descr
            End If
        End If
    End Sub

    Private Sub btnRistampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRistampa.Click
        If Documento IsNot Nothing Then
            ' Expects the article to have at least one row in this state; the first row's flag is
            ' toggled and drives everything below.
            Dim oRigaArticolo As clsRigaDocumento = GetFirstRigaArticolo()
            oRigaArticolo.DaStampare = Not oRigaArticolo.DaStampare

            If oRigaArticolo.DaStampare Then
                btnRistampa.ImageIndex = 1
            Else
                btnRistampa.ImageIndex = 0
            End If

            ' Copies the new flag to every row in the group and state whose NumRiga matches one of
            ' the article's rows. This includes rows sharing those numbers that are not returned
            ' for the article.
            Dim oRigheArticolo As Collection = Documento.GetRigheGruppo(IdGruppo, Me.Articolo, IdStatoAvanzamento)
            For Each oRiga As clsRigaDocumento In Documento.GetRigheGruppo(IdGruppo, IdStatoAvanzamento)
                For Each oRigaArt As clsRigaDocumento In oRigheArticolo
                    If oRigaArt.NumRiga = oRiga.NumRiga Then
                        oRiga.DaStampare = oRigaArticolo.DaStampare
                        Exit For
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub btnDettaglio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDettaglio.Click
        OpenDettaglio()
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        CloseDettaglio()
    End Sub

    Delegate Sub OpenDettaglioCallback()
    ''' <summary>
    ''' Switches to the expanded view, marshalling the call to the control's UI thread when made
    ''' from another thread.
    ''' </summary>
    Public Sub OpenDettaglio()

        If Me.InvokeRequired Then
            Dim d As New OpenDettaglioCallback(AddressOf OpenDettaglio)
            Me.Invoke(d)
        Else
            TimerClick.Stop()
            Me.pnlFunzioni.Visible = False
            ' The article panel must be hidden before RefreshControl, because IsExpanded, and
            ' therefore the row reload, depends on its visibility.
            Me.pnlArticolo.Visible = False
            Me.RefreshControl()
            Me.pnlMainItems.Visible = True
            ' The viewport is sized after the reload, so it fits the rebuilt list plus vertical
            ' padding; the scrollbar is then recalculated for the new sizes.
            Me.pnlMainItems.Height = pnlItems.Height + Me.pnlMainItems.Padding.Vertical
            Me.Height = Math.Max(30, pnlMainItems.Height)
            Me.ClsEvoVScrollbarV.RefreshBar()
        End If

    End Sub

    Delegate Sub CloseDettaglioCallback()
    ''' <summary>
    ''' Switches back to the collapsed view, marshalled to the UI thread like OpenDettaglio.
    ''' </summary>
    Public Sub CloseDettaglio()

        If InvokeRequired Then
            Dim d As New CloseDettaglioCallback(AddressOf CloseDettaglio)
            Invoke(d)
        Else
            pnlArticolo.Visible = True
            pnlMainItems.Visible = False

            NascondiFunzioniRiga()
            RefreshControl()
        End If

    End Sub

#End Region

#Region "Gestione Gruppi Righe Ordine"

    Private Sub CaptureRigheDocumentoAddedOrRemoved(ByVal oRiga As clsRigaDocumento)
        ' Rows of other groups are ignored. Only rows of this article flag a reload, but any
        ' top-level row in the group can change the article ordering.
        If oRiga.IdGruppo = IdGruppo Then
            ' Riallineo l'articolo nel raggrupamento...
            If oRiga.Articolo IsNot Nothing AndAlso oRiga.Articolo.IdArticolo = Me.Articolo.IdArticolo Then
                lReloadRighe = True
            End If
            If oRiga.SubRiga = 0 Then RefreshOrdineRigaNelGruppo()
        End If
    End Sub

    ' Intercetto quando vengono eliminate tutte righe articolo di qualsiasi articolo...
    Private Sub CaptureRigheDocumentoCleared(ByVal oDocumento As clsDocumento)
        ' Any clear may have removed this article's rows, so a reload is always flagged; the UI
        ' changes only at the next RefreshControl.
        lReloadRighe = True
        RefreshOrdineRigaNelGruppo()
    End Sub

    ' Recupero la prima riga articolo ...
    Private Function GetFirstRigaArticolo() As clsRigaDocumento
        Dim oRiga As clsRigaDocumento = Nothing
        If Documento IsNot Nothing Then
            ' Returns the first row of the article in this group and state, or Nothing when there
            ' is none, because the loop variable keeps its initial Nothing on an empty collection.
            Dim oRighe As Collection = Documento.GetRigheGruppo(IdGruppo, Me.Articolo, IdStatoAvanzamento)
            For Each oRiga In oRighe
                Exit For
            Next
        End If
        Return oRiga
    End Function

    ' Interazione con il cliente....
    Private Sub btnStato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStato.Click
        ' The button is disabled while the transition runs, which can include a message box, and
        ' re-enabled afterwards.
        btnStato.Enabled = False
        ChangeStatoRigaToNext()
        btnStato.Enabled = True
    End Sub


    ''' <summary>
    ''' Advances the article's rows to the next state in a fixed cycle and moves the control along
    ''' with them. The cover article never changes state.
    ''' </summary>
    Public Sub ChangeStatoRigaToNext()
        Dim oRiga As clsRigaDocumento = GetFirstRigaArticolo()

        If oRiga Is Nothing Then Exit Sub
        If Not Documento.ArticoloCoperto Is Nothing AndAlso oRiga.Articolo.IdArticolo = Documento.ArticoloCoperto.IdArticolo Then Exit Sub


        If oRiga IsNot Nothing AndAlso oRiga.StatoAvanzamento IsNot Nothing Then
            Dim nNextStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = 0
            ' Controls created for InSospeso use their own cycle. Its branches depend on whether
            ' the print state of the row's IdVend, read from the database, is positive.
            If nOriginalStatoAvanzamento = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso Then
                Dim nStatoStamoaDaConsegnare As Long = clsStatoStampaRigaOrdine.GetStatoStampaRigaOrdine(oRiga.IdVend, oConnection)
                Select Case oRiga.StatoAvanzamento.IdStato
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso
                        nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
                        If nStatoStamoaDaConsegnare > 0 Then
                            nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato
                        Else
                            nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                        End If
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato
                        If nStatoStamoaDaConsegnare > 0 Then
                            nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso
                        Else
                            nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
                        End If
                End Select
            Else
                ' States not listed here, and in the table above, leave nNextStato at zero, so the
                ' click does nothing.
                Select Case oRiga.StatoAvanzamento.IdStato
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso
                        nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
                        nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InProduzione
                        nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                        ' A delivered row that is unsaved goes back to InSospeso; a saved one goes
                        ' to Eliminato.
                        If oRiga.IdVend = 0 Then
                            nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso
                        Else
                            nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato
                        End If
                    Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato
                        nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                End Select
            End If

            If nNextStato <> 0 Then
                Dim oCollRigheGruppoStatoSuccessivo As Collection = Documento.GetRigheGruppo(oRiga.IdGruppo, oRiga.Articolo, nNextStato)
                Dim oUsrRigaDestinazione As usrRigaOrdine = Nothing

                ' A sibling control is searched only when the document already has rows of this
                ' article in the target state. Every sibling in the parent is cast to
                ' usrRigaOrdine, so the parent may hold only this type.
                If oCollRigheGruppoStatoSuccessivo.Count > 0 AndAlso Me.Parent IsNot Nothing Then
                    For Each oUsrRigaOrdine As usrRigaOrdine In Me.Parent.Controls
                        If oUsrRigaOrdine.IdGruppo = Me.IdGruppo AndAlso oUsrRigaOrdine.IdStatoAvanzamento = nNextStato AndAlso oUsrRigaOrdine.Articolo IsNot Nothing AndAlso _
                                oUsrRigaOrdine.Articolo.IdArticolo = oRiga.Articolo.IdArticolo Then
                            oUsrRigaDestinazione = oUsrRigaOrdine
                            Exit For
                        End If
                    Next
                End If

                Dim lChange As Boolean = True

                'Se sono in preparazione e l'articolo va passato a consegnato, devo verificare se l'operatore può togliere un articolo consegnato
                If Me.nIdStatoAvanzamento = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato AndAlso nNextStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato Then

                    lChange = True
                    If Me.oClientPc IsNot Nothing Then
                        lChange = Me.oClientPc.GetProprieta("CAN_DELETE_RIGAORDINE_CONSEGNATO", "ABILITATO") = "ABILITATO"
                    End If

                    If Not lChange Then
                        BoxMsgBox.Message("Operazione non consentita.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    End If
                End If

                If lChange Then
                    'Cambio lo stato dell'articolo del gruppo
                    For Each oRigaGruppo As clsRigaDocumento In Documento.GetRigheGruppo(oRiga.IdGruppo, oRiga.Articolo, IdStatoAvanzamento)
                        If oRigaGruppo.SubRiga = 0 Then
                            For Each oRigaArticolo As clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaGruppo.IdGruppo, oRigaGruppo.NumRiga, True)
                                oRigaArticolo.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(nNextStato, oConnection)
                            Next
                        End If
                        oRigaGruppo.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(nNextStato, oConnection)
                    Next

                    oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(nNextStato, oConnection)
                    btnStato.Text = oRiga.StatoAvanzamento.Descr

                    ' If a sibling already shows the target state, it blinks to show where the
                    ' rows went, and this control asks the container to remove only itself.
                    If oUsrRigaDestinazione IsNot Nothing Then
                        oUsrRigaDestinazione.Blinking = True
                        oUsrRigaDestinazione.RefreshControl()

                        RaiseEvent RigaDeleteClicked(Me, True)
                    Else
                        ' Otherwise this control takes on the new state itself and announces the
                        ' change only when the state actually differs.
                        Dim lStatoIsChanged As Boolean = Not nIdStatoAvanzamento = nNextStato
                        nIdStatoAvanzamento = nNextStato
                        RefreshControl()
                        If lStatoIsChanged Then
                            RaiseEvent RigheArticoloStatoAvanzamentoChanged(Me)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves the article's rows to an explicit state. Unlike ChangeStatoRigaToNext, it skips the
    ''' permission check and raises no state-changed event; the container's events are left to its
    ''' caller.
    ''' </summary>
    Public Sub ChangeStatoRiga(ByVal nNextStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)
        Dim oRiga As clsRigaDocumento = GetFirstRigaArticolo()

        If oRiga Is Nothing Then Exit Sub
        If Not Documento.ArticoloCoperto Is Nothing AndAlso oRiga.Articolo.IdArticolo = Documento.ArticoloCoperto.IdArticolo Then Exit Sub

        If oRiga IsNot Nothing AndAlso oRiga.StatoAvanzamento IsNot Nothing Then
            If nNextStato <> 0 Then
                Dim oCollRigheGruppoStatoSuccessivo As Collection = Documento.GetRigheGruppo(oRiga.IdGruppo, oRiga.Articolo, nNextStato)
                Dim oUsrRigaDestinazione As usrRigaOrdine = Nothing

                If oCollRigheGruppoStatoSuccessivo.Count > 0 AndAlso Me.Parent IsNot Nothing Then
                    For Each oUsrRigaOrdine As usrRigaOrdine In Me.Parent.Controls
                        If oUsrRigaOrdine.IdGruppo = Me.IdGruppo AndAlso oUsrRigaOrdine.IdStatoAvanzamento = nNextStato AndAlso oUsrRigaOrdine.Articolo IsNot Nothing AndAlso _
                                oUsrRigaOrdine.Articolo.IdArticolo = oRiga.Articolo.IdArticolo Then
                            oUsrRigaDestinazione = oUsrRigaOrdine
                            Exit For
                        End If
                    Next
                End If

                ' The source rows are those in the first row's own current state, which can differ
                ' from nIdStatoAvanzamento.
                Dim nOldStatus As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = oRiga.StatoAvanzamento.IdStato

                'Cambio lo stato dell'articolo del gruppo
                For Each oRigaGruppo As clsRigaDocumento In Documento.GetRigheGruppo(oRiga.IdGruppo, oRiga.Articolo, nOldStatus)
                    If oRigaGruppo.SubRiga = 0 Then
                        For Each oRigaArticolo As clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaGruppo.IdGruppo, oRigaGruppo.NumRiga, True)
                            oRigaArticolo.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(nNextStato, oConnection)
                        Next
                    End If
                    oRigaGruppo.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(nNextStato, oConnection)
                Next

                oRiga.StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(nNextStato, oConnection)
                btnStato.Text = oRiga.StatoAvanzamento.Descr

                If oUsrRigaDestinazione IsNot Nothing Then
                    oUsrRigaDestinazione.Blinking = True
                    oUsrRigaDestinazione.RefreshControl()

                    RaiseEvent RigaDeleteClicked(Me, True)
                Else

                    nIdStatoAvanzamento = nNextStato
                    RefreshControl()
                End If
            End If
        End If

    End Sub


#End Region

    ''' <summary>
    ''' Returns the first child row control whose Opened is true, or Nothing when none is.
    ''' </summary>
    Private Function GetRigaOpened() As usrArticoloRigaOrdine
        For Each oRigaArticolo As usrArticoloRigaOrdine In pnlItems.Controls
            If oRigaArticolo.Opened Then
                Return oRigaArticolo
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a key from the distinct article ids of the given rows in ascending order. For
    ''' example, ids 12 and 5 give #5#12. Each article id may appear only once, because
    ''' Collection.Add rejects a duplicate key.
    ''' </summary>
    Private Function KeyVarianti(ByVal oRigheVarianti As Collection) As String
        Dim sKey As String = ""
        Dim oArticoloVariante As clsRigaDocumento = Nothing
        Dim oArticoli As New Collection
        Dim oArticoliOrdered As New Collection
        For Each oArticoloVariante In oRigheVarianti
            oArticoli.Add(oArticoloVariante.Articolo.IdArticolo, oArticoloVariante.Articolo.IdArticolo.ToString)
        Next
        Dim nIdArticoloCurrent As Long = 0, nIdArticolo As Long = 0
        For Each nIdArticoloLoop As Long In oArticoli
            nIdArticolo = 0
            For Each nIdArticoloCurrent In oArticoli
                ' Picks the smallest id not yet placed; this repeats once per id, giving a
                ' selection sort.
                If nIdArticolo = 0 Or nIdArticoloCurrent < nIdArticolo Then
                    If Not oArticoliOrdered.Contains(nIdArticoloCurrent.ToString) Then
                        nIdArticolo = nIdArticoloCurrent
                    End If
                End If
            Next
            If nIdArticolo > 0 Then
                oArticoliOrdered.Add(nIdArticolo, nIdArticolo.ToString)
                sKey &= "#" & nIdArticolo.ToString
            Else
                Exit For
            End If
        Next

        Return sKey
    End Function

    ''' <summary>
    ''' Holds one article id and the smallest NumRiga among its top-level rows, used by
    ''' RefreshOrdineRigaNelGruppo to order the articles of a group.
    ''' </summary>
    Private Class clsTempOrdineRighe
        Public IdArticolo As Long = 0
        Public NumRiga As Long = 0
        Public Ordine As Long = 0

        Public Sub New(ByVal IdArticolo As Long, ByVal NumRiga As Long)
            Me.IdArticolo = IdArticolo
            Me.NumRiga = NumRiga
            Me.Ordine = 0
        End Sub

    End Class

End Class
End Namespace
