' Shows a receipt document as a vertical stack of row views inside a scrolling panel, with a
' totals footer, a card and coupon caption, and text or gauges painted on the background.
' Assigning Scontrino unhooks and disposes whatever belonged to the previous document, subscribes
' to the new document's row, total, clear and card events, and builds one row view per row. After
' that, document events add, remove or update views one at a time. Rows whose SubRiga is above
' zero get no view of their own: they are folded into their parent view through
' RefreshDescVariante. AdjustViewRigheScontrino stacks views by NumRiga, and
' RefreshTotaleScontrino rebuilds the total and the caption after row and total changes. When no
' rows are shown, OnPaintBackground can draw daily-goal gauges whose static parts are cached as
' bitmaps keyed by date.
Imports ClassiArticolo.ClassiArticoli.clsDocumento
Namespace EvBox
Public Class usrViewScontrino
#Region "Dichiarazioni Variabili x usrViewScontrino "
    ''' <summary>
    ''' Current document. Its events stay wired to this control while it is set, so replace it
    ''' through the Scontrino setter, which unhooks the old document first; otherwise stale handlers
    ''' would keep adding views to this control.
    ''' </summary>
    Private oScontrino As ClassiArticolo.ClassiArticoli.clsDocumento
    ''' <summary>
    ''' Drawn in red bold at the centre of the background when it is not blank and the document has
    ''' a TipoDocumento.
    ''' </summary>
    Private cBackGroundMessage As String = ""
    ''' <summary>
    ''' Copied into NumRigaVisible of each new row view and pushed to the existing views by the
    ''' CanViewRigaScontrino setter.
    ''' </summary>
    Private lCanViewRigaScontrino As Boolean = True
    ''' <summary>
    ''' Set by CutAnimation(0) and cleared by the step that hides the bottom panel again.
    ''' </summary>
    Private lCutting As Boolean = False
    ''' <summary>
    ''' True while InitViewScontrino replays the document rows; OnPaintBackground then draws a
    ''' loading caption in the top-left corner.
    ''' </summary>
    Private lLoadingRows As Boolean = False
    ''' <summary>
    ''' An empty SizeF (0, 0) means no scaling. New row views then keep their own scale, and
    ''' OnResize keeps the container width tied to the control width.
    ''' </summary>
    Private oScaleFactor As New SizeF
    ''' <summary>
    ''' The empty string means the version has not been read yet. After a query attempt the value
    ''' becomes " V." plus the version, or a single space, so the query is not repeated.
    ''' </summary>
    Private cVersion As String = "" 'Per recuperare Una sola volta la versione del DataBase.
    ''' <summary>
    ''' Quantity multiple waiting for a product. The setters mirror it into
    ''' Scontrino.QtaProposedMultiQta when a document is present.
    ''' </summary>
    Private nQtaProposed As Decimal = 0
    ''' <summary>
    ''' Time of the last blink toggle of the multiple labels; TimerProposedQta_Tick compares Now
    ''' against it.
    ''' </summary>
    Private dTimeLastViewProposed As DateTime
    ''' <summary>
    ''' Card image painted at the left edge of lblTessera by PaintdescTessera. ScontrinoCardsChanged
    ''' and RefreshTotaleScontrino declare locals with the same name, so inside those methods the
    ''' name refers to the local variable; this field is written there through Me.ImageTessera.
    ''' </summary>
    Private oImageTessera As Image = Nothing
    ''' <summary>
    ''' Stored selection used by SelectViewRigaScontrino to skip reselecting the same KeyRiga. It is
    ''' kept apart from the selection state of each view.
    ''' </summary>
    Private oViewRigaScontrinoSelected As usrViewRigaScontrino = Nothing
    ''' <summary>
    ''' Coupon shown in the caption and on the background. RefreshTotaleScontrino and
    ''' ScontrinoCardsChanged put "Buono &lt;amount&gt; €" in front of the card text.
    ''' </summary>
    Private oCouponProxScontrino As ClassiArticolo.ClassiArticoli.clsCouponDocumento = Nothing
    ''' <summary>
    ''' When above zero, the caption gets " Trans. UNICA" appended, or "Trans. UNICA" alone when
    ''' there is no other text.
    ''' </summary>
    Private nIdTransactionUnita As Long = 0
#End Region


#Region "Costruttore"
    ''' <summary>
    ''' Costruttore
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region


    ''' <summary>
    ''' Permette di settare la transazione unica
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property IdTransactionUnita() As Object
        Get
            ' The Long field is returned boxed as Object; callers compare it numerically, for
            ' example IdTransactionUnita > 0.
            Return nIdTransactionUnita
        End Get
        Set(ByVal value As Object)
            ' The Object value is converted implicitly to Long, so a value that cannot be
            ' converted throws here. The field is set before the refresh, so the caption picks up
            ' the transaction marker at once.
            nIdTransactionUnita = value
            Invalidate()
            RefreshTotaleScontrino()
        End Set
    End Property


#Region "Coupon"
    ''' <summary>
    ''' Permette di far visualizzare,se settato, il coupon sulla tessera
    ''' </summary>
    ''' <value>Oggetto coupon da visualizzare</value>
    ''' <remarks></remarks>
    Public Property CouponProxScontrino() As ClassiArticolo.ClassiArticoli.clsCouponDocumento
        Get
            ' The coupon is read directly by the caption builders and by OnPaintBackground.
            Return oCouponProxScontrino
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsCouponDocumento)
            ' The setter only repaints the background. The caption under the total shows the
            ' coupon the next time RefreshTotaleScontrino or ScontrinoCardsChanged runs.
            oCouponProxScontrino = Value
            Invalidate()
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Fattore di incremento da utilizzare in aggiunte righe sullo scontrino (solo per lo zoom dinamico)
    ''' </summary>
    ''' <value>SizeF</value>
    ''' <remarks></remarks>
    Public Property ScaleFactor() As SizeF
        Get
            ' Read by GetViewAddRigaScontrino and OnResize; an empty SizeF turns scaling off.
            Return oScaleFactor
        End Get
        Set(ByVal Value As SizeF)
            ' Existing views keep their scale. The new value is applied only to views created
            ' afterwards by GetViewAddRigaScontrino.
            oScaleFactor = Value
        End Set
    End Property


#Region "Visualizzazione Dati Scontrino usrViewScontrino"
    ''' <summary>
    ''' Set/Get della proprietà scontrino. - Visualizza su self una lista di usrViewRigaScontrino
    ''' II Viene visualizzato il totale e il titolo comanda
    ''' II Vengono effettuati i riferimenti agli eventi dell'oggetto scontrino
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Scontrino() As ClassiArticolo.ClassiArticoli.clsDocumento
        Get
            ' Returns the document currently bound; Nothing when no receipt is shown.
            Return oScontrino
        End Get
        Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsDocumento)

            ' The stored selection is cleared first because the views it could point to are about
            ' to be disposed.
            ViewRigaScontrinoSelected = Nothing
            If oScontrino IsNot Nothing Then
                'Bisogna togliere i riferimenti hendler
                'dell'usrViewRigheScontrino.
                RemoveHandlerUsrViewRigheScontrino()
                ' Document handlers are removed before the views are cleared, so no row event from
                ' the old document can reach views that are being disposed.
                RemoveHandlerScontrino()

                ' Disposes every existing row view and leaves the container empty.
                ClearViewsRigheScontrino()
            End If


            ' The new document is stored before its handlers are wired, because
            ' InitHandlerScontrino subscribes through this field.
            oScontrino = Value

            If oScontrino IsNot Nothing Then
                ' Handlers are hooked before the views are built. InitViewScontrino sees
                ' HandlerScontrinoEnabled set to True, unhooks them while it replays the rows, and
                ' hooks them again at the end.
                InitHandlerScontrino()
                ' A document with no rows gets no rebuild: the header is hidden and
                ' AdjustViewRigheScontrino sets the empty container's height to 0.
                If oScontrino.Righe.Count > 0 Then
                    InitViewScontrino()
                Else
                    panelTopScontrino.Visible = False
                    AdjustViewRigheScontrino()
                End If
            Else
                ' With no document, the restack only shrinks the container to height 0, because
                ' the views were already cleared above.
                AdjustViewRigheScontrino()
            End If

            ' Repaints the background, whose text depends on the document type, and refreshes the
            ' total, which shows 0.00 when the document is Nothing.
            Invalidate()
            RefreshTotaleScontrino()

        End Set
    End Property


    ''' <summary>
    ''' Shows or hides the row numbers on every row view, current and future.
    ''' </summary>
    Public Property CanViewRigaScontrino() As Boolean
        Get
            Return lCanViewRigaScontrino
        End Get
        Set(ByVal Value As Boolean)
            lCanViewRigaScontrino = Value
            Dim nRighe As usrViewRigaScontrino
            ' The loop casts each child to usrViewRigaScontrino. The add paths here put nothing
            ' else into PanelContainer, and any other control type would throw an
            ' InvalidCastException.
            For Each nRighe In PanelContainer.Controls
                nRighe.NumRigaVisible = Value
            Next
        End Set
    End Property
    ''' <summary>
    ''' Permette di visualizzare in trasparenza sullo sfondo una scritta 
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property BackGroundMessage() As String
        Get
            ' Message painted in red on the background by OnPaintBackground.
            Return cBackGroundMessage
        End Get
        Set(ByVal Value As String)
            ' Invalidate makes OnPaintBackground draw the new message on the next paint.
            cBackGroundMessage = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Backed by lblTessera.Text. Setting it raises lblTessera_TextChanged, which shows or hides
    ''' the label and resizes the footer.
    ''' </summary>
    Public Property DescTessera() As String
        Get
            Return lblTessera.Text
        End Get
        Set(ByVal Value As String)

            lblTessera.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the label's ForeColor: green when a card is present, black otherwise, as chosen by
    ''' the caption builders.
    ''' </summary>
    Public Property ColorTessera() As System.Drawing.Color
        Get
            Return lblTessera.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            lblTessera.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Imposta l'immagine della tessera
    ''' </summary>
    ''' <value>Image</value>
    ''' <remarks></remarks>
    Public Property ImageTessera() As Image
        Get
            ' The image is painted by PaintdescTessera, not by the label itself.
            Return oImageTessera
        End Get
        Set(ByVal value As Image)
            ' With an image, the text is right-aligned so the image drawn at the left edge does
            ' not cover it. Without one, the text is centred.
            oImageTessera = value
            If value Is Nothing Then
                lblTessera.TextAlign = ContentAlignment.MiddleCenter
            Else
                lblTessera.TextAlign = ContentAlignment.MiddleRight
                lblDescTotale.ImageAlign = ContentAlignment.TopLeft
            End If
            ' Invalidate raises lblTessera.Paint, which redraws the image scaled to the label
            ' height.
            lblTessera.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Either 32, or 32 plus the card label height, as set by lblTessera_TextChanged.
    ''' </summary>
    Public ReadOnly Property FooterScontrinoHeight() As Integer
        Get
            Return PanelTotaleScontrino.Height
        End Get
    End Property
#End Region

