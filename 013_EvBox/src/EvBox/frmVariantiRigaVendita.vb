' Shows a modal touch form where the cashier picks the variants of a sale-line article, one button
' per variant, and returns them through VariantiSelected with DialogResult OK or Abort. The first
' Activated event calls InitVariantiArticolo, which filters and orders the variant articles, sizes
' every button to the largest variant and flows them into pnlMenuVarianti while the nested
' container panel paints a progress bar. Each button click goes to CaptureVarianteSelected, which
' uses the article's QtaMinVariantiInVendita and QtaMaxVariantiInVendita to decide between closing
' on a single pick and counting picks with a per-category cap. When stock tracking is on, every
' pick or removal first passes CheckGiacenzaVarianti, and Abort hands the counted quantities back
' the same way.
Imports ClassiInterfaccia.clsScroller

Namespace EvBox
Public Class frmVariantiRigaVendita
    Inherits ClassiInterfaccia.frmBase
    ''' <summary>
    ''' Container panel that draws a centered progress bar while Loading is set; each property
    ''' setter calls Invalidate, so every change of Loading, Count or MaxCount repaints at once.
    ''' </summary>
    Class clsPanelMainContainerVariantiProgress
        Inherits ClassiInterfaccia.clsPanelMainContainer

#Region "Progress"
        Public Property Loading As Boolean
            Get
                Return lLoading
            End Get
            Set(ByVal value As Boolean)
                lLoading = value
                Invalidate()
            End Set
        End Property
        Private lLoading As Boolean = False


        Public Property Count As Long
            Get
                Return nCount
            End Get
            Set(ByVal value As Long)
                nCount = value
                Invalidate()
            End Set
        End Property
        Private nCount As Long = 0

        Public Property MaxCount As Long
            Get
                Return nMaxCount
            End Get
            Set(ByVal value As Long)
                nMaxCount = value
                Invalidate()
            End Set
        End Property
        Private nMaxCount As Long = 0

        ''' <summary>
        ''' Draws the bar only while Loading, with MaxCount above zero and Count within 0..MaxCount,
        ''' so MaxCount 0 shows nothing. The frame is half the client width, 30 pixels high and
        ''' centered; the green fill is frame width times Count over MaxCount. Example: a 400x200
        ''' client gives the frame (100, 85, 200, 30), and Count 3 of 8 fills 75 pixels. Painting
        ''' errors are swallowed.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            Try
                If lLoading Then
                    If nMaxCount > 0 AndAlso nCount >= 0 AndAlso nCount <= nMaxCount Then
                        Dim rect As New Rectangle(CInt(Me.ClientRectangle.Width / 4), CInt((Me.ClientRectangle.Height - 30) / 2), CInt(Me.ClientRectangle.Width / 2), 30)
                        Dim rectp As New Rectangle(rect.Location, New Size(CInt(rect.Width * nCount / nMaxCount), rect.Height))
                        Using oBackBrush As New SolidBrush(Me.BackColor)
                            e.Graphics.FillRectangle(oBackBrush, rect)
                        End Using
                        e.Graphics.FillRectangle(Brushes.Green, rectp)
                        e.Graphics.DrawRectangle(Pens.Gray, rect)
                    End If
                End If
            Catch ex As Exception

            End Try
        End Sub

#End Region
    End Class

#Region "Properties"
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
    ''' <summary>
    ''' Chosen variant articles, one entry per unit picked, so the same article can appear several
    ''' times; entries are removed by their 1-based position.
    ''' </summary>
    Private oSelectedVarianti As New Collection
    Private lLoading As Boolean = False
    Private oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento = Nothing
    ''' <summary>
    ''' Height of the tallest variant button, set at the end of InitVariantiArticolo and used as the
    ''' step of the up and down scroll buttons.
    ''' </summary>
    Private nHeiStdVariante As Integer = 0
    ''' <summary>
    ''' When True, each pick or removal must pass CheckGiacenzaVarianti before it counts, and Abort
    ''' hands the counted quantities back.
    ''' </summary>
    Private lCatGiacenza_SCARICO_VENDITE_VARIANTI As Boolean = False
    ''' <summary>
    ''' Session id and, on the next field, stock category, both passed unchanged to every
    ''' clsCheckGiacenza call.
    ''' </summary>
    Private cSESSION_ID_GIACENZA_VARIANTI As String = ""
    Private nCatGiacenza_VENDITA_VARIANTI As Long = 0
    ''' <summary>
    ''' Set from PROPRIETA_GENERALI in the constructor; when True the add and remove mode buttons
    ''' and OK are shown.
    ''' </summary>
    Private lAncheInRomozione As Boolean = False

