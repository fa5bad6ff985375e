' A Windows Forms control that shows one order line of an order document, identified by group id
' and line number: the article description, the quantity, the discounted amount, the variant
' sub-lines and a button with the line's progress state. The host sets Documento, IdGruppo and
' then NumRiga. The NumRiga setter finds the line's article, computes Ordine, and the Ordine
' setter redraws the labels. Removal and state changes are not applied here; they are raised as
' events for the host to carry out. Visibility is tied to PrimaRigaArticolo, Connection is used
' for the print-state lookup, and ClientPC for a permission check.
Imports System.Windows.Forms
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Namespace EvBox
Public Class usrArticoloRigaOrdine
    ''' <summary>
    ''' Raised when the remove picture is clicked, carrying only the key of the line so the host can
    ''' delete it.
    ''' </summary>
    Public Event RigaDettaglioRemoved(ByVal IdGruppo As Long, ByVal NumRiga As Long)
    ''' <summary>
    ''' Raised only with a next state that differs from the current one and has passed the
    ''' permission check; the row's state is not changed by this control.
    ''' </summary>
    Public Event RigaStatoChanged(ByVal oUsrArticoloRigaOrdine As usrArticoloRigaOrdine, ByVal oRiga As clsRigaDocumento, ByVal nIdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)

    ''' <summary>
    ''' Passed to the print-state lookup when the current state is Pagato.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    Private oDocumento As clsDocumentoOrdine = Nothing
    ''' <summary>
    ''' Together with nNumRiga and sub-row 0 this identifies the main row shown by the control.
    ''' </summary>
    Private nIdGruppo As Long = 0
    Private nNumRiga As Long = 0
    ''' <summary>
    ''' One-based position of this line among the group's lines with the same article, or 0 when the
    ''' line has no article.
    ''' </summary>
    Private nOrdine As Int32 = 0
    Private oArticolo As clsArticolo = Nothing
    Private lRigaOpened As Boolean = False
    ''' <summary>
    ''' While false the control is kept hidden, whatever value is given to Visible.
    ''' </summary>
    Private lPrimaRigaArticolo As Boolean = False

    ''' <summary>
    ''' May be Nothing; the Consegnato-to-Stampato permission check then defaults to allowed.
    ''' </summary>
    Private oClientPc As ClientPC = Nothing

    Public Sub New(ClientPc As ClientPC)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oClientPc = ClientPc
    End Sub

    ''' <summary>
    ''' Setting false hides the control at once; setting true does not show it, so the caller must
    ''' still set Visible.
    ''' </summary>
    Public Property PrimaRigaArticolo() As Boolean
        Get
            Return lPrimaRigaArticolo
        End Get
        Set(ByVal value As Boolean)
            lPrimaRigaArticolo = value

            If Not lPrimaRigaArticolo Then
                MyBase.Visible = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Shadows only applies when the control is used through this type; code holding it as a plain
    ''' Control reaches the base Visible directly.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            If lPrimaRigaArticolo Then
                Return MyBase.Visible
            End If

            Return False
        End Get
        Set(ByVal value As Boolean)
            If lPrimaRigaArticolo Then
                MyBase.Visible = value
            Else
                MyBase.Visible = False
            End If
        End Set
    End Property

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    Public Property Documento() As clsDocumentoOrdine
        Get
            Return oDocumento
        End Get
        Set(ByVal value As clsDocumentoOrdine)
            oDocumento = value
        End Set
    End Property

    Public Property IdGruppo() As Long
        Get
            Return nIdGruppo
        End Get
        Set(ByVal value As Long)
            nIdGruppo = value
        End Set
    End Property

    ''' <summary>
    ''' Documento and IdGruppo must be set before this, because the setter reads Documento straight
    ''' away.
    ''' </summary>
    Public Property NumRiga() As Long
        Get
            Return nNumRiga
        End Get
        Set(ByVal value As Long)
            nNumRiga = value

            Dim oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Documento.GetRigaSpecifica(IdGruppo, nNumRiga, 0)
            oArticolo = Nothing
            If oRiga IsNot Nothing Then
                If oRiga.Articolo IsNot Nothing Then
                    oArticolo = oRiga.Articolo
                End If
            End If
            If oArticolo Is Nothing Then
                ' Assigning Ordine runs RefreshControls, so the labels are redrawn here, before
                ' the two refresh calls below.
                Ordine = 0
            Else
                Ordine = GetOrdine()
            End If

            RefreshStatoRiga()
            RefreshLabelVarianti()
        End Set
    End Property

    ''' <summary>
    ''' Returns the Qta of the first row with the same article, this NumRiga and SubRiga 0, or 0
    ''' when there is no article or no row matches.
    ''' </summary>
    Private Function GetQta() As Decimal
        Dim nQta As Decimal = 0
        For Each oRiga As clsRigaDocumento In Documento.GetRigheGruppoNumRiga(IdGruppo, NumRiga, False)
            If oArticolo IsNot Nothing AndAlso oRiga.Articolo.IdArticolo = oArticolo.IdArticolo AndAlso oRiga.NumRiga = NumRiga AndAlso oRiga.SubRiga = 0 Then
                nQta = oRiga.Qta
                Exit For
            End If
        Next
        Return nQta
    End Function

    ''' <summary>
    ''' Counts the group's rows with this article up to and including this line. With rows for the
    ''' article at NumRiga 2, 5 and 7 and NumRiga 5, row 2 counts 1 and row 5 counts 2 and exits,
    ''' giving 2. The early exits assume rows come in ascending NumRiga order.
    ''' </summary>
    Private Function GetOrdine() As Int32
        'Analizzo il documento
        Dim nOrdine As Int32 = 0
        For Each oRiga As clsRigaDocumento In Documento.GetRigheGruppo(IdGruppo)
            If oRiga.Articolo.IdArticolo = oArticolo.IdArticolo Then
                If oRiga.NumRiga < NumRiga Then
                    nOrdine += 1
                ElseIf oRiga.NumRiga = NumRiga Then
                    nOrdine += 1
                    Exit For
                Else
                    Exit For
                End If
            End If
        Next

        Return nOrdine
    End Function

    Public Property Ordine() As Integer
        Get
            Return nOrdine
        End Get
        Set(ByVal value As Integer)
            nOrdine = value

            ' Redraws even when the value is unchanged.
            RefreshControls()
        End Set
    End Property

    Public Property Opened() As Boolean
        Get
            Return lRigaOpened
        End Get
        Set(ByVal value As Boolean)
            lRigaOpened = value
        End Set
    End Property

    Public Sub RefreshControls()
        ' The quantity label shows the main row's quantity, not the Ordine value.
        lblOrdine.Text = GetQta().ToString

        ' Without an article only the quantity label is updated, and the other labels keep their
        ' earlier text.
        If oArticolo IsNot Nothing Then
            lblArticolo.Text = oArticolo.Descr
            ' Uses the current culture's separators; 1234.5 becomes 1,234.50 with English
            ' settings.
            lblImporto.Text = Format(Importo, "#,##0.00")
            pctLess.Enabled = True

            RefreshStatoRiga()
            RefreshLabelVarianti()
        End If
    End Sub

    Public Sub RefreshStatoRiga()
        ' Any exception, for example a row with no StatoAvanzamento, leaves the button blank.
        Try
            btnStato.Text = ""
            Dim oRiga As clsRigaDocumento = Documento.GetRigaSpecifica(IdGruppo, NumRiga, 0)
            If oRiga IsNot Nothing Then
                btnStato.Text = oRiga.StatoAvanzamento.Descr
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lists the line's variant rows only when the main row exists. Rows with Qta 1 "Ham" and -1
    ''' "Onion" give "+ Ham, - Onion".
    ''' </summary>
    Private Sub RefreshLabelVarianti()
        lblVarianti.Text = ""
        If Documento IsNot Nothing Then
            Dim lgRighe As Collection = Documento.GetRigheGruppoNumRiga(IdGruppo, NumRiga, True)

            If Documento.GetRigaSpecifica(IdGruppo, NumRiga, 0) IsNot Nothing Then
                For Each oRiga As clsRigaDocumento In lgRighe
                    If oRiga.Qta > 0 Then
                        If lblVarianti.Text = "" Then
                            lblVarianti.Text = "+ "
                        Else
                            lblVarianti.Text += ", + "
                        End If
                    ElseIf oRiga.Qta < 0 Then
                        If lblVarianti.Text = "" Then
                            lblVarianti.Text = "- "
                        Else
                            lblVarianti.Text += ", - "
                        End If
                    End If
                    lblVarianti.Text += oRiga.Articolo.Descr
                Next
            End If
        End If

        ' A blank result hides the label so it takes no space.
        lblVarianti.Visible = (lblVarianti.Text.Trim <> "")
    End Sub

    ''' <summary>
    ''' Sums ImportoScontato over all rows of the group and line as returned with the False flag.
    ''' </summary>
    Private ReadOnly Property Importo() As Decimal
        Get
            Dim nImporto As Decimal = 0
            Dim lgRigheSel As Collection = Documento.GetRigheGruppoNumRiga(IdGruppo, NumRiga, False)
            For Each oRigaSel As clsRigaDocumento In lgRigheSel
                nImporto += oRigaSel.ImportoScontato
            Next
            Return nImporto
        End Get
    End Property

    Private Sub pctLess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctLess.Click
        RaiseEvent RigaDettaglioRemoved(IdGruppo, NumRiga)
    End Sub

    Private Sub btnStato_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStato.Click
        ChangeStatoRigaToNext()
    End Sub

    ''' <summary>
    ''' Advances the main row to the next progress state. Rows of the document's ArticoloCoperto
    ''' article never change. Prenotato or StampatoInAttesaDiEvasione or Stampato go to Consegnato.
    ''' Consegnato goes to Pagato when IdVend is 0, otherwise to Stampato. Pagato goes to Prenotato.
    ''' Any other state gives no change.
    ''' </summary>
    Public Sub ChangeStatoRigaToNext()
        Dim oRiga As clsRigaDocumento = Documento.GetRigaSpecifica(IdGruppo, NumRiga, 0)
        If oRiga IsNot Nothing AndAlso oRiga.StatoAvanzamento IsNot Nothing Then
            Dim nIdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = oRiga.StatoAvanzamento.IdStato

            If Documento.ArticoloCoperto Is Nothing OrElse oRiga.Articolo.IdArticolo <> Documento.ArticoloCoperto.IdArticolo Then
                If oRiga IsNot Nothing AndAlso oRiga.StatoAvanzamento IsNot Nothing Then
                    ' Nothing here is the enum's zero value, which the check below takes to mean
                    ' that no transition was chosen.
                    Dim nNewIdStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine = Nothing

                    If nIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pagato Then
                        ' Looks up the print state of the row's IdVend through oConnection.
                        Dim lStatoStampato As Int64 = ClassiArticolo.ClassiArticoli.clsStatoStampaRigaOrdine.GetStatoStampaRigaOrdine(oRiga.IdVend, oConnection)
                        ' The Select is on the same state as nIdStato, which is Pagato in this
                        ' branch.
                        Select Case oRiga.StatoAvanzamento.IdStato
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pagato
                                nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Prenotato
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Prenotato
                                If lStatoStampato > 0 Then
                                    nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Stampato
                                Else
                                    nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pagato
                                End If
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Stampato
                                If lStatoStampato > 0 Then
                                    nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pagato
                                Else
                                    nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Prenotato
                                End If
                        End Select
                    Else
                        Select Case oRiga.StatoAvanzamento.IdStato
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pagato
                                nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Prenotato
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Prenotato
                                nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.StampatoInAttesaDiEvasione
                                nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                                If oRiga.IdVend = 0 Then
                                    nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pagato
                                Else
                                    nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Stampato
                                End If
                            Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Stampato
                                nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
                        End Select
                    End If

                    If nNewIdStato <> Nothing Then
                        Dim lConsenti As Boolean = True

                        ' Moving a delivered line back to Stampato is allowed only when the client
                        ' property CAN_DELETE_RIGAORDINE_CONSEGNATO reads ABILITATO; otherwise the
                        ' user gets a message and nothing is raised.
                        If nIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato AndAlso nNewIdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Stampato Then
                            If oClientPc IsNot Nothing Then
                                lConsenti = (oClientPc.GetProprieta("CAN_DELETE_RIGAORDINE_CONSEGNATO", "ABILITATO") = "ABILITATO")
                            End If
                            If Not lConsenti Then
                                BoxMsgBox.Message("Operazione non consentita.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            End If
                        End If

                        ' The host applies the new state; the control shows it after
                        ' RefreshStatoRiga runs again.
                        If lConsenti AndAlso nNewIdStato <> oRiga.StatoAvanzamento.IdStato Then
                            RaiseEvent RigaStatoChanged(Me, oRiga, nNewIdStato)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