#Region "Gestione Obiettivi Giornalieri"
    ''' <summary>
    ''' Goals per date plus a total. OnPaintBackground draws one gauge per date when no rows are
    ''' shown.
    ''' </summary>
    Private oObiettivi As ClassiArticolo.ClassiArticoli.clsObiettiviGiornalieri = Nothing
    ''' <summary>
    ''' Public switch. When True, the goal gauges are drawn on an empty receipt and a click on the
    ''' scroll panel opens the goals view.
    ''' </summary>
    Public lObiettiviGiornalieri As Boolean = False
    ''' <summary>
    ''' Cache of pre-rendered gauge backgrounds keyed by date; DateTime.MinValue holds the "no goal"
    ''' background. ClearBitmapsObiettivi disposes the bitmaps whenever the goals change.
    ''' </summary>
    Private oBitmapsObiettivi As New Dictionary(Of DateTime, Bitmap)
    ''' <summary>
    ''' Indica gli obiettivi giornalieri da visualizzare
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Obiettivi() As ClassiArticolo.ClassiArticoli.clsObiettiviGiornalieri
        Get
            ' Current goals, or Nothing when none are set.
            Return oObiettivi
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsObiettiviGiornalieri)
            ' Nothing replaced by Nothing does nothing. Any other change that Equals does not
            ' treat as equal replaces the goals, drops the cached bitmaps and repaints, so gauges
            ' built from the old values are never reused.
            If oObiettivi Is Nothing And value Is Nothing Then
            ElseIf oObiettivi Is Nothing Then
                oObiettivi = value
                ClearBitmapsObiettivi()
                Invalidate()

            ElseIf value Is Nothing Then
                oObiettivi = value
                ClearBitmapsObiettivi()
                Invalidate()
            Else

                If oObiettivi.Equals(value) = False Then
                    oObiettivi = value
                    ClearBitmapsObiettivi()
                    Invalidate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each bitmap is disposed before the dictionary is cleared, releasing GDI resources that
    ''' clearing alone would leave to finalisation.
    ''' </summary>
    Private Sub ClearBitmapsObiettivi()
        For Each oBmp As Bitmap In oBitmapsObiettivi.Values
            oBmp.Dispose()
        Next
        oBitmapsObiettivi.Clear()
    End Sub
#End Region


#Region "Eventi Usr View Scontrino"
    ''' <summary>
    ''' Evento che comunica la selzione di una riga.
    ''' Il delegate torna l'oggetto Riga selezionata
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RigaScontrinoSelected(ByVal oUsrViewRigaScontrino As usrViewRigaScontrino)


    ''' <summary>
    ''' Evento che comunica la de selzione di una riga.
    ''' Il delegate torna l'oggetto Riga de selezionata
    ''' </summary>
    ''' <remarks></remarks>
    Public Event RigaScontrinoUnSelected(ByVal oUsrViewRigaScontrino As usrViewRigaScontrino)
#End Region