#End Region

    ''' <summary>
    ''' Setting Articolo through the property fills the label and the title; the button grid itself
    ''' is built later, on first activation, not here. InRomozione = False starts the form in add
    ''' mode.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Documento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal TouchTollerance As Single, ByVal lTouchScroll As Boolean, ByVal CatGiacenza_SCARICO_VENDITE_VARIANTI As Boolean, ByVal SESSION_ID_GIACENZA_VARIANTI As String, ByVal CatGiacenza_VENDITA_VARIANTI As Long)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Connection = Connection
        Me.Articolo = Articolo
        Me.Size = Me.MaximumSize
        oDocumento = Documento
        pnlMenuVarianti.TouchTollerance = TouchTollerance
        pnlMenuVarianti.TouchScroll = lTouchScroll
        lCatGiacenza_SCARICO_VENDITE_VARIANTI = CatGiacenza_SCARICO_VENDITE_VARIANTI
        cSESSION_ID_GIACENZA_VARIANTI = SESSION_ID_GIACENZA_VARIANTI
        nCatGiacenza_VENDITA_VARIANTI = CatGiacenza_VENDITA_VARIANTI
        Me.InRomozione = False

        '----------------------------------
        lAncheInRomozione = False
        ' Any row with property VARIANTI_ANCHE_IN_RIMOZIONE and value ABILITATO turns the mode on;
        ' a failed query leaves it off, because the exception is swallowed.
        Try
            Dim cSQL As String = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'VARIANTI_ANCHE_IN_RIMOZIONE' AND VALORE = 'ABILITATO'"
            Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not oRs.EOF Then
                lAncheInRomozione = True
            End If
            oRs.Close()
        Catch ex As Exception

        End Try
        ' Adds the add/remove toggle and an explicit OK, which matters because in the counting
        ' mode the form otherwise closes only when the maximum number of picks is reached.
        If lAncheInRomozione Then
            btnCheckADD.Visible = True
            btnCheckREMOVE.Visible = True
            lblArticoloPrincipale.BringToFront()
            btnOK.Visible = True
            btnAbort.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' The mode lives in the buttons themselves: removal mode is on exactly when btnCheckREMOVE is
    ''' Pressed. The setter keeps the two buttons opposite and bolds the pressed one.
    ''' </summary>
    Private Property InRomozione As Boolean
        Get
            Return btnCheckREMOVE.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed
        End Get
        Set(ByVal value As Boolean)
            If value Then
                btnCheckREMOVE.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed
                btnCheckADD.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Normal
                btnCheckREMOVE.Font = New Font(btnCheckADD.Font, FontStyle.Bold)
                btnCheckADD.Font = New Font(btnCheckADD.Font, FontStyle.Regular)
            Else
                btnCheckREMOVE.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Normal
                btnCheckADD.PushButtonState = Windows.Forms.VisualStyles.PushButtonState.Pressed
                btnCheckREMOVE.Font = New Font(btnCheckADD.Font, FontStyle.Regular)
                btnCheckADD.Font = New Font(btnCheckADD.Font, FontStyle.Bold)
            End If
        End Set
    End Property

#Region "Set-Get"
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property
    ''' <summary>
    ''' Besides storing the article, builds the title from the min and max variant counts. Example:
    ''' min 2, max 4 reaches the last branch, 'Seleziona 4 varianti. Max 2 per categoria.', matching
    ''' the per-category cap in CaptureVarianteSelected. Pairs that match no branch, such as min 3
    ''' with max 1, leave TextForm unchanged.
    ''' </summary>
    Public Property Articolo() As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsArticolo)
            oArticolo = value
            If oArticolo IsNot Nothing Then
                lblArticoloPrincipale.Text = Articolo.Descr
                ' 0/0 and 1/1 are the single-pick cases; they are tested before min = max so 1/1
                ' does not get the plural text.
                If (oArticolo.QtaMinVariantiInVendita = 0 AndAlso Articolo.QtaMaxVariantiInVendita = 0) OrElse (oArticolo.QtaMinVariantiInVendita = 1 AndAlso Articolo.QtaMaxVariantiInVendita = 1) Then
                    Me.TextForm = "Varianti: Seleziona una variante."
                ElseIf (oArticolo.QtaMinVariantiInVendita = Articolo.QtaMaxVariantiInVendita) Then
                    Me.TextForm = "Varianti: Seleziona " & oArticolo.QtaMinVariantiInVendita.ToString & " varianti."
                ElseIf oArticolo.QtaMinVariantiInVendita = 0 AndAlso Articolo.QtaMaxVariantiInVendita > 0 Then
                    Me.TextForm = "Varianti: abbandona o selezionare fino a " & oArticolo.QtaMaxVariantiInVendita.ToString & " varianti."
                ElseIf oArticolo.QtaMinVariantiInVendita >= 1 AndAlso oArticolo.QtaMinVariantiInVendita < oArticolo.QtaMaxVariantiInVendita Then
                    Me.TextForm = "Varianti: Seleziona " & oArticolo.QtaMaxVariantiInVendita.ToString & " varianti. Max " & oArticolo.QtaMinVariantiInVendita.ToString & " per categoria."
                End If
            Else
                lblArticoloPrincipale.Text = ""
            End If
        End Set
    End Property
    Public Property VariantiSelected() As Collection
        Get
            Return oSelectedVarianti
        End Get
        Set(ByVal value As Collection)
            oSelectedVarianti = value
        End Set
    End Property
#End Region