#Region "Gestione Proposte Multiplo"

    ''' <summary>
    ''' Blinks the multiple labels. A label counts as hidden when its ForeColor equals its
    ''' BackColor. It stays hidden for at least 200 ms and then turns yellow for at least 2100 ms
    ''' (1400 + 700). Each switch happens on the first tick after those times, so the real periods
    ''' round up to the timer interval.
    ''' </summary>
    Private Sub TimerProposedQta_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerProposedQta.Tick
        If lblValueProposedMultiplo.ForeColor = lblValueProposedMultiplo.BackColor Then
            If (Now - dTimeLastViewProposed).TotalMilliseconds >= 200 Then
                lblValueProposedMultiplo.ForeColor = Color.Yellow
                lblHelpProposedMultiplo.ForeColor = Color.Yellow
                dTimeLastViewProposed = Now
            End If
        Else
            If (Now - dTimeLastViewProposed).TotalMilliseconds >= 1400 + 700 Then
                lblValueProposedMultiplo.ForeColor = lblValueProposedMultiplo.BackColor
                lblHelpProposedMultiplo.ForeColor = lblHelpProposedMultiplo.BackColor
                dTimeLastViewProposed = Now
            End If
        End If
    End Sub
    ''' <summary>
    ''' Permettedi settare il Multiplo che ci si aspetta sullo scontrino corrente con le rlrative label di visualizzazione
    ''' </summary>
    ''' <param name="Quantita"></param>
    ''' <remarks></remarks>
    Public Sub SetProposedMultiploVISIBLE(ByVal Quantita As Decimal)
        ' The quantity is stored and copied into the document before anything is shown, so the
        ' document knows the multiple even if the display fails.
        nQtaProposed = Quantita
        If Scontrino IsNot Nothing Then
            Scontrino.QtaProposedMultiQta = nQtaProposed
        End If
        ' For example, 3 gives the text "3  X", with two spaces before the X.
        lblValueProposedMultiplo.Text = nQtaProposed.ToString & "  X"
        dTimeLastViewProposed = Now

        ' The font shrinks from 18 pt by 1 pt while the measured text is taller than 30 px and the
        ' size is at least 12. The loop tests the size before each step, so it can stop at 11 pt;
        ' for example, if 12 pt is still too tall, one more step gives 11 and the loop ends.
        Dim oGrafica As Graphics = lblValueProposedMultiplo.CreateGraphics
        Dim nSize As Single = 18
        Dim oFont As Font = New Font("Tahoma", nSize, FontStyle.Bold)
        Dim oSizeF As SizeF = oGrafica.MeasureString(lblValueProposedMultiplo.Text, oFont)
        Do While oSizeF.Height > 30 And nSize >= 12
            nSize = nSize - 1
            oFont.Dispose()
            oFont = New Font("Tahoma", nSize, FontStyle.Bold)
            oSizeF = oGrafica.MeasureString(lblValueProposedMultiplo.Text, oFont)
        Loop
        oGrafica.Dispose()
        ' Assigning the font is done after the measuring Graphics is disposed. The measuring font
        ' becomes the label font, so it is not disposed here.
        lblValueProposedMultiplo.Font = oFont

        lblHelpProposedMultiplo.Text = "Digita la Q.tà, Premi X e Seleziona il prodotto"
        pnlProposedMultiplo.Visible = True

        ' Starting the timer begins the blink cycle; dTimeLastViewProposed was set above, so the
        ' labels stay in their current colour for the first interval.
        TimerProposedQta.Enabled = True
        TimerProposedQta.Start()
    End Sub
    ''' <summary>
    ''' Permette di tramutare la visualizzazione del Multiplo attivo sullo scontrino. Utile per indicare il completamente del multiplo.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetProposedMultiploVISIBLE()
        ' Reuses the stored quantity without resizing the font, and changes only the help text. It
        ' is used to show that the multiple is still pending after the quantity was typed.
        lblValueProposedMultiplo.Text = nQtaProposed.ToString & "  X"
        lblHelpProposedMultiplo.Text = "Selezionare il prodotto"
        pnlProposedMultiplo.Visible = True
        dTimeLastViewProposed = Now
        TimerProposedQta.Enabled = True
        TimerProposedQta.Start()
    End Sub
    ''' <summary>
    ''' Permettedi resettare le label relative ai multipli proposti in attesa di artciolo correlato
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetProposedMultiploHIDE()
        ' Hides the panel but keeps nQtaProposed and the document value, so the parameterless
        ' SetProposedMultiploVISIBLE can show it again.
        lblValueProposedMultiplo.Text = ""
        pnlProposedMultiplo.Visible = False
        TimerProposedQta.Enabled = False
        TimerProposedQta.Stop()
    End Sub
    ''' <summary>
    ''' Resetta e nasconde le label e il multiplo antecedentemente impostato
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetProposedMultiploRESET()
        ' Unlike SetProposedMultiploHIDE, this clears the stored quantity and the document's copy
        ' before hiding.
        nQtaProposed = 0
        If Scontrino IsNot Nothing Then
            Scontrino.QtaProposedMultiQta = nQtaProposed
        End If
        SetProposedMultiploHIDE()
        TimerProposedQta.Enabled = False
        TimerProposedQta.Stop()
    End Sub

    ''' <summary>
    ''' Permette di leggere la variabile impostata con i multipli proposti
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetProposedMultiploQTA() As Decimal
        ' Returns the stored multiple, which is 0 after SetProposedMultiploRESET.
        Return nQtaProposed
    End Function
#End Region

#Region "Selezioni Righe Scontrino"

#Region "Object ViewRigaScontrinoSelected"
    ''' <summary>
    ''' Plain storage. Setting it does not select or unselect any view; the caller must also select
    ''' the view itself, as the selection methods below do.
    ''' </summary>
    Public Property ViewRigaScontrinoSelected() As usrViewRigaScontrino
        Get
            Return oViewRigaScontrinoSelected
        End Get
        Set(ByVal Value As usrViewRigaScontrino)
            oViewRigaScontrinoSelected = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Permette di selezionare l'ultima riga nella collection dello scontrino. Restituisce True se trovata.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SelectLastViewRigaScontrino(Optional ByVal MultiSelect As Boolean = False) As Boolean
        ' Takes the control at the highest index of PanelContainer.Controls. That order follows
        ' the z-order, which BringToFront changes, not NumRiga. Returns False only when there are
        ' no views.
        Dim lRet As Boolean = False
        If PanelContainer.Controls.Count > 0 Then
            If MultiSelect = False Then
                UnselectAll()
            End If
            Dim nViewRigaScontrino As usrViewRigaScontrino = PanelContainer.Controls.Item(PanelContainer.Controls.Count - 1)
            ViewRigaScontrinoSelected = nViewRigaScontrino
            nViewRigaScontrino.SelectViewRigaScontrino(True)
            lRet = True
        End If
        Return lRet
    End Function


    ''' <summary>
    ''' Permette di selezionare una riga scontrino in modo programmatico
    ''' </summary>
    ''' <param name="RigaDocumento"></param>
    ''' <remarks></remarks>
    Public Function SelectViewRigaScontrino(ByVal RigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento) As Boolean
        ' Clears a multi-selection first. If the stored selection already has the same KeyRiga,
        ' nothing is searched and False is returned even though that row stays selected. Otherwise
        ' the first view with a matching KeyRiga becomes selected.
        Dim lRet As Boolean = False
        If PanelContainer.Controls.Count > 0 Then
            If IsMultiSelected Then
                UnselectAll()
            End If
            ' This test needs the stored selection to still point at a live view; the Scontrino
            ' setter and UnselectAll reset it for that reason.
            If ViewRigaScontrinoSelected Is Nothing OrElse ViewRigaScontrinoSelected.RigaScontrino Is Nothing OrElse ViewRigaScontrinoSelected.RigaScontrino.KeyRiga <> RigaDocumento.KeyRiga Then
                ViewRigaScontrinoSelected = Nothing
                For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                    If oViewRigaScontrino.RigaScontrino.KeyRiga = RigaDocumento.KeyRiga Then
                        ViewRigaScontrinoSelected = oViewRigaScontrino
                        oViewRigaScontrino.SelectViewRigaScontrino(True)
                        lRet = True
                        Exit For
                    End If
                Next
            End If
        End If
        Return lRet
    End Function


    ''' <summary>
    ''' Matches with Equals on the row object rather than by KeyRiga. It returns Nothing when no
    ''' view holds an equal row or the container is empty.
    ''' </summary>
    Public Function GetRigaScontrinoFromRigaDocumento(ByVal RigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento) As usrViewRigaScontrino
        Dim oUsrViewRigaScontrino As usrViewRigaScontrino = Nothing
        If PanelContainer.Controls.Count > 0 Then
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.RigaScontrino.Equals(RigaDocumento) Then
                    oUsrViewRigaScontrino = oViewRigaScontrino
                    Exit For
                End If
            Next
        End If
        Return oUsrViewRigaScontrino
    End Function

    ''' <summary>
    ''' Imposta le proprietà di Scroll del container con la riga correntemente selezionata.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ScrollViewRigaScontrinoSelected()
        ' Scrolls to the first view in collection order whose SelectedMode is not Unselected. With
        ' several selected rows, that one is not necessarily the topmost.
        If PanelContainer.Controls.Count > 0 Then
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.SelectedMode <> usrViewRigaScontrino.DefSelectionCol.Unselected Then
                    PanelScrollContainer.ScrollControlIntoView(oViewRigaScontrino)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Forza la de selezione di tutte le righe.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UnselectAll()
        ' The stored selection is cleared first. Each selected view is then told to unselect with
        ' True.
        ViewRigaScontrinoSelected = Nothing
        For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
            If oViewRigaScontrino.SelectedMode <> usrViewRigaScontrino.DefSelectionCol.Unselected Then
                oViewRigaScontrino.UnSelectViewRigaScontrino(True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the last selected view in collection order, or Nothing when none is selected.
    ''' </summary>
    Public ReadOnly Property GetLastSelectedViewRigaScontrino() As usrViewRigaScontrino
        Get
            Dim oRet As usrViewRigaScontrino = Nothing
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.IsSelected Then
                    oRet = oViewRigaScontrino
                End If
            Next
            Return oRet
        End Get
    End Property

    ''' <summary>
    ''' Collects the selected views keyed by "IdGruppo.NumRiga"; for example, group 2 row 5 gives
    ''' "2.5". Only the first view found for a key is kept, so parent and sub-row views of one row
    ''' count once.
    ''' </summary>
    Public ReadOnly Property GetSelectedViewRigheScontrino() As Collection
        Get
            Dim oRet As Collection = New Collection
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.IsSelected Then
                    Dim cKey As String = oViewRigaScontrino.RigaScontrino.IdGruppo.ToString & "." & oViewRigaScontrino.RigaScontrino.NumRiga.ToString
                    If oRet.Contains(cKey) = False Then
                        oRet.Add(oViewRigaScontrino, cKey)
                    End If
                End If
            Next
            Return oRet
        End Get
    End Property

    ''' <summary>
    ''' Restituisce true se ci sono righe selezionate
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsMultiSelected() As Boolean
        Get
            ' Counts distinct row keys, not views, so a single row shown with its variants still
            ' counts as one selection.
            Return GetSelectedViewRigheScontrino.Count > 1
        End Get
    End Property

    ''' <summary>
    ''' Restituisce true se è selezionata una sola Riga Scontrino
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsSingleSelected() As Boolean
        Get
            ' Counts views directly and stops as soon as a second one is found; the result is True
            ' only for exactly one selected view.
            Dim nCount As Long = 0
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.IsSelected Then
                    nCount = nCount + 1
                End If
                If nCount > 1 Then
                    Exit For
                End If
            Next
            Return nCount = 1
        End Get
    End Property

#End Region

#Region "Aggiornamenti Viste UsrViewScontrino"
    ''' <summary>
    ''' While True, GetViewAddRigaScontrino skips its own layout suspension and its DoEvents and
    ''' scroll steps, so a burst of additions does not redraw each time.
    ''' </summary>
    Private _suspendApplicationDoEvents As Boolean = False
    ''' <summary>
    ''' Propietà per mettere in pausa il resize e ridisegno degli oggetti. 
    ''' Impostarlo a false al resume.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SuspendApplicationDoEvents() As Boolean
        Get
            Return _suspendApplicationDoEvents
        End Get
        Set(ByVal Value As Boolean)
            'Per evitare che disegni mentre ricevo una marea di caratteri digitati.
            If _suspendApplicationDoEvents And Not Value Then
                ResumeLayout()
                PanelScrollContainer.ResumeLayout()
                PanelContainer.ResumeLayout()
                Application.DoEvents()
            End If

            _suspendApplicationDoEvents = Value

            If _suspendApplicationDoEvents Then
                SuspendLayout()
                PanelScrollContainer.SuspendLayout()
                PanelContainer.SuspendLayout()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Restituisce True se l'oggetto View della riga corrente è multiriga.
    ''' </summary>
    ''' <param name="oViewRigaScontrino">Riga da interrogare.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function GetIsRigaConVarianti(ByVal oViewRigaScontrino As usrViewRigaScontrino) As Boolean
        ' Scans the document rows for one with the same IdGruppo and NumRiga and a SubRiga above
        ' zero. Any missing object or exception gives False.
        Dim lRet As Boolean = False
        Try
            If oViewRigaScontrino IsNot Nothing Then
                If oViewRigaScontrino.RigaScontrino IsNot Nothing Then
                    If Scontrino IsNot Nothing Then
                        If Scontrino.Righe IsNot Nothing Then
                            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Scontrino.Righe
                                If oRiga.IdGruppo = oViewRigaScontrino.RigaScontrino.IdGruppo AndAlso oRiga.NumRiga = oViewRigaScontrino.RigaScontrino.NumRiga Then
                                    If oRiga.SubRiga > 0 Then
                                        lRet = True
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Catch Ex As Exception

        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Restituisce l'oggetto riga scontrino in base all'articolo cercato. 
    ''' </summary>
    ''' <param name="Articolo">Articolo da cercare.</param>
    ''' <param name="LastRigaArticolo">Se True, consente di cercare l'ultima riga relativa all'articolo presente.</param>
    ''' <returns>usrViewRigaScontrino</returns>
    ''' <remarks></remarks>
    Public Function GetViewRigaXArticolo(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, Optional ByVal LastRigaArticolo As Boolean = False) As usrViewRigaScontrino
        ' The first view matching the article is taken, then replaced by any later match with a
        ' lower NumRiga, or a higher one when LastRigaArticolo is True. For example, matches on
        ' rows 3, 7 and 5 give row 3 by default and row 7 with LastRigaArticolo. Any exception,
        ' such as a Nothing Articolo, gives Nothing.
        Dim oRet As usrViewRigaScontrino = Nothing
        Dim nRigaXArticolo As Long = -1
        Try
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.RigaScontrino IsNot Nothing Then
                    If oViewRigaScontrino.RigaScontrino.Articolo IsNot Nothing Then
                        If oViewRigaScontrino.RigaScontrino.Articolo.IdArticolo = Articolo.IdArticolo Then
                            If nRigaXArticolo = -1 Then
                                oRet = oViewRigaScontrino
                                nRigaXArticolo = oViewRigaScontrino.RigaScontrino.NumRiga
                            Else
                                If LastRigaArticolo Then
                                    If oViewRigaScontrino.RigaScontrino.NumRiga > nRigaXArticolo Then
                                        oRet = oViewRigaScontrino
                                        nRigaXArticolo = oViewRigaScontrino.RigaScontrino.NumRiga
                                    End If
                                Else
                                    If oViewRigaScontrino.RigaScontrino.NumRiga < nRigaXArticolo Then
                                        oRet = oViewRigaScontrino
                                        nRigaXArticolo = oViewRigaScontrino.RigaScontrino.NumRiga
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function
    ''' <summary>
    ''' Restituisce TRUE se l'articolo indicato è gia presente all'interno dello scontrino
    ''' </summary>
    ''' <param name="Articolo">Articolo da cercare.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function ArticoloExist(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo) As Boolean
        ' True when GetViewRigaXArticolo finds any view for the article.
        Return GetViewRigaXArticolo(Articolo) IsNot Nothing
    End Function

    ''' <summary>
    ''' Selects the matching view through SelectViewRigaScontrino. That returns False when the
    ''' stored selection already has the same KeyRiga, so False does not always mean the article is
    ''' missing.
    ''' </summary>
    Public Function SelectViewRigaXArticolo(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, Optional ByVal LastRigaArticolo As Boolean = False) As Boolean
        Dim lRet As Boolean = False
        Dim oViewRiga As usrViewRigaScontrino = GetViewRigaXArticolo(Articolo, LastRigaArticolo)
        If oViewRiga IsNot Nothing Then
            lRet = SelectViewRigaScontrino(oViewRiga.RigaScontrino)
        End If
        Return lRet
    End Function


    ''' <summary>
    ''' Gestisce la visualizzazione dell'animazione taglio scontrino.
    ''' </summary>
    ''' <param name="Index">Può essere 0,1,2. Indicare l'uso nella prima,seconda e terza volta invocato nel processo di timer.</param>
    ''' <remarks></remarks>
    Public Sub CutAnimation(ByVal Index As Integer)
        ' Index 0 shows the bottom panel at its minimum height. Each Index 1 call grows it by 10
        ' px, capped at the smaller of 10 times the minimum height and a third of the client
        ' height; once at the cap, the next call hides it. For example, a minimum of 8 and a
        ' client height of 600 cap at 80: 8, 18, and so on up to 78, then 80, then hidden. Index 2
        ' hides it at once.
        If Index = 0 Then
            lCutting = True
            panelBottomScontrino.Height = panelBottomScontrino.MinimumSize.Height
            panelBottomScontrino.Visible = True
            panelBottomScontrino.BringToFront()
            ' Refresh paints synchronously, so the panel appears even when the caller's timer
            ' keeps the UI thread busy.
            Refresh()

        ElseIf Index = 1 Then
            If (panelBottomScontrino.Height < panelBottomScontrino.MinimumSize.Height * 10) And panelBottomScontrino.Height < Me.ClientRectangle.Height / 3 Then
                panelBottomScontrino.Height = Math.Min(Math.Min(panelBottomScontrino.Height + 10, panelBottomScontrino.MinimumSize.Height * 10), Me.ClientRectangle.Height / 3)
            Else
                panelBottomScontrino.Visible = False
                panelBottomScontrino.Height = panelBottomScontrino.MinimumSize.Height
                lCutting = False
            End If
        ElseIf Index = 2 Then
            panelBottomScontrino.Visible = False
            panelBottomScontrino.Height = panelBottomScontrino.MinimumSize.Height
            lCutting = False
        End If
    End Sub

#Region "Riferimenti eventi dell'oggetto Scontrino"
    ''' <summary>
    ''' Call this only while oScontrino is set. HandlerScontrinoEnabled records the hooked state so
    ''' InitViewScontrino can restore it after a rebuild; pair each call with RemoveHandlerScontrino
    ''' on the same document.
    ''' </summary>
    Public Sub InitHandlerScontrino()
        HandlerScontrinoEnabled = True

        AddHandler oScontrino.RigaDocumentoAdded, AddressOf AddRigaScontrino
        AddHandler oScontrino.RigaDocumentoRemove, AddressOf RemoveRigaScontrino
        AddHandler oScontrino.RigaDocumentoUpdated, AddressOf UpdateRigaScontrino

        AddHandler oScontrino.TotaleDocumentoChanged, AddressOf TotaleScontrinoChanged
        AddHandler oScontrino.RigheDocumentoCleared, AddressOf ScontrinoRigheCleared
        AddHandler oScontrino.CardsChanged, AddressOf ScontrinoCardsChanged

    End Sub
    Public Sub RemoveHandlerScontrino()
        ' The flag is cleared before unhooking so that it matches the state after this method.
        HandlerScontrinoEnabled = False

        RemoveHandler oScontrino.RigaDocumentoAdded, AddressOf AddRigaScontrino
        RemoveHandler oScontrino.RigaDocumentoRemove, AddressOf RemoveRigaScontrino
        RemoveHandler oScontrino.RigaDocumentoUpdated, AddressOf UpdateRigaScontrino

        RemoveHandler oScontrino.TotaleDocumentoChanged, AddressOf TotaleScontrinoChanged
        RemoveHandler oScontrino.RigheDocumentoCleared, AddressOf ScontrinoRigheCleared

        RemoveHandler oScontrino.CardsChanged, AddressOf ScontrinoCardsChanged

    End Sub

#Region "Eventi"
    ''' <summary>
    ''' True while this control is subscribed to the document events. InitViewScontrino reads it to
    ''' decide whether to re-subscribe after rebuilding.
    ''' </summary>
    Public HandlerScontrinoEnabled As Boolean = False
    Private Sub InitViewScontrino()
        ' The current subscription state is saved so the rebuild can unhook the document and still
        ' leave the handlers as it found them.
        Dim lRestoreHandlerScontrino As Boolean = HandlerScontrinoEnabled
        If HandlerScontrinoEnabled Then
            RemoveHandlerScontrino()
        End If


        ' Row-view handlers are removed before the views are disposed, then all views are cleared
        ' so the rows can be replayed from scratch.
        RemoveHandlerUsrViewRigheScontrino()
        ClearViewsRigheScontrino()

        AdjustViewRigheScontrino()
        If oScontrino IsNot Nothing Then
            ' The loading flag and Invalidate let the background show the loading caption. The
            ' paint can happen during the DoEvents call inside GetViewAddRigaScontrino.
            lLoadingRows = True
            Invalidate()
            Try
                ' Each row goes through AddRigaScontrino, so sub-rows are folded into their parent
                ' view exactly as during live additions. An exception stops the replay and leaves
                ' the views built so far.
                If oScontrino.Righe.Count > 0 Then
                    panelTopScontrino.Visible = True

                    For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oScontrino.Righe
                        AddRigaScontrino(oRiga)
                    Next
                Else
                    panelTopScontrino.Visible = False
                End If
            Catch Ex As Exception

            End Try
            lLoadingRows = False
        Else
            panelTopScontrino.Visible = False
        End If

        ' Handlers were attached per view while the rows were added; removing and re-adding them
        ' for all views leaves one subscription per view.
        RemoveHandlerUsrViewRigheScontrino()
        InitHandlerUsrViewRigheScontrino()

        'Rilascio dell'uscita dell'sconto quando si eliminano alcune righe.

        If PanelContainer.Controls.Count > 0 Then
            Try
                For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                    ' Rows carrying a discount id or value get them reapplied through
                    ' SetValAndIdScontoAndPerc, with 0 as the third argument, and the view is
                    ' refreshed without restacking. Document handlers are still detached here, so
                    ' the resulting row events do not come back into this view.
                    If oViewRigaScontrino.RigaScontrino.IdSconto <> 0 OrElse oViewRigaScontrino.RigaScontrino.ValSconto <> 0 Then
                        oViewRigaScontrino.RigaScontrino.SetValAndIdScontoAndPerc(oViewRigaScontrino.RigaScontrino.ValSconto, oViewRigaScontrino.RigaScontrino.IdSconto, 0, True)
                        UpdateRigaScontrinoFlagRefresh(oViewRigaScontrino.RigaScontrino, False)
                    End If
                Next
            Catch Ex As Exception

            End Try
        End If

        ' Handlers are restored only if they were active on entry.
        If lRestoreHandlerScontrino Then
            InitHandlerScontrino()
        End If

        ' Final restack and total refresh after all the changes above.
        AdjustViewRigheScontrino()
        RefreshTotaleScontrino()
    End Sub

    ''' <summary>
    ''' Handler for RigaDocumentoAdded; the view it builds or updates is discarded here.
    ''' </summary>
    Private Sub AddRigaScontrino(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        Invalidate()
        GetViewAddRigaScontrino(oRiga)
    End Sub

    ''' <summary>
    ''' Adds the view for a document row, or folds a sub-row into its parent, and returns the
    ''' affected view. Layout is suspended around the work unless SuspendApplicationDoEvents already
    ''' holds it.
    ''' </summary>
    Public Function GetViewAddRigaScontrino(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento) As usrViewRigaScontrino
        Dim nOldHeightRigaParent As Single = 0
        Dim nNewHeightRigaParent As Single = 0
        Dim nNextBottom As Single = 0

        If SuspendApplicationDoEvents = False Then
            SuspendLayout()
            PanelScrollContainer.SuspendLayout()
            PanelContainer.SuspendLayout()
        End If

        Dim oViewRigaScontrino As usrViewRigaScontrino = Nothing


        ' A sub-row (IdGruppo, NumRiga and SubRiga all above zero) looks for its parent view, the
        ' one with the same group and row and SubRiga 0. That view's variant text is rebuilt, and
        ' if it grows, every view below is pushed down by the growth; for example, a parent going
        ' from 40 to 60 px moves a view at Top 100 to 120.
        If oRiga.IdGruppo > 0 And oRiga.NumRiga > 0 And oRiga.SubRiga > 0 Then
            For Each oViewRigaScontrinoGiaExist As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrinoGiaExist.RigaScontrino.IdGruppo = oRiga.IdGruppo _
                AndAlso oViewRigaScontrinoGiaExist.RigaScontrino.NumRiga = oRiga.NumRiga _
                AndAlso oViewRigaScontrinoGiaExist.RigaScontrino.SubRiga = 0 Then
                    oViewRigaScontrino = oViewRigaScontrinoGiaExist
                    Exit For
                End If
            Next
            If oViewRigaScontrino IsNot Nothing Then
                nOldHeightRigaParent = oViewRigaScontrino.Height
                oViewRigaScontrino.RefreshDescVariante(Scontrino)
                nNewHeightRigaParent = oViewRigaScontrino.Height
                If nNewHeightRigaParent > nOldHeightRigaParent Then
                    For Each oViewPostRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                        If oViewPostRigaScontrino.Top > oViewRigaScontrino.Top Then
                            oViewPostRigaScontrino.Top += (nNewHeightRigaParent - nOldHeightRigaParent)
                            If oViewPostRigaScontrino.Bottom > nNextBottom Then
                                nNextBottom = oViewPostRigaScontrino.Bottom
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' When no parent was found, or the row is not a sub-row, a new view is created and placed
        ' below the lowest bottom among the existing views, full container width.
        If oViewRigaScontrino Is Nothing Then
            oViewRigaScontrino = New usrViewRigaScontrino(oRiga)
            If oScaleFactor <> New SizeF Then
                oViewRigaScontrino.ScaleFactor = oScaleFactor
            End If
            oViewRigaScontrino.NumRigaVisible = CanViewRigaScontrino
            oViewRigaScontrino.Left = 0

            Dim nVBottom As Single = 0
            For Each oView As usrViewRigaScontrino In PanelContainer.Controls
                nVBottom = Math.Max(oView.Bottom, nVBottom)
            Next
            oViewRigaScontrino.Top = nVBottom
            If oScaleFactor <> New SizeF Then
                oViewRigaScontrino.ScaleFactor = oScaleFactor
            End If

            oViewRigaScontrino.Size = New Size(PanelContainer.Width, oViewRigaScontrino.Height)
            PanelContainer.Controls.Add(oViewRigaScontrino)
            ' BringToFront also moves the view to index 0 of PanelContainer.Controls, which
            ' changes the collection order seen by the scans in this class.
            oViewRigaScontrino.BringToFront()
        End If

        If oViewRigaScontrino IsNot Nothing Then
            ' The container grows so the new or enlarged view fits; AdjustViewRigheScontrino also
            ' sets this height when it restacks.
            If oViewRigaScontrino.Bottom > PanelContainer.Height Then
                PanelContainer.Height = oViewRigaScontrino.Bottom + 1
            End If
        End If


        If nNextBottom > 0 Then
            ' When rows were pushed down, the container grows to the new lowest bottom, but only
            ' outside a global suspension.
            If PanelContainer.Height < nNextBottom AndAlso SuspendApplicationDoEvents = False Then
                PanelContainer.Height = nNextBottom + 1
            End If
        End If

        panelTopScontrino.Visible = True
        PanelContainer.Visible = True

        RefreshTotaleScontrino()

        If oViewRigaScontrino IsNot Nothing Then
            ' The returned view is wired to the selection events; for a sub-row this is the parent
            ' view that already existed.
            InitHandlerUsrViewRigaScontrino(oViewRigaScontrino)
        End If

        If SuspendApplicationDoEvents = False Then
            ResumeLayout()
            PanelScrollContainer.ResumeLayout()
            PanelContainer.ResumeLayout()
        End If

        If oViewRigaScontrino IsNot Nothing Then
            If SuspendApplicationDoEvents = False Then
                ' DoEvents lets the resumed layout apply before ScrollControlIntoView reads the
                ' view position.
                Application.DoEvents()
                PanelScrollContainer.ScrollControlIntoView(oViewRigaScontrino)
            End If
        End If

        Return oViewRigaScontrino
    End Function

    ''' <summary>
    ''' Scrolls the given view into view with no other effect.
    ''' </summary>
    Public Sub EnsureVisibleRigaScontrino(ByVal oViewRigaScontrino As usrViewRigaScontrino)
        PanelScrollContainer.ScrollControlIntoView(oViewRigaScontrino)
    End Sub


    ''' <summary>
    ''' Removing a sub-row keeps the parent view and only rebuilds its variant text, growing the
    ''' container if needed. Otherwise every view with the same IdGruppo and NumRiga is removed.
    ''' </summary>
    Public Sub RemoveRigaScontrino(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        Invalidate()
        Dim oViewRigaScontrinoGiaExist As usrViewRigaScontrino = Nothing
        If oRiga.IdGruppo > 0 And oRiga.NumRiga > 0 And oRiga.SubRiga > 0 Then
            For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.RigaScontrino.IdGruppo = oRiga.IdGruppo _
                AndAlso oViewRigaScontrino.RigaScontrino.NumRiga = oRiga.NumRiga _
                AndAlso oViewRigaScontrino.RigaScontrino.SubRiga = 0 Then
                    oViewRigaScontrinoGiaExist = oViewRigaScontrino
                    Exit For
                End If
            Next
            If oViewRigaScontrinoGiaExist IsNot Nothing Then
                oViewRigaScontrinoGiaExist.RefreshDescVariante(Scontrino)
                If oViewRigaScontrinoGiaExist.Bottom > PanelContainer.Height Then
                    PanelContainer.Height = oViewRigaScontrinoGiaExist.Bottom + 1
                End If
            End If
        End If



        If oViewRigaScontrinoGiaExist Is Nothing Then
            ' The loop walks backwards so removing a control does not shift the indices still to
            ' be visited.
            For nIndex As Integer = PanelContainer.Controls.Count - 1 To 0 Step -1
                Dim oViewRigaScontrino As usrViewRigaScontrino = PanelContainer.Controls(nIndex)
                If oViewRigaScontrino.RigaScontrino.IdGruppo = oRiga.IdGruppo _
                AndAlso oViewRigaScontrino.RigaScontrino.NumRiga = oRiga.NumRiga Then
                    ' Handlers are detached before removal, then the remaining views are restacked
                    ' to close the gap.
                    RemoveHandlerUsrViewRigaScontrino(oViewRigaScontrino)
                    PanelContainer.Controls.Remove(oViewRigaScontrino)
                    AdjustViewRigheScontrino()
                End If
            Next
        End If

        RefreshTotaleScontrino()
    End Sub


    ''' <summary>
    ''' Aggiorna la view con i dati provenienti dall'oggetto rigascontrino precedentemente aggiornato
    ''' Con False nel secondo parametro, viene eseguita la funzione e non richiamata la procedura voce nella routine.
    ''' </summary>
    ''' <param name="oRiga"></param>
    ''' <param name="AdjustViewRigheScontrinoAndTotale"></param>
    ''' <remarks></remarks>
    Public Sub UpdateRigaScontrinoFlagRefresh(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento, Optional ByVal AdjustViewRigheScontrinoAndTotale As Boolean = True)
        ' Finds the view with the same IdGruppo, NumRiga and SubRiga and gives it the new row
        ' object. The flag decides whether this call also restacks the views and refreshes the
        ' total; pass False when the caller does that itself.
        Dim lFounded As Boolean = False
        For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
            If oViewRigaScontrino.RigaScontrino.IdGruppo = oRiga.IdGruppo _
            AndAlso oViewRigaScontrino.RigaScontrino.NumRiga = oRiga.NumRiga _
            AndAlso oViewRigaScontrino.RigaScontrino.SubRiga = oRiga.SubRiga Then
                oViewRigaScontrino.RigaScontrino = oRiga
                lFounded = True
                ' For a parent row, each document sub-row of the same group and row takes the
                ' parent's Qta. A sub-row whose ImportoScontato is 0 also gets ValSconto set to
                ' its Importo. The parent view's variant text is then rebuilt.
                If oRiga.IdGruppo > 0 And oRiga.NumRiga > 0 And oRiga.SubRiga = 0 Then
                    'la prima riga è la parent
                    For Each oRow As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Scontrino.Righe
                        If oRow.IdGruppo = oRiga.IdGruppo _
                        AndAlso oRow.NumRiga = oRiga.NumRiga _
                        AndAlso oRow.SubRiga > 0 Then
                            If oRow.ImportoScontato = 0 Then
                                oRow.Qta = oRiga.Qta
                                oRow.ValSconto = oRow.Importo
                            Else
                                oRow.Qta = oRiga.Qta
                            End If
                        End If
                    Next
                    'la prima riga è la parent
                    oViewRigaScontrino.RefreshDescVariante(Scontrino)
                End If

                If AdjustViewRigheScontrinoAndTotale Then
                    AdjustViewRigheScontrino()
                End If

            End If
        Next
        ' A sub-row has no view of its own, so when no exact match exists, the parent view
        ' (SubRiga 0) of the same row has its variant text rebuilt instead.
        If lFounded = False Then
            If oRiga.SubRiga > 0 Then
                For Each oViewRigaScontrino As usrViewRigaScontrino In PanelContainer.Controls
                    If oViewRigaScontrino.RigaScontrino.IdGruppo = oRiga.IdGruppo _
                    AndAlso oViewRigaScontrino.RigaScontrino.NumRiga = oRiga.NumRiga Then
                        'la prima riga è la parent
                        If oViewRigaScontrino.RigaScontrino.IdGruppo > 0 And oViewRigaScontrino.RigaScontrino.NumRiga > 0 And oViewRigaScontrino.RigaScontrino.SubRiga = 0 Then
                            oViewRigaScontrino.RefreshDescVariante(Scontrino)
                        End If
                        If AdjustViewRigheScontrinoAndTotale Then
                            AdjustViewRigheScontrino()
                        End If
                    End If
                Next
            End If
        End If

        If AdjustViewRigheScontrinoAndTotale Then
            RefreshTotaleScontrino()
        End If

    End Sub

    ''' <summary>
    ''' Handler for RigaDocumentoUpdated; always restacks and refreshes the total.
    ''' </summary>
    Public Sub UpdateRigaScontrino(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        UpdateRigaScontrinoFlagRefresh(oRiga)
    End Sub
    ''' <summary>
    ''' Handler for TotaleDocumentoChanged; repaints and refreshes the footer.
    ''' </summary>
    Private Sub TotaleScontrinoChanged(ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento)
        Invalidate()
        RefreshTotaleScontrino()
    End Sub
    Private Delegate Sub delegateSetCards(ByVal Cards As ClassiArticolo.ClassiArticoli.clsCardsDocumento)
    ''' <summary>
    ''' Card events may arrive on another thread. In that case the call is re-run on the UI thread
    ''' through Invoke, because the labels and layouts below may be touched only from there.
    ''' </summary>
    Private Sub ScontrinoCardsChanged(ByVal Cards As ClassiArticolo.ClassiArticoli.clsCardsDocumento)
        Dim oDelegate As delegateSetCards

        'Gestione del threading
        If Me.InvokeRequired Then
            oDelegate = New delegateSetCards(AddressOf ScontrinoCardsChanged)
            Me.Invoke(oDelegate, New Object() {Cards})
            Exit Sub
        End If

        Dim cDescTessera As String = ""
        Dim oColor As Color = Color.Black
        Dim oImageTessera As Image = Nothing
        ' Only the first entry returned by the List enumerator is used. The caption is the card
        ' type description and the code, both trimmed, in green, with the card type image.
        If Cards IsNot Nothing Then
            If Cards.List IsNot Nothing Then
                If Cards.List.Count > 0 Then
                    Dim oEnum As IDictionaryEnumerator = Cards.List.GetEnumerator()
                    Do While oEnum.MoveNext()
                        Dim tmp As DictionaryEntry = (oEnum.Current)
                        Dim oCard As ClassiArticolo.ClassiArticoli.clsCard = tmp.Value
                        cDescTessera = oCard.TipoCard.Descr.Trim & " " & oCard.CardCode.Trim
                        oColor = Color.Green
                        oImageTessera = oCard.TipoCard.Image
                        'Attenzione! Si utilizza solo la prima Carta presente.
                        Exit Do
                    Loop
                End If
            End If
        End If
        ' Builds the same caption as RefreshTotaleScontrino; keep the two in step. For example, a
        ' card "Gold 123", a coupon of 5 and a transaction give "Buono 5 € Gold 123 Trans. UNICA".
        If oCouponProxScontrino IsNot Nothing Then
            If cDescTessera.Trim <> "" Then
                cDescTessera = "Buono " & oCouponProxScontrino.Importo & " € " & cDescTessera
            Else
                cDescTessera = "Buono " & oCouponProxScontrino.Importo & " €"
            End If
        End If


        If IdTransactionUnita > 0 Then
            If cDescTessera.Trim <> "" Then
                cDescTessera += " Trans. UNICA"
            Else
                cDescTessera = "Trans. UNICA"
            End If
        End If

        ' Labels and layout are updated only when the text differs, with all panels suspended so
        ' the footer resize caused by the new text is laid out once.
        If cDescTessera.Trim <> DescTessera Then
            Invalidate()
            SuspendLayout()
            panelBottomScontrino.SuspendLayout()
            PanelContainer.SuspendLayout()
            PanelScrollContainer.SuspendLayout()
            panelTopScontrino.SuspendLayout()
            PanelTotaleScontrino.SuspendLayout()

            Me.DescTessera = cDescTessera
            Me.ColorTessera = oColor
            Me.ImageTessera = oImageTessera
            ResumeLayout()

            panelBottomScontrino.ResumeLayout()
            PanelContainer.ResumeLayout()
            PanelScrollContainer.ResumeLayout()
            panelTopScontrino.ResumeLayout()
            PanelTotaleScontrino.ResumeLayout()
            ' Refreshes the total and then rebuilds the caption again from Scontrino.Cards.
            RefreshTotaleScontrino()
        End If
    End Sub
    ''' <summary>
    ''' Handler for RigheDocumentoCleared; rebuilds the views from the now-empty document.
    ''' </summary>
    Private Sub ScontrinoRigheCleared(ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento)
        InitViewScontrino()
        Invalidate()
    End Sub
#End Region


#Region "Utilizzate in diverse occasioni anche nell'updateOnLoad"

    'Serve a ricalcolare se in qualche riga le quantità e le descrizioni variano. Non esegue la pulitura dello schermo.
    ''' <summary>
    ''' Aggiorna lo scontrino rieseguendo il calcolo delle view e fissando l'altezza dell'oggetto che contiene le singole view
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AdjustViewRigheScontrinoAndRicalcHeight()
        ' Same stacking as AdjustViewRigheScontrino, except that each view is refreshed without
        ' restacking before its height is read, so variant text that changed since the last paint
        ' is sized correctly.
        Dim nHeightFromTopUsed As Integer = 0

        Dim nMaxNumRiga As Long = 0
        Dim nNumRiga As Long = 0
        ' With no views the container collapses to height 0; the existing comment refers to this
        ' for cutting the receipt.
        If PanelContainer.Controls.Count = 0 Then
            'Utile per tagliare lo scontrino
            PanelContainer.Height = 0
        End If
        Dim oViewRigaScontrino As usrViewRigaScontrino
        For Each oViewRigaScontrino In PanelContainer.Controls
            nMaxNumRiga = Math.Max(nMaxNumRiga, oViewRigaScontrino.RigaScontrino.NumRiga)
        Next
        ' Calcolo Altezza e posizionamento delle righe in ordine di numero riga.
        For nNumRiga = 1 To nMaxNumRiga
            For Each oViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.RigaScontrino.NumRiga = nNumRiga Then
                    oViewRigaScontrino.Top = nHeightFromTopUsed
                    UpdateRigaScontrinoFlagRefresh(oViewRigaScontrino.RigaScontrino, False)

                    nHeightFromTopUsed = nHeightFromTopUsed + oViewRigaScontrino.Height
                    PanelContainer.Height = nHeightFromTopUsed
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Restacks the views by NumRiga and sets the container height to the sum of the placed
    ''' heights. The cost grows with the highest NumRiga times the number of views.
    ''' </summary>
    Public Sub AdjustViewRigheScontrino()
        Dim nHeightFromTopUsed As Integer = 0

        Dim nMaxNumRiga As Long = 0
        Dim nNumRiga As Long = 0
        If PanelContainer.Controls.Count = 0 Then
            'Utile per tagliare lo scontrino
            PanelContainer.Height = 0
        End If
        Dim oViewRigaScontrino As usrViewRigaScontrino
        For Each oViewRigaScontrino In PanelContainer.Controls
            nMaxNumRiga = Math.Max(nMaxNumRiga, oViewRigaScontrino.RigaScontrino.NumRiga)
        Next
        ' Calcolo Altezza e posizionamento delle righe in ordine di numero riga.
        For nNumRiga = 1 To nMaxNumRiga
            For Each oViewRigaScontrino In PanelContainer.Controls
                If oViewRigaScontrino.RigaScontrino.NumRiga = nNumRiga Then
                    oViewRigaScontrino.Top = nHeightFromTopUsed
                    nHeightFromTopUsed = nHeightFromTopUsed + oViewRigaScontrino.Height
                    PanelContainer.Height = nHeightFromTopUsed
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Wires each current view's selection events to this control; pair it with
    ''' RemoveHandlerUsrViewRigheScontrino to avoid double subscriptions.
    ''' </summary>
    Public Sub InitHandlerUsrViewRigheScontrino()
        Dim oViewRiga As usrViewRigaScontrino
        For Each oViewRiga In PanelContainer.Controls
            InitHandlerUsrViewRigaScontrino(oViewRiga)
        Next
    End Sub

    Private Sub ClearViewsRigheScontrino()
        ' The children are copied to an array first because Clear empties the collection, and the
        ' copy is still needed to dispose them. With no children the array has length zero.
        Dim oOldViews(PanelContainer.Controls.Count - 1) As Control
        PanelContainer.Controls.CopyTo(oOldViews, 0)
        PanelContainer.Controls.Clear()
        For Each oOldView As Control In oOldViews
            oOldView.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Detaches this control from each current view's selection events.
    ''' </summary>
    Public Sub RemoveHandlerUsrViewRigheScontrino()
        Dim oViewRiga As usrViewRigaScontrino
        For Each oViewRiga In PanelContainer.Controls
            RemoveHandlerUsrViewRigaScontrino(oViewRiga)
        Next
    End Sub

    ''' <summary>
    ''' All five view events are forwarded through the Capture handlers below as
    ''' RigaScontrinoSelected or RigaScontrinoUnSelected.
    ''' </summary>
    Private Sub InitHandlerUsrViewRigaScontrino(ByVal oRiga As usrViewRigaScontrino)
        AddHandler oRiga.Selected, AddressOf CaptureUsrViewRigaScontrinoSelected
        AddHandler oRiga.SelectedQta, AddressOf CaptureUsrViewRigaScontrinoSelectedQuantita
        AddHandler oRiga.SelectedDescr, AddressOf CaptureUsrViewRigaScontrinoSelectedDescrizione
        AddHandler oRiga.SelectedValue, AddressOf CaptureUsrViewRigaScontrinoSelectedValore
        AddHandler oRiga.UnSelected, AddressOf CaptureUsrViewRigaScontrinoUnSelected
    End Sub

    ''' <summary>
    ''' Mirror of InitHandlerUsrViewRigaScontrino; removes the same five handlers.
    ''' </summary>
    Private Sub RemoveHandlerUsrViewRigaScontrino(ByVal oRiga As usrViewRigaScontrino)
        RemoveHandler oRiga.Selected, AddressOf CaptureUsrViewRigaScontrinoSelected
        RemoveHandler oRiga.SelectedQta, AddressOf CaptureUsrViewRigaScontrinoSelectedQuantita
        RemoveHandler oRiga.SelectedDescr, AddressOf CaptureUsrViewRigaScontrinoSelectedDescrizione
        RemoveHandler oRiga.SelectedValue, AddressOf CaptureUsrViewRigaScontrinoSelectedValore
        RemoveHandler oRiga.UnSelected, AddressOf CaptureUsrViewRigaScontrinoUnSelected
    End Sub

#End Region

#Region "Usr View Riga Scontrino"
    ''' <summary>
    ''' Recepisce dalle viste la modifica del flag di selezione. Evento di selezione utilizzato nel panel handler dell'usr view posto in view.tag.
    ''' </summary>
    ''' <param name="oRiga"></param>
    ''' <remarks></remarks>
    Private Sub CaptureUsrViewRigaScontrinoSelected(ByVal oRiga As usrViewRigaScontrino)
        ' When more than one distinct row is selected, every view of a different row is unselected
        ' with False, so only the clicked row, together with its variant views, stays selected
        ' before the event is raised.
        If IsMultiSelected Then
            Dim olstRigaScontrino As usrViewRigaScontrino
            For Each olstRigaScontrino In PanelContainer.Controls
                If oRiga.RigaScontrino.IdGruppo <> olstRigaScontrino.RigaScontrino.IdGruppo OrElse oRiga.RigaScontrino.NumRiga <> olstRigaScontrino.RigaScontrino.NumRiga Then
                    olstRigaScontrino.UnSelectViewRigaScontrino(False)
                End If
            Next
        End If
        RaiseEvent RigaScontrinoSelected(oRiga)
    End Sub

    ''' <summary>
    ''' Quantity, description and value selections reach listeners as the same RigaScontrinoSelected
    ''' event.
    ''' </summary>
    Private Sub CaptureUsrViewRigaScontrinoSelectedQuantita(ByVal oRiga As usrViewRigaScontrino)
        RaiseEvent RigaScontrinoSelected(oRiga)
    End Sub

    Private Sub CaptureUsrViewRigaScontrinoSelectedDescrizione(ByVal oRiga As usrViewRigaScontrino)
        RaiseEvent RigaScontrinoSelected(oRiga)
    End Sub

    Private Sub CaptureUsrViewRigaScontrinoSelectedValore(ByVal oRiga As usrViewRigaScontrino)
        RaiseEvent RigaScontrinoSelected(oRiga)
    End Sub

    ''' <summary>
    ''' Forwards the unselection of a view unchanged.
    ''' </summary>
    Private Sub CaptureUsrViewRigaScontrinoUnSelected(ByVal oRiga As usrViewRigaScontrino)
        RaiseEvent RigaScontrinoUnSelected(oRiga)
    End Sub

#End Region

#Region "Usr View Totale Scontrino"
    ''' <summary>
    ''' A percentage discount takes precedence over a value discount. For example, PercSconto 10
    ''' shows "-10.00%"; the "#,#00.00" format pads to two integer digits, so 5 shows "-05.00%".
    ''' With SplitPayment the total shows TotaleImponibileScontato in every branch.
    ''' </summary>
    Public Sub RefreshTotaleScontrino()
        If Scontrino IsNot Nothing Then
            If Scontrino.PercSconto > 0 Then
                lblTotale.Text = Format(Scontrino.ImportoScontato, "#,##0.00")
                lblScontoPerc.Text = "-" & Format(Scontrino.PercSconto, "#,#00.00").Trim & "%"
                lblScontoPerc.Visible = True
                If Scontrino.SplitPayment Then
                    lblTotale.Text = Format(Scontrino.TotaleImponibileScontato, "#,##0.00")
                End If
            ElseIf Scontrino.ValSconto > 0 Then
                lblTotale.Text = Format(Scontrino.ImportoScontato, "#,##0.00")
                lblScontoPerc.Text = "-" & Format(Scontrino.ValSconto, "#,##0.00").Trim
                lblScontoPerc.Visible = True
                If Scontrino.SplitPayment Then
                    lblTotale.Text = Format(Scontrino.TotaleImponibileScontato, "#,##0.00")
                End If
            Else
                lblTotale.Text = Format(Scontrino.Importo, "#,##0.00")
                lblScontoPerc.Text = ""
                lblScontoPerc.Visible = False
                If Scontrino.SplitPayment Then
                    lblTotale.Text = Format(Scontrino.TotaleImponibileScontato, "#,##0.00")
                End If
            End If
            ' The total label shows the currency symbol only when the document has a Valuta;
            ' otherwise the previous text is kept.
            If Scontrino.Valuta IsNot Nothing Then
                lblDescTotale.Text = "Totale " & Scontrino.Valuta.Simbolo
            End If
        Else
            ' With no document the total reads 0.00 in the current culture format and the discount
            ' label is hidden.
            lblTotale.Text = Format(0, "#,##0.00")
            lblScontoPerc.Text = ""
            lblScontoPerc.Visible = False
        End If
        ' Caption rebuilt from the document cards, the coupon and the transaction, as in
        ' ScontrinoCardsChanged.
        Dim cDescTessera As String = ""
        Dim oColor As Color = Color.Black
        Dim oImageTessera As Image = Nothing
        If Scontrino IsNot Nothing Then
            If Scontrino.Cards IsNot Nothing Then
                If Scontrino.Cards.List IsNot Nothing Then
                    If Scontrino.Cards.List.Count > 0 Then
                        Dim oEnum As IDictionaryEnumerator = Scontrino.Cards.List.GetEnumerator()
                        Do While oEnum.MoveNext()
                            Dim tmp As DictionaryEntry = (oEnum.Current)
                            Dim oCard As ClassiArticolo.ClassiArticoli.clsCard = tmp.Value

                            cDescTessera = oCard.TipoCard.Descr.Trim & " " & oCard.CardCode.Trim
                            oColor = Color.Green
                            oImageTessera = oCard.TipoCard.Image
                            'Attenzione! Si utilizza solo la prima Carta presente.
                            Exit Do
                        Loop
                    End If
                End If
            End If
        End If

        If oCouponProxScontrino IsNot Nothing Then
            If cDescTessera.Trim <> "" Then
                cDescTessera = "Buono " & oCouponProxScontrino.Importo & " € " & cDescTessera
            Else
                cDescTessera = "Buono " & oCouponProxScontrino.Importo & " €"
            End If
        End If

        If IdTransactionUnita > 0 Then
            If cDescTessera.Trim <> "" Then
                cDescTessera += " Trans. UNICA"
            Else
                cDescTessera = "Trans. UNICA"
            End If
        End If
        ' The colour and image are written only when the text differs, which also avoids a
        ' TextChanged-driven footer resize on each refresh.
        If DescTessera <> cDescTessera Then
            DescTessera = cDescTessera
            ColorTessera = oColor
            Me.ImageTessera = oImageTessera
        End If

    End Sub

    ''' <summary>
    ''' A blank caption hides the label and sets the footer to 32 px; otherwise the footer is 32 px
    ''' plus the label height, for example 52 with a 20 px label.
    ''' </summary>
    Private Sub lblTessera_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTessera.TextChanged
        lblTessera.Visible = (lblTessera.Text.Trim <> "")
        If lblTessera.Visible Then
            If PanelTotaleScontrino.Height <> 32 + lblTessera.Height Then
                PanelTotaleScontrino.Height = 32 + lblTessera.Height
            End If
        Else
            PanelTotaleScontrino.Height = 32
        End If
    End Sub
#End Region


#End Region

#End Region

    ''' <summary>
    ''' Without a scale factor, the container takes the client width minus the scrollbar width plus
    ''' 2, so the vertical scrollbar never covers the rows; for example, 300 minus 19 gives 281. The
    ''' header always follows the container width.
    ''' </summary>
    Protected Overloads Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)

        Dim nSpace As Single = SystemInformation.VerticalScrollBarWidth + 2
        'Permette, nell'eventualità di settaggio di oScaleFactor, di ridimensionare manualente le righe
        'Un nuovo resize può resettare le proporzioni precedentemente calcolate
        If oScaleFactor = New SizeF Then
            PanelContainer.MaximumSize = New Size(Me.ClientRectangle.Width - nSpace, 60000)
            PanelContainer.Width = Me.ClientRectangle.Width - nSpace
        End If
        panelTopScontrino.Width = PanelContainer.Width
    End Sub

#Region "Disegno dello sfondo"



    ''' <summary>
    ''' Paints text on the background beneath the row views. It includes the document type, the
    ''' version line, the background message, the coupon, and the goal gauges on an empty receipt.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        Dim lBackMessage As Boolean = True
        If oScontrino IsNot Nothing Then
            If oScontrino.TipoDocumento IsNot Nothing Then
                lBackMessage = False
                Dim oText As String = oScontrino.TipoDocumento.Descr
                Dim oSize As Single = 10
                Dim oFont As New Font(Font.FontFamily, oSize, Drawing.FontStyle.Regular)


                ' The type text is centred along the height above the footer; for example, a 500
                ' px control with a 32 px footer gives 468, and a text 100 px wide starts 184 px
                ' in.
                Dim nTxtLen As Integer = e.Graphics.MeasureString(oText, oFont).Width
                Dim nHeigth As Integer = Me.Height - PanelTotaleScontrino.Height
                Dim nStartTxtLen As Integer = (nHeigth - nTxtLen) / 2
                Dim nPosFromTop As Integer = 18

                Dim oStringFormat As New StringFormat

                Dim oBrush As SolidBrush = New SolidBrush(Color.DarkGray)

                ' The loading caption is drawn before any rotation, so it reads normally at (10,
                ' 10).
                If lLoadingRows Then
                    e.Graphics.DrawString("CARICAMENTO...", oFont, oBrush, 10, 10)
                End If

                ' At -90 degrees, drawing at x = -height + start places the text bottom-to-top, 18
                ' px from the left edge, centred vertically.
                e.Graphics.RotateTransform(-90)
                e.Graphics.DrawString(oText, oFont, oBrush, 0 - nHeigth + nStartTxtLen, nPosFromTop)
                ' Adding 180 leaves a net +90 degrees. The copy then reads top-to-bottom near the
                ' right edge, 50 px plus the scrollbar width in from it.
                e.Graphics.RotateTransform(180)
                e.Graphics.DrawString(oText, oFont, oBrush, nStartTxtLen, 0 - Me.Width + SystemInformation.VerticalScrollBarWidth + 50)


                oSize = 8
                oFont.Dispose()
                oFont = New Font(Font.FontFamily, oSize, Drawing.FontStyle.Regular)
                oText = "Esempio Software " & GetVersion()
                If oCouponProxScontrino IsNot Nothing Then
                    oText = oText & " BUONO " & oCouponProxScontrino.Importo.ToString & " €"
                End If


                ' The version line, with the coupon amount appended when present, is drawn under
                ' the same rotation 68 px plus the scrollbar width in from the right edge.
                e.Graphics.DrawString(oText, oFont, oBrush, nStartTxtLen, 0 - Me.Width + SystemInformation.VerticalScrollBarWidth + 68)


                ' This final -90 degrees brings the net rotation back to zero, so the message is
                ' drawn upright and centred in the client area.
                e.Graphics.RotateTransform(-90)
                If BackGroundMessage.Trim <> "" Then
                    oSize = 10
                    oFont.Dispose()
                    oFont = New Font(Font.FontFamily, oSize, Drawing.FontStyle.Bold)
                    Dim oSizeTxt As SizeF = e.Graphics.MeasureString(BackGroundMessage.Trim, oFont)
                    Using oBrushMessage As New SolidBrush(Color.Red)
                        e.Graphics.DrawString(BackGroundMessage.Trim, oFont, oBrushMessage, (Me.ClientRectangle.Width - oSizeTxt.Width) / 2, (Me.ClientRectangle.Height - oSizeTxt.Height) / 2)
                    End Using

                End If
                e.Graphics.ResetTransform()
                oFont.Dispose()
                oBrush.Dispose()
            End If
        End If


        'Coupon
        If oCouponProxScontrino IsNot Nothing Then
            ' The coupon text is drawn alone, rotated along the left edge, only when no document
            ' type text was painted.
            If lBackMessage Then
                Try
                    Dim oText As String = "Buono " & oCouponProxScontrino.Importo.ToString & " €"
                    Dim oSize As Single = 10
                    Dim oFont As New Font(Font.FontFamily, oSize, Drawing.FontStyle.Regular)


                    Dim nTxtLen As Integer = e.Graphics.MeasureString(oText, oFont).Width
                    Dim nHeigth As Integer = Me.Height - PanelTotaleScontrino.Height
                    Dim nStartTxtLen As Integer = (nHeigth - nTxtLen) / 2
                    Dim nPosFromTop As Integer = 18

                    Dim oStringFormat As New StringFormat

                    Dim oBrush As SolidBrush = New SolidBrush(Color.DarkGray)

                    e.Graphics.RotateTransform(-90)
                    e.Graphics.DrawString(oText, oFont, oBrush, 0 - nHeigth + nStartTxtLen, nPosFromTop)
                    e.Graphics.ResetTransform()
                Catch ex As Exception

                End Try
            End If
        End If

        'Disegno obiettivi giornalieri
        If PanelContainer.Controls.Count = 0 Then
            ' Gauges are drawn only while no row views exist and the goals flag is on; any drawing
            ' exception is swallowed so painting goes on.
            If lObiettiviGiornalieri Then
                Try
                    Dim nWidth As Single = 197
                    Dim nHeight As Single = 100
                    Dim nTotalHeight As Single = nHeight * 2

                    Dim oFont As Font = New Font(Font.FontFamily, 12, FontStyle.Bold)
                    ' No goals gives a single gauge labelled "Nessun Obiettivo" with a maximum of
                    ' 0, cached under DateTime.MinValue.
                    If oObiettivi Is Nothing OrElse oObiettivi.Obiettivi.Count = 0 Then
                        Dim oData As DateTime = DateTime.MinValue
                        If oBitmapsObiettivi.ContainsKey(oData) = False Then
                            oBitmapsObiettivi.Add(oData, CreateBackGroundObiettivo(0, "Nessun Obiettivo"))
                        End If
                        Dim nPosX As Single = Me.ClientRectangle.Width / 2 - nWidth / 2
                        Dim nPosY As Single = (Me.ClientRectangle.Height - nHeight - 20) / 2
                        Dim oRect As New RectangleF(nPosX, nPosY, nWidth, nTotalHeight)

                        DrawGaugeObiettivo(e.Graphics, oRect, 0, "Nessun Obiettivo", 0, oFont, False, oBitmapsObiettivi(oData))


                    Else
                        ' Missing backgrounds are rendered and cached per date before drawing, so
                        ' later paints only redraw the needle and labels.
                        For Each oData As KeyValuePair(Of DateTime, Decimal) In oObiettivi.Obiettivi
                            If oBitmapsObiettivi.ContainsKey(oData.Key) = False Then
                                oBitmapsObiettivi.Add(oData.Key, CreateBackGroundObiettivo(oData.Value, oData.Key.ToShortDateString))
                            End If
                        Next
                        Dim nPosX As Single = Me.ClientRectangle.Width / 2 - nWidth / 2
                        ' Gauges are 120 px apart (100 + 20) and the block is centred vertically;
                        ' for example, three goals in a 600 px client start at (600 - 360) / 2 =
                        ' 120.
                        Dim nPosY As Single = (Me.ClientRectangle.Height - (nHeight + 20) * oObiettivi.Obiettivi.Count) / 2

                        Dim oRect As New RectangleF(nPosX, nPosY, nWidth, nTotalHeight)

                        For Each oData As KeyValuePair(Of DateTime, Decimal) In oObiettivi.Obiettivi
                            ' Each date's goal is the gauge maximum, and the shared total
                            ' oObiettivi.Totale is the needle value.
                            DrawGaugeObiettivo(e.Graphics, oRect, oData.Value, oData.Key.ToShortDateString, oObiettivi.Totale, oFont, False, oBitmapsObiettivi(oData.Key))
                            oRect.Y += (nHeight + 20)
                        Next
                    End If

                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

#End Region

#Region "Disegni Trendometro"

    ''' <summary>
    ''' Runs the version query on the first call that has a document with a connection. Without one,
    ''' cVersion stays empty and the query is tried again on the next paint.
    ''' </summary>
    Private Function GetVersion() As String
        If cVersion = "" Then
            Try
                If oScontrino IsNot Nothing Then
                    If oScontrino.Connection IsNot Nothing Then
                        Dim cSql As String = "select * from VERSIONE_DATABASE"
                        Dim oRs As Priradex.Data.IRecordSet = oScontrino.Connection.ExecuteQuery(cSql)
                        If oRs.EOF = False Then
                            If oRs.Fields("versione").IsNull = False Then
                                cVersion = " V." & oRs.Fields("versione").Value.ToString
                            Else
                                ' A single space marks "read but no value", so the query does not
                                ' run again; an exception sets the same marker.
                                cVersion = " "
                            End If
                        Else
                            cVersion = " "
                        End If
                        oRs.Close()
                    End If
                End If
            Catch ex As Exception
                cVersion = " "
            End Try
        End If
        Return cVersion
    End Function

#End Region

    ''' <summary>
    ''' Draws the card image at the label's left edge, scaled to the label height with its aspect
    ''' kept; for example, a 64x32 image in a 24 px label becomes 48x24.
    ''' </summary>
    Private Sub PaintdescTessera(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblTessera.Paint
        If oImageTessera IsNot Nothing Then
            Try
                Dim nScaleX = lblTessera.Height / oImageTessera.Height
                Dim nNewHeight = oImageTessera.Height * nScaleX
                Dim nNewWidth = oImageTessera.Width * nScaleX

                Dim oRect As New Rectangle(0, 0, nNewWidth, nNewHeight)

                e.Graphics.DrawImage(oImageTessera, oRect)
            Catch ex As Exception
                ' If the first drawing throws, each side is scaled by label height / 100 instead;
                ' a failure there is ignored and no image is drawn.
                Try
                    Dim nHeigthScaled As Single = lblTessera.Height
                    Dim nScaleY As Single = oImageTessera.Height * nHeigthScaled / 100
                    Dim nScaleX As Single = oImageTessera.Width * nHeigthScaled / 100

                    Dim oRect As New Rectangle(0, 0, nScaleX, nScaleY)
                    e.Graphics.DrawImage(oImageTessera, oRect)
                Catch ex2 As Exception

                End Try

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Renders only the static part of a gauge (sectors, ticks, outline, maximum label and
    ''' description) onto a 197x200 bitmap. The caller owns it, and ClearBitmapsObiettivi disposes
    ''' it.
    ''' </summary>
    Private Function CreateBackGroundObiettivo(ByVal nObiettivo As Decimal, ByVal Desc As String) As Bitmap
        Dim nWidth As Single = 197
        Dim nHeight As Single = 200
        Dim oRect As New RectangleF(0, 0, nWidth, nHeight)
        Dim oBmp As New Bitmap(CInt(nWidth), CInt(nHeight))
        Dim oFont As Font = New Font(Font.FontFamily, 10, FontStyle.Bold)
        Using oGraphicsBmp As Graphics = Graphics.FromImage(oBmp)
            DrawGaugeObiettivo(oGraphicsBmp, oRect, nObiettivo, Desc, 0, oFont, True, Nothing)
        End Using
        Return oBmp
    End Function


    ''' <summary>
    ''' Draws a semicircular gauge from a maximum and a value. With a background bitmap, only the
    ''' bitmap is drawn in place of the static part; with OnlyBackground, the value label, "Goal"
    ''' and the needle are skipped. Shared, so it uses only its arguments.
    ''' </summary>
    Public Shared Sub DrawGaugeObiettivo(ByVal oGraphics As Graphics, ByVal oRect As RectangleF, ByVal nMaxValue As Single, ByVal Desc As String, ByVal nValue As Single, ByVal oFont As Font, ByVal OnlyBackground As Boolean, ByVal oBackGround As Bitmap)
        oGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        oGraphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

        'Parti dal punto più basso e dipingi a destra
        Dim nStartAngle As Single = -180
        Dim nMaxOrizAngle As Single = 180

        Dim oPathGoal As New Drawing2D.GraphicsPath

        Dim cGoal As String = "Goal"
        Dim oSizeGoal As SizeF = oGraphics.MeasureString(cGoal, oFont)
        ' The rectangle loses the height of "Goal" and 5 px of width. The centre is the middle of
        ' that reduced rectangle, and the sweep from -180 covers the upper half of the ellipse,
        ' clockwise in screen coordinates.
        oRect.Height = oRect.Height - oSizeGoal.Height
        oRect.Width = oRect.Width - 5
        Dim oPointCentral As New PointF(oRect.X + oRect.Width / 2, oRect.Y + oRect.Height / 2)

        If oBackGround Is Nothing Then

            'Background Gauge
            Dim oColors() As Color = {Color.DarkRed, Color.Red, ControlPaint.Light(Color.Red), Color.DarkOrange, Color.Orange, ControlPaint.Light(Color.Orange), Color.Green}
            ' Seven colour sectors, each 180 / 7 ≈ 25.7 degrees. Each sector except the last is
            ' drawn 1 degree wider to cover the seams, and each is filled with a gradient from its
            ' colour to the next.
            Dim nAngoloSingolo As Single = nMaxOrizAngle / oColors.Length
            Dim oPathInterno As Drawing2D.GraphicsPath
            Dim oPathEsterno As Drawing2D.GraphicsPath
            Dim oRectInterno As RectangleF
            Dim oRectEsterno As RectangleF
            Dim nTicksCount As Integer

            Dim oPathTicksInterni As Drawing2D.GraphicsPath
            Dim oFontMax As Font
            Dim cMaxText As String
            Dim oSizeMaxText As SizeF
            Dim oSFMaxValue As StringFormat
            Dim oRectMaxSize As RectangleF


            For index As Integer = 0 To oColors.Length - 1
                Dim oPath As New Drawing2D.GraphicsPath
                Dim oColor1 As Color = oColors(index)
                Dim oColor2 As Color = oColors(index)

                If index < oColors.Length - 1 Then
                    oColor2 = oColors(index + 1)
                Else
                    oColor2 = oColors(index)
                End If
                oPath.AddArc(oRect, nStartAngle, IIf(index = oColors.Length - 1, nAngoloSingolo, nAngoloSingolo + 1))
                Dim oPoint1 As PointF = oPath.PathPoints(0)
                Dim oPoint2 As PointF = oPath.GetLastPoint

                oPath.AddLine(oPath.GetLastPoint, oPointCentral)
                oPath.AddLine(oPath.GetLastPoint, oPath.PathPoints(0))
                oPath.CloseAllFigures()

                Dim oBrushGrad As New System.Drawing.Drawing2D.LinearGradientBrush(oPoint1, oPoint2, oColor1, oColor2)

                oGraphics.FillPath(oBrushGrad, oPath)
                nStartAngle += nAngoloSingolo
            Next

            'Disegno delle tacche
            nStartAngle = -180
            oPathInterno = New Drawing2D.GraphicsPath
            oPathEsterno = New Drawing2D.GraphicsPath
            'Rettangoli per il ticks
            oRectInterno = New RectangleF(oRect.X + 10, oRect.Y + 10, oRect.Width - 20, oRect.Height - 20)
            oRectEsterno = New RectangleF(oRect.X + 20, oRect.Y + 20, oRect.Width - 40, oRect.Height - 40)
            'Numero di ticks
            nTicksCount = 36
            ' The step is 180 / 36 = 5, so ticks fall at 5, 10, up to 175 degrees, 35 in all. Each
            ' tick joins the arc end points, at the same angle, of two rectangles inset by 10 and
            ' 20 px.
            For nAngle As Integer = nMaxOrizAngle / nTicksCount To nMaxOrizAngle - 1 Step nMaxOrizAngle / nTicksCount
                If nAngle > nMaxOrizAngle Then
                    nAngle = nMaxOrizAngle
                End If
                oPathInterno.AddArc(oRectInterno, nStartAngle, nAngle)
                oPathEsterno.AddArc(oRectEsterno, nStartAngle, nAngle)
                Dim oPathTick As New Drawing2D.GraphicsPath
                oPathTick.AddLine(oPathInterno.GetLastPoint, oPathEsterno.GetLastPoint)
                oGraphics.DrawPath(Pens.Black, oPathTick)
            Next
            'Cerchio esterno
            Dim oExpPath As New Drawing2D.GraphicsPath
            oExpPath.AddArc(oRect, -180, 180)
            oExpPath.CloseAllFigures()
            oGraphics.DrawPath(Pens.Black, oExpPath)

            'Disegno del valore massimo
            oPathTicksInterni = New Drawing2D.GraphicsPath
            oFontMax = New Font(oFont.FontFamily, oFont.Size, FontStyle.Bold)
            cMaxText = nMaxValue.ToString("#,##0.00") & " €"
            oSizeMaxText = oGraphics.MeasureString(cMaxText, oFontMax)
            oSFMaxValue = New StringFormat()
            oSFMaxValue.Alignment = StringAlignment.Far
            oSFMaxValue.LineAlignment = StringAlignment.Center
            ' The maximum, as an amount with two decimals and €, is right-aligned at the right end
            ' of the centre line; the description is centred three text heights above the centre.
            oRectMaxSize = New RectangleF(oRect.X + oRect.Width - oSizeMaxText.Width, oPointCentral.Y, oSizeMaxText.Width, oSizeMaxText.Height)
            oPathTicksInterni.AddString(cMaxText, oFontMax.FontFamily, oFontMax.Style, oFontMax.Size, oRectMaxSize, oSFMaxValue)
            oGraphics.FillPath(Brushes.Black, oPathTicksInterni)

            oPathTicksInterni = New Drawing2D.GraphicsPath
            oSizeMaxText = oGraphics.MeasureString(cMaxText, oFont)
            oSFMaxValue = New StringFormat()
            oSFMaxValue.Alignment = StringAlignment.Center
            oSFMaxValue.LineAlignment = StringAlignment.Center
            oRectMaxSize = New RectangleF(oRect.X, oPointCentral.Y - (oSizeMaxText.Height * 3), oRect.Width, oSizeMaxText.Height)
            oPathTicksInterni.AddString(Desc, oFont.FontFamily, oFont.Style, oFont.Size, oRectMaxSize, oSFMaxValue)
            oGraphics.FillPath(Brushes.Black, oPathTicksInterni)
            '- BACKGROUND
        Else
            ' The cached bitmap was rendered at (0, 0) with the full rectangle, and is drawn at
            ' the rectangle's location, which the reduction above does not move.
            oGraphics.DrawImage(oBackGround, oRect.Location)
        End If



        If OnlyBackground = False Then


            If nValue > 0 Then
                Dim oPathValueString As New Drawing2D.GraphicsPath
                Dim oFontValue As Font = New Font(oFont.FontFamily, oFont.Size, FontStyle.Bold)
                Dim cMaxValue As String = nValue.ToString("#,##0.00") & " €"
                Dim oSizeMaxValue As SizeF = oGraphics.MeasureString(cMaxValue, oFontValue)
                Dim oSFMaxStringValue As StringFormat = New StringFormat()
                oSFMaxStringValue.Alignment = StringAlignment.Far
                oSFMaxStringValue.LineAlignment = StringAlignment.Center
                ' The value label sits at the left end, just above the centre line, starting 15 px
                ' left of the rectangle.
                Dim oRectValue As RectangleF = New RectangleF(oRect.X - 15, oPointCentral.Y + 20 - oSizeMaxValue.Height - 1, oSizeMaxValue.Width, oSizeMaxValue.Height)
                oPathValueString.AddString(cMaxValue, oFontValue.FontFamily, oFontValue.Style, oFontValue.Size, oRectValue, oSFMaxStringValue)
                oGraphics.FillPath(Brushes.Black, oPathValueString)
            End If

            If nValue > 0 AndAlso nMaxValue > 0 Then
                If nValue >= nMaxValue Then
                    ' "Goal" is drawn above the centre only when both numbers are positive and the
                    ' value has reached the maximum.
                    oPathGoal.AddString(cGoal, oFont.FontFamily, oFont.Style, oFont.Size, New PointF(oPointCentral.X - oSizeGoal.Width / 2 + 1, oPointCentral.Y - oSizeGoal.Height), StringFormat.GenericDefault)
                    oGraphics.FillPath(Brushes.Black, oPathGoal)
                End If
            End If

            nStartAngle = -180
            'Disegno della lancetta dei valori
            Dim oPathLancetta As New Drawing2D.GraphicsPath
            ' The needle angle is 180 × value / maximum, capped at 180; for example, 750 against
            ' 1000 gives 135 degrees. A zero maximum gives infinity, capped at 180, for a positive
            ' value, and NaN for a zero value, which draws no needle.
            Dim nLancettaValue As Single = nMaxOrizAngle * nValue / nMaxValue

            'Se il valore supera il massimo la lancetta si ferma a fondo scala
            If nLancettaValue > nMaxOrizAngle Then
                nLancettaValue = nMaxOrizAngle
            End If
            If nLancettaValue > 0 Then
                ' The tip is the end point of an arc on the outer ellipse. The two base points lie
                ' on a 20 px circle around the centre, 40 degrees on either side of the needle
                ' direction. The polygon goes centre, base, tip, base, centre and is filled
                ' half-transparent black.
                oPathLancetta.AddArc(oRect, nStartAngle, nLancettaValue)
                Dim oPointPart1Last As PointF = IIf(nValue = 0, oPathLancetta.PathPoints(0), oPathLancetta.GetLastPoint)

                oPathLancetta = New Drawing2D.GraphicsPath
                'Cerchio centrale
                Dim oRectLancetta As New RectangleF(oPointCentral.X - 10, oPointCentral.Y - 10, 20, 20)
                oPathLancetta.AddArc(oRectLancetta, nStartAngle, nLancettaValue + 2 + 38)

                Dim oPointCenerchio1Last As PointF = oPathLancetta.GetLastPoint
                oPathLancetta = New Drawing2D.GraphicsPath
                oPathLancetta.AddArc(oRectLancetta, nStartAngle + nLancettaValue, -(2 + 38))
                Dim oPointCenerchio2Last As PointF = oPathLancetta.GetLastPoint

                Dim oPointPartPathLancetta As New Drawing2D.GraphicsPath
                'Disegna la lancetta
                oPointPartPathLancetta.AddLine(oPointCentral, oPointCenerchio1Last)
                oPointPartPathLancetta.AddLine(oPointCenerchio1Last, oPointPart1Last)
                oPointPartPathLancetta.AddLine(oPointPart1Last, oPointCenerchio2Last)
                oPointPartPathLancetta.AddLine(oPointCenerchio2Last, oPointCentral)
                oGraphics.FillPath(New SolidBrush(Color.FromArgb(128, Color.Black)), oPointPartPathLancetta)

                oGraphics.DrawPath(Pens.DarkGray, oPointPartPathLancetta)
            End If
        End If
    End Sub

#Region "Gestione Click sui Cumulativi"
    ''' <summary>
    ''' With the goals flag on, a click asks the hosting form to show the goals view with
    ''' DateTime.MinValue and 0; any failure, such as a host form of another type, is ignored.
    ''' </summary>
    Private Sub PanelScrollContainer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PanelScrollContainer.Click
        If lObiettiviGiornalieri Then
            Try
                CType(FindForm(), frmBoxBar).ShowViewObiettivi(DateTime.MinValue, 0)
            Catch ex As Exception

            End Try
        End If
    End Sub
#End Region

#Region "Classe Label Totale"
    ''' <summary>
    ''' Label that grows its font until the text fills the client area, and draws it right-aligned
    ''' and vertically centred. The fitted font is cached until the text changes.
    ''' </summary>
    Public Class clsResizeLabelTotale
        Inherits ClassiInterfaccia.clsLabel
        Private oFontApply As Font = Nothing
        Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim oStrFormat As New StringFormat
            oStrFormat.LineAlignment = StringAlignment.Center
            oStrFormat.Alignment = StringAlignment.Far


            ' Starting from the label's font size, each trial adds 1 pt and is kept while the
            ' measured text is smaller than the label in both directions. The first trial that
            ' does not fit ends the loop; for example, if 22 pt overflows, 21 pt is used. The font
            ' never shrinks below the starting size.
            If oFontApply Is Nothing Then
                oFontApply = New Font(Me.Font, Me.Font.Style)
                Dim oSizeImposed As SizeF = New SizeF(Me.Width, Me.Height)
                Dim oSizeF As SizeF
                oSizeF = e.Graphics.MeasureString(Me.Text, oFontApply, oSizeImposed, oStrFormat)
                While oSizeF.Height < oSizeImposed.Height AndAlso oSizeF.Width < oSizeImposed.Width
                    Dim oFont As New Font(oFontApply.FontFamily, oFontApply.Size + 1, oFontApply.Style)
                    oSizeF = e.Graphics.MeasureString(Me.Text, oFont, oSizeImposed, oStrFormat)
                    If oSizeF.Height < oSizeImposed.Height AndAlso oSizeF.Width < oSizeImposed.Width Then
                        oFontApply = New Font(oFontApply.FontFamily, oFontApply.Size + 1, oFontApply.Style)
                    End If
                End While
            End If
            e.Graphics.DrawString(Me.Text, oFontApply, New SolidBrush(Me.ForeColor), Me.ClientRectangle, oStrFormat)
        End Sub
        ''' <summary>
        ''' Dropping the cached font makes the next paint fit the new text again; resizing alone
        ''' does not recompute it.
        ''' </summary>
        Protected Overloads Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            oFontApply = Nothing
        End Sub
    End Class
#End Region

End Class
End Namespace