#Region "Varianti"
    ''' <summary>
    ''' Detaches the click handlers before removing the buttons, then copies them to an array so
    ''' they are disposed after Clear rather than while the Controls collection is enumerated. The
    ''' For Each casts each control to clsButtonVariantiRigaVendita, so the panel must hold only
    ''' those buttons. With no controls the array has length zero and nothing is disposed.
    ''' </summary>
    Private Sub ResetControlsVarianti()
        For Each oButtonVarianti As clsButtonVariantiRigaVendita In pnlMenuVarianti.Controls
            RemoveHandlerCheckBoxVariante(oButtonVarianti)
        Next
        Dim oOldButtons(pnlMenuVarianti.Controls.Count - 1) As Control
        pnlMenuVarianti.Controls.CopyTo(oOldButtons, 0)
        pnlMenuVarianti.Controls.Clear()
        For Each oOldButton As Control In oOldButtons
            oOldButton.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Drives the 'Caricamento...' text drawn by pnlMenuVarianti_Paint; setting it repaints the
    ''' panel.
    ''' </summary>
    Private Property Loading()
        Get
            Return lLoading
        End Get
        Set(ByVal value)
            lLoading = value
            pnlMenuVarianti.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Builds the button grid in three phases: gather the categories of usable variants, produce
    ''' the ordered list of variant ids, then measure and place the buttons. Progress shows 1 of 2
    ''' during the first two phases, then two steps per loaded variant. The Try sits between the
    ''' Loading flags, so both are cleared even when loading fails.
    ''' </summary>
    Private Sub InitVariantiArticolo()

        Loading = True
        pnlMenuVariantiMain.Loading = True

        ResetControlsVarianti()
        If Articolo IsNot Nothing Then
            Try

                Dim SortedArticoliLoaded As New SortedList
                Dim cNomePrec As String = ""
                Dim nIdArticoloPrec As Long = 0

                Dim NumeroArticoli As Long = 0

                ' A half-filled bar while categories are gathered; DoEvents lets pending paint
                ' messages run before the slow lookups.
                pnlMenuVariantiMain.MaxCount = 2
                pnlMenuVariantiMain.Count = 1
                My.Application.DoEvents()

                ' Keyed by IdCategoria, so categories come out in id order, not by description; a
                ' category is added once, by the first of its variants that is sellable, enabled
                ' and valid for the document's price list.
                Dim oSortedCategorie As New SortedList
                For Each oVarianteArticolo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo In Articolo.VariantiArticoloCategoria
                    Dim oImg As Image = Nothing
                    Dim oArt As ClassiArticolo.ClassiArticoli.clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oVarianteArticolo.IdArticolo, Connection, oImg)
                    If oArt IsNot Nothing Then
                        If oArt.Categoria IsNot Nothing AndAlso Not oSortedCategorie.ContainsKey(oArt.Categoria.IdCategoria) Then
                            If oArt.Vendibile AndAlso oArt.Enable AndAlso clsBufferedVariantiArticoliInVendita.VarianteListinoValido(oArt, oDocumento) Then
                                oSortedCategorie.Add(oArt.Categoria.IdCategoria, oArt.Categoria.Descr)
                            End If
                        End If
                    End If
                Next

                ' Within each category, every matching usable variant adds one entry, so a
                ' category contributes as many slots as it has usable variants.
                For Each oDicCategoria As DictionaryEntry In oSortedCategorie
                    For Each oVarianteArticolo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo In Articolo.VariantiArticoloCategoria
                        Dim oImg As Image = Nothing
                        Dim oArt As ClassiArticolo.ClassiArticoli.clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oVarianteArticolo.IdArticolo, Connection, oImg)
                        If oArt IsNot Nothing Then
                            If oArt.Categoria IsNot Nothing AndAlso oArt.Categoria.IdCategoria = CLng(oDicCategoria.Key) Then
                                If oArt.Vendibile AndAlso oArt.Enable _
                                    AndAlso clsBufferedVariantiArticoliInVendita.VarianteListinoValido(oArt, oDocumento) Then

                                    cNomePrec = ""
                                    nIdArticoloPrec = 0
                                    ' The inner scan is not limited to the current category: it
                                    ' picks the not-yet-loaded variant with the smallest Descr
                                    ' among all those with IdArticolo above 0 that pass
                                    ' VarianteValida and VarianteListinoValido.
                                    For Each oVarianteArticolo1 As ClassiArticolo.ClassiArticoli.clsVarianteArticolo In Articolo.VariantiArticoloCategoria
                                        If oVarianteArticolo1.IdArticolo > 0 AndAlso clsBufferedVariantiArticoliInVendita.VarianteValida(oVarianteArticolo1.IdArticolo, oConnection) Then
                                            Dim oArt1 As ClassiArticolo.ClassiArticoli.clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oVarianteArticolo1.IdArticolo, oConnection, oImg)
                                            If oArt1 IsNot Nothing AndAlso clsBufferedVariantiArticoliInVendita.VarianteListinoValido(oArt1, oDocumento) Then
                                                If Not SortedArticoliLoaded.ContainsValue(oVarianteArticolo1.IdArticolo) Then
                                                    ' nIdArticoloPrec = 0 means no candidate yet, so the
                                                    ' first eligible variant is taken and later ones
                                                    ' replace it only with a smaller Descr. Example:
                                                    ' remaining Descr values 'Mais', 'Funghi', 'Olive'
                                                    ' give 'Funghi'.
                                                    If nIdArticoloPrec = 0 OrElse oVarianteArticolo1.Descr < cNomePrec Then
                                                        cNomePrec = oVarianteArticolo1.Descr
                                                        nIdArticoloPrec = oVarianteArticolo1.IdArticolo
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' Keys 1, 2, 3 and so on keep insertion order in the
                                    ' SortedList. When no unloaded variant is left, Exit For
                                    ' leaves the variant loop and goes on with the next category.
                                    If nIdArticoloPrec > 0 Then
                                        NumeroArticoli += 1
                                        SortedArticoliLoaded.Add(NumeroArticoli, nIdArticoloPrec)
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next

                ' Two progress steps per variant, one in the measuring pass and one in the placing
                ' pass; with no variants MaxCount is 0 and the bar disappears.
                pnlMenuVariantiMain.MaxCount = SortedArticoliLoaded.Count * 2
                pnlMenuVariantiMain.Count = 0

                Dim nHeiMaxVariante As Single = 0
                Dim nWidMaxVariante As Single = 0
                Dim nHeiTotVariante As Single = 0
                '-------------------- CARICO LE VARIANTI -----------------------
                For Each oDic As DictionaryEntry In SortedArticoliLoaded

                    pnlMenuVariantiMain.Count += 1
                    My.Application.DoEvents()

                    Dim oImg As Image = Nothing
                    ' Every button later gets the largest width and the largest height found here,
                    ' so the grid is uniform. Example: sizes 120x80 and 100x90 give 120x90
                    ' buttons.
                    Dim oStdSize As Size = clsBufferedVariantiArticoliInVendita.GetSizeArticolo(clsBufferedVariantiArticoliInVendita.GetArticolo(oDic.Value, Connection, oImg).IdArticolo)
                    nWidMaxVariante = Math.Max(nWidMaxVariante, oStdSize.Width)
                    nHeiMaxVariante = Math.Max(nHeiMaxVariante, oStdSize.Height)

                Next

                'imposto larghezza max....
                Dim nLeft As Object = pnlMenuVariantiMain.Width
                ' Buttons flow left to right from (0,0) with a 1-pixel gap, and rows wrap against
                ' the width of the outer container pnlMenuVariantiMain.
                Dim nCurrentLeft As Integer = 0
                Dim nCurrentTop As Integer = 0

                For Each oDic As DictionaryEntry In SortedArticoliLoaded

                    pnlMenuVariantiMain.Count += 1
                    My.Application.DoEvents()

                    Dim oImg As Image = Nothing
                    Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oDic.Value, Connection, oImg)
                    Dim oButtonVariantiRigaVendita As New clsButtonVariantiRigaVendita(oArticolo, oImg)

                    oButtonVariantiRigaVendita.TabIndex = pnlMenuVarianti.Controls.Count + 1
                    oButtonVariantiRigaVendita.Size = New Size(nWidMaxVariante, nHeiMaxVariante)
                    oButtonVariantiRigaVendita.Left = nCurrentLeft
                    oButtonVariantiRigaVendita.Top = nCurrentTop
                    pnlMenuVarianti.Controls.Add(oButtonVariantiRigaVendita)
                    oButtonVariantiRigaVendita.Visible = True
                    oButtonVariantiRigaVendita.BringToFront()
                    ' Routes each press to CaptureVarianteSelected; ResetControlsVarianti detaches
                    ' it again.
                    AddHandlerCheckBoxVariante(oButtonVariantiRigaVendita)
                    nHeiTotVariante += oButtonVariantiRigaVendita.Height
                    ' The test is made on the button just placed and decides where the next one
                    ' goes: if its right edge plus the gap exceeds the width, the next starts at
                    ' the left of a new row one button height plus 1 lower.
                    If oButtonVariantiRigaVendita.Left + oButtonVariantiRigaVendita.Width + 1 > nLeft Then
                        nCurrentLeft = 0
                        nCurrentTop += oButtonVariantiRigaVendita.Height + 1
                    Else
                        nCurrentLeft = oButtonVariantiRigaVendita.Left + oButtonVariantiRigaVendita.Width + 1
                    End If

                Next

                pnlMenuVarianti.ResumeLayout()
                My.Application.DoEvents()

                ' Kept for the up and down buttons, which scroll by one button height.
                nHeiStdVariante = nHeiMaxVariante

            Catch ex As Exception
            End Try
        End If

        Loading = False
        pnlMenuVariantiMain.Loading = False

    End Sub

    Private Sub AddHandlerCheckBoxVariante(ByVal oButton As clsButtonVariantiRigaVendita)
        AddHandler oButton.Click, AddressOf CaptureVarianteSelected
    End Sub

    Private Sub RemoveHandlerCheckBoxVariante(ByVal oButton As clsButtonVariantiRigaVendita)
        RemoveHandler oButton.Click, AddressOf CaptureVarianteSelected
    End Sub

    ''' <summary>
    ''' Returns True without any check unless the article is of the STOCK type and has an outbound
    ''' reason whose Scarico.Tipo is not 'N'. Otherwise it asks clsCheckGiacenza about nQta units in
    ''' this session and stock category; callers pass 1 for a pick and negative quantities when
    ''' handing picks back. On failure it loads the component list and shows it in a modal dialog
    ''' before returning False.
    ''' </summary>
    Private Function CheckGiacenzaVarianti(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nQta As Decimal)
        Dim lOK As Boolean = True
        If oArticolo IsNot Nothing AndAlso oArticolo.TipoGiacenza IsNot Nothing AndAlso oArticolo.TipoGiacenza.IdTipoGiacenza = ClassiArticolo.ClassiArticoli.clsTipoGiacenza.DefTipiGiacenza.STOCK _
            AndAlso oArticolo.TipoCausaleUsc IsNot Nothing AndAlso oArticolo.TipoCausaleUsc.Scarico IsNot Nothing _
            AndAlso oArticolo.TipoCausaleUsc.Scarico.Tipo <> "N" Then
            Dim oListaItemCheckGiacenzaVarianti As New List(Of ClassiArticolo.ClassiArticoli.clsItemCheckGiacenza)
            lOK = ClassiArticolo.ClassiArticoli.clsCheckGiacenza.CheckGiacenza(oConnection, cSESSION_ID_GIACENZA_VARIANTI, oArticolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA_VARIANTI, nQta, oArticolo.ScalaUdm.IdUdm, oArticolo.ScalaUdm.ScalaUdm)
            If Not lOK Then
                oListaItemCheckGiacenzaVarianti = ClassiArticolo.ClassiArticoli.clsCheckGiacenza.CheckGiacenzaListaComponenti(oConnection, cSESSION_ID_GIACENZA_VARIANTI, oArticolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA_VARIANTI, nQta, oArticolo.ScalaUdm.IdUdm, oArticolo.ScalaUdm.ScalaUdm, False)
                Dim frmViewCheckGiacenzaVariante As New frmViewCheckGiacenzaLorlaVio(oArticolo.Nome, IIf(oArticolo.ScalaUdm IsNot Nothing, oArticolo.ScalaUdm.Sigla & vbCrLf, "") & nQta.ToString) With {.ListaItemCheckGiacenza = oListaItemCheckGiacenzaVarianti}
                frmViewCheckGiacenzaVariante.ShowDialog()
                frmViewCheckGiacenzaVariante.Close()
                frmViewCheckGiacenzaVariante.Dispose()
            End If
        End If
        Return lOK

    End Function

    ''' <summary>
    ''' Handles every variant button click. A click that ends a touch drag of the scroller is
    ''' ignored; if reading the scroller fails the click still counts. Errors in the rest of the
    ''' handling are swallowed, leaving the selection as far as it got.
    ''' </summary>
    Private Sub CaptureVarianteSelected(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim lSuccess As Boolean = True
        Try
            lSuccess = Not pnlMenuVarianti.Scroller.Moving
        Catch ex As Exception
        End Try

        If lSuccess Then
            Try
                Dim oButtonVariantiRigaVendita As clsButtonVariantiRigaVendita = CType(sender, clsButtonVariantiRigaVendita)
                Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = oButtonVariantiRigaVendita.Articolo
                ' In removal mode the click changes nothing.
                If Not InRomozione Then
                    'controllo giacenza num variante
                    If (Articolo.QtaMinVariantiInVendita = 0 AndAlso Articolo.QtaMaxVariantiInVendita = 0) _
                      OrElse (Articolo.QtaMinVariantiInVendita = 1 AndAlso Articolo.QtaMaxVariantiInVendita = 1) _
                      OrElse ((Articolo.QtaMinVariantiInVendita = 0 AndAlso Articolo.QtaMaxVariantiInVendita > 0) _
                        OrElse VariantiSelected.Count >= Articolo.QtaMaxVariantiInVendita) Then

                        ' Single-pick branch: 0/0, 1/1, min 0 with a positive max, or a selection
                        ' already at max. One click adds the article and closes with OK. Example:
                        ' min 0, max 3 lands here, so the first click closes the form.
                        If lCatGiacenza_SCARICO_VENDITE_VARIANTI Then
                            ' With stock tracking the button Qta is not incremented here, unlike
                            ' the branch without tracking; a failed check adds nothing and keeps
                            ' the form open.
                            Dim lOK As Boolean = CheckGiacenzaVarianti(oButtonVariantiRigaVendita.Articolo, 1)
                            If lOK Then
                                VariantiSelected.Add(oArticolo)
                                Me.DialogResult = DialogResult.OK
                            End If
                        Else
                            oButtonVariantiRigaVendita.Qta += 1
                            VariantiSelected.Add(oArticolo)
                            Me.DialogResult = DialogResult.OK
                        End If

                    ElseIf (Articolo.QtaMinVariantiInVendita = Articolo.QtaMaxVariantiInVendita _
                            OrElse (Articolo.QtaMinVariantiInVendita >= 1 AndAlso Articolo.QtaMinVariantiInVendita < Articolo.QtaMaxVariantiInVendita)) Then
                        ' Counting branch, reached for min = max or 1 <= min < max. A button not
                        ' at its category cap adds one unit; a capped one removes one unit of its
                        ' article instead.
                        If Not oButtonVariantiRigaVendita.MaxQtaIsTrue Then
                            'aggiungo
                            If lCatGiacenza_SCARICO_VENDITE_VARIANTI Then
                                ' The pick is counted only when the stock check passes.
                                Dim lOK As Boolean = CheckGiacenzaVarianti(oButtonVariantiRigaVendita.Articolo, 1)
                                If lOK Then
                                    oButtonVariantiRigaVendita.Qta += 1
                                    VariantiSelected.Add(oArticolo)
                                End If
                            Else
                                oButtonVariantiRigaVendita.Qta += 1
                                VariantiSelected.Add(oArticolo)
                            End If

                        Else
                            'tolto
                            Dim oArt As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
                            ' n ends as the 1-based Collection position of the first entry equal
                            ' to the clicked article; if that article was never picked, oArt stays
                            ' Nothing and nothing is removed, so clicking an unpicked button in a
                            ' capped category has no effect.
                            Dim n As Integer = 0
                            For Each oArticolo0 As ClassiArticolo.ClassiArticoli.clsArticolo In VariantiSelected
                                n += 1
                                If oArticolo0.Equals(oArticolo) Then
                                    oArt = oArticolo
                                    Exit For
                                End If
                            Next

                            If oArt IsNot Nothing AndAlso n > 0 Then
                                If lCatGiacenza_SCARICO_VENDITE_VARIANTI Then
                                    Dim lOK As Boolean = CheckGiacenzaVarianti(oButtonVariantiRigaVendita.Articolo, -1)
                                    If lOK Then
                                        ' Removes by position, so only one of several equal
                                        ' entries goes.
                                        VariantiSelected.Remove(n)
                                        oButtonVariantiRigaVendita.Qta -= 1
                                    End If
                                Else
                                    VariantiSelected.Remove(n)
                                    oButtonVariantiRigaVendita.Qta -= 1
                                End If
                            End If
                        End If

                        ' Recomputes the caps from scratch after every change: first sums button
                        ' Qta per IdCategoria, then flags every button of a category whose total
                        ' has reached QtaMinVariantiInVendita, which here acts as the per-category
                        ' maximum. Example: min 2, max 4 with A1 picked twice gives category A a
                        ' total of 2, so all A buttons become capped and the next click on A1
                        ' removes one unit.
                        Dim oSrtListCategoria As New SortedList
                        Dim nQtaCategoria As Decimal

                        '------------- gestisco oSrtListCategoria per sapere la qta max per categoria selezionata
                        For Each oButtonVariantiRigaVendita0 As clsButtonVariantiRigaVendita In pnlMenuVarianti.Controls
                            If oButtonVariantiRigaVendita0.Articolo IsNot Nothing AndAlso oButtonVariantiRigaVendita0.Articolo.Categoria IsNot Nothing Then
                                nQtaCategoria = oButtonVariantiRigaVendita0.Qta
                                ' The running total is removed and added again with the new sum,
                                ' because Add on an existing key would throw.
                                If oSrtListCategoria.ContainsKey(oButtonVariantiRigaVendita0.Articolo.Categoria.IdCategoria) Then
                                    nQtaCategoria += CDec(oSrtListCategoria(oButtonVariantiRigaVendita0.Articolo.Categoria.IdCategoria))
                                    oSrtListCategoria.Remove(oButtonVariantiRigaVendita0.Articolo.Categoria.IdCategoria)
                                End If
                                oSrtListCategoria.Add(oButtonVariantiRigaVendita0.Articolo.Categoria.IdCategoria, nQtaCategoria)
                            End If
                        Next

                        '------------- gestisco il MaxQtaIsTrue
                        For Each oButtonVariantiRigaVendita0 As clsButtonVariantiRigaVendita In pnlMenuVarianti.Controls
                            If oButtonVariantiRigaVendita0.Articolo IsNot Nothing AndAlso oButtonVariantiRigaVendita0.Articolo.Categoria IsNot Nothing Then
                                If oSrtListCategoria.ContainsKey(oButtonVariantiRigaVendita0.Articolo.Categoria.IdCategoria) Then
                                    If CDec(oSrtListCategoria(oButtonVariantiRigaVendita0.Articolo.Categoria.IdCategoria)) >= Articolo.QtaMinVariantiInVendita Then
                                        oButtonVariantiRigaVendita0.MaxQtaIsTrue = True
                                    Else
                                        oButtonVariantiRigaVendita0.MaxQtaIsTrue = False
                                    End If
                                Else
                                    oButtonVariantiRigaVendita0.MaxQtaIsTrue = False
                                End If
                            Else
                                oButtonVariantiRigaVendita0.MaxQtaIsTrue = False
                            End If
                        Next

                        ' Closes with OK once the total picks reach the maximum; in the example
                        ' above, two picks in another category bring the count to 4.
                        If VariantiSelected.Count >= Articolo.QtaMaxVariantiInVendita Then
                            Me.DialogResult = DialogResult.OK
                        End If
                    End If

                End If
            Catch ex As Exception

            End Try
        End If  'If lSuccess Then


    End Sub

    ''' <summary>
    ''' Ensures InitVariantiArticolo builds the grid on the first activation only, not each time the
    ''' form regains focus.
    ''' </summary>
    Private lFirstActivation As Boolean = False

    Private Sub frmVariantiRigaVendita_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not lFirstActivation Then
            lFirstActivation = True
            ' Lets the form finish painting before the slow load starts.
            My.Application.DoEvents()
            InitVariantiArticolo()
        End If
    End Sub

    ''' <summary>
    ''' Disposes the buttons and detaches their handlers on close; VariantiSelected holds articles,
    ''' not buttons, so the caller can still read it.
    ''' </summary>
    Private Sub frmVariantiRigaVendita_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ResetControlsVarianti()
    End Sub

    ''' <summary>
    ''' Both paths close the dialog with DialogResult.Abort; VariantiSelected is not cleared here.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        If lCatGiacenza_SCARICO_VENDITE_VARIANTI Then
            ' With stock tracking on, CheckGiacenzaVarianti is called once per button with a
            ' quantity, handing that Qta back, and the result is not used.
            For Each oButtonVariantiRigaVendita0 As clsButtonVariantiRigaVendita In pnlMenuVarianti.Controls
                If oButtonVariantiRigaVendita0.Qta > 0 Then
                    CheckGiacenzaVarianti(oButtonVariantiRigaVendita0.Articolo, -oButtonVariantiRigaVendita0.Qta)
                End If
            Next
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    ''' <summary>
    ''' Shows 'Caricamento...' only while loading and before any button has been added; once buttons
    ''' exist the text is no longer drawn.
    ''' </summary>
    Private Sub pnlMenuVarianti_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlMenuVarianti.Paint
        If pnlMenuVarianti.Controls.Count = 0 Then
            Try
                If lLoading Then
                    Using oLoadingFont As New Font("Tahoma", 10, FontStyle.Bold)
                        TextRenderer.DrawText(e.Graphics, "Caricamento...", oLoadingFont, e.ClipRectangle, Color.Black, Color.WhiteSmoke, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                    End Using
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Moves the inner panel up by one button height, clamped so its bottom never rises above the
    ''' container's bottom. Example: container 400, inner panel 1000, Top 0, step 120: Top becomes
    ''' Max(-600, -120) = -120, and after five presses it stops at -600.
    ''' </summary>
    Private Sub btnDN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDN.Click
        If pnlMenuVarianti.Top + pnlMenuVarianti.Height > pnlMenuVariantiMain.Height Then
            pnlMenuVarianti.Top = Math.Max(-(pnlMenuVarianti.Height - pnlMenuVariantiMain.Height), pnlMenuVarianti.Top - nHeiStdVariante)
        End If
    End Sub

    ''' <summary>
    ''' Moves back down by one button height, never past Top 0.
    ''' </summary>
    Private Sub btnUP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUP.Click
        If pnlMenuVarianti.Top < 0 Then
            pnlMenuVarianti.Top = Math.Min(0, pnlMenuVarianti.Top + nHeiStdVariante)
        End If
    End Sub


    ''' <summary>
    ''' Returns click handling to adding picks.
    ''' </summary>
    Private Sub btnCheckADD_Click(sender As Object, e As EventArgs) Handles btnCheckADD.Click
        InRomozione = False
    End Sub

    ''' <summary>
    ''' Switches to removal mode, in which CaptureVarianteSelected ignores clicks.
    ''' </summary>
    Private Sub btnCheckREMOVE_Click(sender As Object, e As EventArgs) Handles btnCheckREMOVE.Click
        InRomozione = True
    End Sub

    ''' <summary>
    ''' Closes with whatever VariantiSelected holds, without any count check.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

End Class
End Namespace
