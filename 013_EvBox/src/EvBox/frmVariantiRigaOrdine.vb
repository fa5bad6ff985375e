' Shows a dialog for editing the variants of one order row. Each variant is a button that sits
' either in a source panel (offered by the article but not applied) or in a target panel
' (applied), with one pair of panels for additions and one for removals. The constructor must set
' DocumentoOrdine and IdGruppo before NumRiga, because the NumRiga setter scans the document rows.
' It then fills the panels, builds one checkbox per row of the group and lays out the pages.
' Clicking a variant button moves it to the opposite panel and rewrites the summary labels, and
' saving brings every checked row in line with the target panels through RemoveVariante and
' AggiungiVariante.
Namespace EvBox
Public Class frmVariantiRigaOrdine
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Button that carries the variant article id, its description, whether it is an addition or a
    ''' removal, and whether it sits in a source panel. Tipo and InSource together decide which of
    ''' the four panels holds it.
    ''' </summary>
    Private Class clsButtonVariante
        Inherits Windows.Forms.Button

        ''' <summary>
        ''' Bold text and a 100 by 50 minimum size keep every button at least that large, and
        ''' AutoSize lets a long description widen it beyond that.
        ''' </summary>
        Sub New(ByVal IdArticolo As Long, ByVal Descr As String, ByVal Tipo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante, ByVal InSource As Boolean)
            Me.Font = New Drawing.Font(Me.Font, Drawing.FontStyle.Bold)
            Me.MinimumSize = New Drawing.Size(100, 50)
            Me.AutoSize = True
            Me.IdArticolo = IdArticolo
            Me.Descr = Descr
            Me.Tipo = Tipo
            Me.InSource = InSource
        End Sub

        Private nIdArticolo As Long = 0
        Public Property IdArticolo() As Long
            Get
                Return nIdArticolo
            End Get
            Set(ByVal value As Long)
                nIdArticolo = value
            End Set
        End Property

        Private cDescr As String = ""
        ''' <summary>
        ''' Setting Descr also sets the button text, so the text drawn in OnPaint always follows the
        ''' description.
        ''' </summary>
        Public Property Descr() As String
            Get
                Return cDescr
            End Get
            Set(ByVal value As String)
                cDescr = value
                Me.Text = cDescr
            End Set
        End Property

        Private nTipo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante = 0
        Public Property Tipo() As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante
            Get
                Return nTipo
            End Get
            Set(ByVal value As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante)
                nTipo = value
            End Set
        End Property

        Private lInSource As Boolean = False
        Public Property InSource() As Boolean
            Get
                Return lInSource
            End Get
            Set(ByVal value As Boolean)
                lInSource = value
            End Set
        End Property

        ''' <summary>
        ''' Paints over the standard button in layers: the default visual-style button first, then a
        ''' translucent grey gradient on the top half, then a near-black gradient on the bottom
        ''' half, and finally the text in WhiteSmoke on top of both.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pevent)

            Windows.Forms.ButtonRenderer.DrawButton(pevent.Graphics, pevent.ClipRectangle, Windows.Forms.VisualStyles.PushButtonState.Default)

            ' Disegna le Righe di Totale
            Dim PenBackTotals As Drawing.Pen = Drawing.Pens.White
            Dim Color1Totals As System.Drawing.Color = Drawing.Color.FromArgb(140, 136, 136, 136) ' Grigio da Settare nelle Proprietà
            Dim Color2Totals As System.Drawing.Color = Drawing.Color.FromArgb(140, 100, 100, 100) ' Grigio da Settare nelle Proprietà

            Dim BrushBackTotals2 As New Drawing.Drawing2D.LinearGradientBrush(New Drawing.Rectangle(0, 0, Me.Width, Me.Height / 2), Color1Totals, Color2Totals, Drawing.Drawing2D.LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(BrushBackTotals2, New Drawing.Rectangle(0, 0, Me.Width, Me.Height / 2))
            BrushBackTotals2.Dispose()

            Color1Totals = Drawing.Color.FromArgb(140, 10, 10, 10) ' Grigio da Settare nelle Proprietà
            Color2Totals = Drawing.Color.FromArgb(140, 2, 2, 2) ' Grigio da Settare nelle Proprietà

            BrushBackTotals2 = New Drawing.Drawing2D.LinearGradientBrush(New Drawing.Rectangle(0, 0, Me.Width, Me.Height / 2), Color1Totals, Color2Totals, Drawing.Drawing2D.LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(BrushBackTotals2, New Drawing.Rectangle(0, Me.Height / 2, Me.Width, Me.Height / 2))
            BrushBackTotals2.Dispose()

            Dim DimString As New Drawing.Size
            ' Measures the text within the client area so it can be centred. For a client area 120
            ' wide and a string 60 wide, lPosX is (120 - 60) / 2 = 30.
            DimString = pevent.Graphics.MeasureString(Me.Text, Me.Font, New Drawing.SizeF(Me.ClientSize.Width, Me.ClientSize.Height)).ToSize

            Dim lPosX As Single = (Me.ClientSize.Width - DimString.Width) / 2
            Dim lPosY As Single = (Me.ClientSize.Height - DimString.Height) / 2
            pevent.Graphics.DrawString(Me.Text, Me.Font, Drawing.Brushes.WhiteSmoke, lPosX, lPosY)
        End Sub
    End Class

    Dim oConnection As Priradex.Data.IConnection = Nothing
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property

    Dim oDocumentoOrdine As clsDocumentoOrdine = Nothing
    Public Property DocumentoOrdine() As clsDocumentoOrdine
        Get
            Return oDocumentoOrdine
        End Get
        Set(ByVal value As clsDocumentoOrdine)
            oDocumentoOrdine = value
        End Set
    End Property

    ''' <summary>
    ''' Group id that, together with NumRiga, identifies the order rows this dialog works on.
    ''' </summary>
    Dim nIdGruppo As Long = 0
    Public Property IdGruppo() As Long
        Get
            Return nIdGruppo
        End Get
        Set(ByVal value As Long)
            nIdGruppo = value
        End Set
    End Property

    Dim oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
    ''' <summary>
    ''' The setter writes to lblArticolo, so it only works after InitializeComponent has created the
    ''' label. Assigning Nothing leaves the label text unchanged.
    ''' </summary>
    Public Property Articolo() As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsArticolo)
            oArticolo = value
            If oArticolo IsNot Nothing Then
                lblArticolo.Text = oArticolo.Descr
            End If
        End Set
    End Property

    ' Lo stato è quello della riga primm di essere selezionata per Variantizzazione
    Dim nIdStatoAvanzamento As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine

    Dim nNumRiga As Long = 0
    ''' <summary>
    ''' Besides storing the number, the setter finds the document row with this group and row number
    ''' and remembers its progress state for InitRigheOrdine. If several rows match, the last one
    ''' wins. DocumentoOrdine must already be set when this runs.
    ''' </summary>
    Public Property NumRiga() As Long
        Get
            Return nNumRiga
        End Get
        Set(ByVal value As Long)
            nNumRiga = value

            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In DocumentoOrdine.Documento.Righe
                If oRiga.IdGruppo = IdGruppo AndAlso oRiga.NumRiga = NumRiga Then
                    nIdStatoAvanzamento = oRiga.StatoAvanzamento.IdStato
                End If
            Next

        End Set
    End Property

    ' Tiene memoria delle varianti applicate ed in essere sulla riga selezionata
    ' p.e.=> Variante principale: Margherita => Varianti Applicate: + Filetto, ecc...
    Dim cDescVariantiRigaSelezionata As String = ""

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal DocumentoOrdine As clsDocumentoOrdine, ByVal IdGruppo As Long, ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal NumRiga As Long)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Me.Connection = Connection
        Me.DocumentoOrdine = DocumentoOrdine
        Me.Articolo = Articolo
        Me.IdGruppo = IdGruppo
        Me.NumRiga = NumRiga
        ' InitVariantiRigaSelezionata must run before InitRigheOrdine, because the latter compares
        ' each row's variant text with cDescVariantiRigaSelezionata, which is filled here.
        InitVariantiRigaSelezionata()
        InitRigheOrdine()
        SetPanels()

    End Sub

    ''' <summary>
    ''' These let a caller open the dialog on the additions page or the removals page. SetPanels,
    ''' called in the constructor, already leaves the additions page shown.
    ''' </summary>
    Public Sub SetViewVariantiAggiunta()
        ViewAdd = True
    End Sub

    Public Sub SetViewVariantiRimozione()
        ViewAdd = False
    End Sub

    Private Sub InitVariantiRigaSelezionata()
        cDescVariantiRigaSelezionata = DescVariantiNumRiga(NumRiga, True)
        If (cDescVariantiRigaSelezionata.Trim <> "") Then
            ' The text holds the additions and the removals separated by Chr(0). Whenever it is
            ' non-empty that separator is present, so index 1 always exists.
            lblVariantiADD.Text = cDescVariantiRigaSelezionata.Split(Chr(0))(0)
            lblVariantiREMOVE.Text = cDescVariantiRigaSelezionata.Split(Chr(0))(1)
        Else
            lblVariantiADD.Text = ""
            lblVariantiREMOVE.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds "additions" &amp; Chr(0) &amp; "removals" for one main row from its group rows: a
    ''' positive Qta means an added variant, a negative one a removed variant, and zero is ignored.
    ''' For example, rows with Qta 1 for Filetto and Qta -1 for Cipolla give "+ Filetto" &amp;
    ''' Chr(0) &amp; "- Cipolla", and a row with no variant rows gives "". Buttons are created only
    ''' when RiempimentoIniziale is True and the row is the selected one.
    ''' </summary>
    Private Function DescVariantiNumRiga(ByVal nNumRigaPrincipale As Long, Optional ByVal RiempimentoIniziale As Boolean = False)
        Dim cTot As String = ""
        Dim cDescAdd As String = ""
        Dim cDescRemove As String = ""

        Dim oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento = DocumentoOrdine.GetRigaSpecifica(IdGruppo, nNumRigaPrincipale, 0)
        Dim oRigheGruppo As Collection = DocumentoOrdine.GetRigheGruppoNumRiga(IdGruppo, nNumRigaPrincipale, True)
        Dim oInserted As New Collection

        If oRiga IsNot Nothing AndAlso oRigheGruppo.Count > 0 Then
            For Each oRigaGruppo As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigheGruppo
                If oRigaGruppo.Qta > 0 Then
                    If (cDescAdd.Trim <> "") Then cDescAdd = cDescAdd & ", "
                    cDescAdd = cDescAdd & "+ " & oRigaGruppo.Articolo.Descr

                    ' Applied variants of the selected row become target buttons (InSource False).
                    ' Their ids are recorded so that the article's defined variants below do not
                    ' appear a second time in a source panel.
                    If RiempimentoIniziale And nNumRigaPrincipale = NumRiga Then
                        InsertButtonVariante(oRigaGruppo.Articolo, ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta, False)
                        If (oInserted.Contains(oRigaGruppo.Articolo.IdArticolo.ToString) = False) Then
                            oInserted.Add(oRigaGruppo.Articolo.IdArticolo, oRigaGruppo.Articolo.IdArticolo.ToString)
                        End If
                    End If

                ElseIf oRigaGruppo.Qta < 0 Then
                    If (cDescRemove.Trim <> "") Then cDescRemove = cDescRemove & ", "
                    cDescRemove = cDescRemove & "- " & oRigaGruppo.Articolo.Descr

                    If RiempimentoIniziale And nNumRigaPrincipale = NumRiga Then
                        InsertButtonVariante(oRigaGruppo.Articolo, ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InRimozione, False)
                        If (oInserted.Contains(oRigaGruppo.Articolo.IdArticolo.ToString) = False) Then
                            oInserted.Add(oRigaGruppo.Articolo.IdArticolo, oRigaGruppo.Articolo.IdArticolo.ToString)
                        End If
                    End If

                End If
            Next
        End If

        If RiempimentoIniziale And nNumRigaPrincipale = NumRiga Then
            ' Le Varianti Inserite Automaticamente dal Sistema non devono 
            ' Essere inserite ma solo visualizzate nella Visualizzazione Default
            For Each oVar As ClassiArticolo.ClassiArticoli.clsVarianteArticolo In oRiga.Articolo.VariantiInAggiunta
                If (oInserted.Contains(oVar.IdArticolo.ToString) = False) Then
                    InsertButtonVariante(oVar.IdArticolo, oVar.Descr, ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta, True)
                End If
            Next
            For Each oVar As ClassiArticolo.ClassiArticoli.clsVarianteArticolo In oRiga.Articolo.VariantiInRimozione
                If (oInserted.Contains(oVar.IdArticolo.ToString) = False) Then
                    InsertButtonVariante(oVar.IdArticolo, oVar.Descr, ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InRimozione, True)
                End If
            Next
        End If

        ' The Chr(0) separator is added only when at least one side is non-empty. A row without
        ' variants therefore returns "", and InitVariantiRigaSelezionata clears both labels.
        If (cDescAdd.Trim <> "") Or (cDescRemove.Trim <> "") Then
            cTot = cDescAdd & Chr(0) & cDescRemove
        End If

        Return cTot
    End Function

    ' Prepara le Riche Ordine, numerandole da 1
    Private Sub InitRigheOrdine()
        Dim oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
        ' Rows come from GetRigheGruppo, filtered by the progress state captured in the NumRiga
        ' setter. The outer loop is a selection sort: each pass picks the smallest NumRiga not yet
        ' used.
        Dim oRighe As Collection = DocumentoOrdine.GetRigheGruppo(IdGruppo, Articolo, nIdStatoAvanzamento)

        Dim oChkBox As ClassiInterfaccia.clsBoxCheckBox = Nothing
        Dim nCount As Integer = 0

        Dim oInserite As New Collection
        Dim nMin As Long = 0
        ' For rows numbered 7, 3 and 5, pass 1 labels row 3 as "1", pass 2 labels row 5 as "2",
        ' and pass 3 labels row 7 as "3". Rows that share a NumRiga get a single checkbox, and the
        ' surplus passes find nMin still 0 and add nothing.
        For j As Integer = 1 To oRighe.Count
            nMin = 0
            For Each oRiga In oRighe
                ' nMin = 0 means no candidate has been found yet, so a row whose NumRiga is 0 is
                ' never picked and gets no checkbox.
                If nMin = 0 Or oRiga.NumRiga < nMin Then
                    If oInserite.Contains(oRiga.NumRiga.ToString) = False Then
                        nMin = oRiga.NumRiga
                    End If
                End If
            Next
            If nMin > 0 Then
                oInserite.Add(nMin, nMin.ToString)
                For Each oRiga In oRighe
                    If oRiga.NumRiga = nMin Then
                        oChkBox = New ClassiInterfaccia.clsBoxCheckBox
                        ' Tag keeps the real row number used on save, while Text shows only the
                        ' row's ordinal position in the list.
                        oChkBox.Tag = oRiga.NumRiga
                        oChkBox.Text = j.ToString
                        oChkBox.CheckAlign = Drawing.ContentAlignment.MiddleLeft
                        oChkBox.TextAlign = Drawing.ContentAlignment.MiddleRight
                        oChkBox.MinimumSize = New Drawing.Size(10, 50)

                        ' Se stiamo visualizzando la riga selezionata la settiamo a checked
                        If oRiga.NumRiga = NumRiga Then
                            oChkBox.Checked = True
                        ElseIf cDescVariantiRigaSelezionata = DescVariantiNumRiga(oRiga.NumRiga) Then
                            oChkBox.Checked = True
                        End If

                        pnlRigheCheckedInside.Controls.Add(oChkBox)
                        InitHandlerCheckRighe(oChkBox)
                        ' Docking to Top and then calling BringToFront places each new box below
                        ' those already docked, so the ordinals read 1, 2, 3 downwards.
                        oChkBox.Dock = DockStyle.Top
                        oChkBox.Visible = True
                        oChkBox.BringToFront()
                        Exit For
                    End If
                Next
            End If
        Next

        ' The check-list scroll bar is refreshed only after all boxes exist, so its range covers
        ' all of them.
        ClsEvoVScrollbarCheck.RefreshBar()
    End Sub

    ' Prepara i Pannelli Add/Remove al loro stato di coazione iniziale
    Private Sub SetPanels()
        ' Both pages fill the same area and only one is visible at a time. Sizes are set before
        ' the scroll bars are bound to their containers.
        pnlADD.Dock = DockStyle.Fill
        pnlDEL.Dock = DockStyle.Fill
        pnlADD.Visible = True
        pnlDEL.Visible = False
        AdjustSizePanels()
        InitScrollVariantiSourceTarget()
        ViewAdd = True
    End Sub

    ' Gestisce un Corretto Ridimensionamento dei Pannelli Add/Remove
    Private Sub pnlMainItems_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlMainItems.SizeChanged
        AdjustSizePanels()
    End Sub
    Private Sub AdjustSizePanels()
        ' Half of pnlMainItems goes to each side, and each source panel loses the width of its
        ' scroll bar. For a width of 800 and a 20-wide bar, lPos is 400 and pnlADD_SOURCE_MAIN is
        ' 380 wide.
        Dim lPos As Single = pnlMainItems.Width / 2
        btnViewADD.Width = lPos
        pnlADD_SOURCE_MAIN.Width = (lPos - VScrollADD_SOURCE.Width)

        pnlDEL_SOURCE_MAIN.Width = (lPos - VScrolDEL_SOURCE.Width)

        ' The inner panels are capped at their container's width, while the 100000 height lets
        ' them grow downwards; the scroll handlers then shift them up and down.
        pnlADD_SOURCE.MaximumSize = New Size(pnlADD_SOURCE_MAIN.Width, 100000)
        pnlADD_TARGET.MaximumSize = New Size(pnlADD_TARGET_MAIN.Width, 100000)
        pnlDEL_SOURCE.MaximumSize = New Size(pnlDEL_SOURCE_MAIN.Width, 100000)
        pnlDEL_TARGET.MaximumSize = New Size(pnlDEL_TARGET_MAIN.Width, 100000)
    End Sub

    Private Sub InitHandlerCheckRighe(ByVal oChkBox As ClassiInterfaccia.clsBoxCheckBox)
        AddHandler oChkBox.Click, AddressOf CaptureCheckRigheClick
    End Sub

    ''' <summary>
    ''' Each click flips Checked on the box that raised it. Any exception, such as a sender of
    ''' another type, is swallowed.
    ''' </summary>
    Private Sub CaptureCheckRigheClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oChkBox As ClassiInterfaccia.clsBoxCheckBox = sender
            oChkBox.Checked = Not (oChkBox.Checked)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each scroll bar is bound to the container it scrolls, and its ValueChanged event moves the
    ''' matching inner panel. RefreshBar is called only after binding.
    ''' </summary>
    Private Sub InitScrollVariantiSourceTarget()
        VScrollADD_SOURCE.Contaniner = Me.pnlADD_SOURCE_MAIN
        VScrollADD_TARGET.Contaniner = Me.pnlADD_TARGET_MAIN
        VScrolDEL_SOURCE.Contaniner = Me.pnlDEL_SOURCE_MAIN
        VScrollDEL_TARGET.Contaniner = Me.pnlDEL_TARGET_MAIN

        AddHandler VScrollADD_SOURCE.ValueChanged, AddressOf CaptureScrollBarADDSOURCE
        AddHandler VScrollADD_TARGET.ValueChanged, AddressOf CaptureScrollBarADDTARGET
        AddHandler VScrolDEL_SOURCE.ValueChanged, AddressOf CaptureScrollBarDELSOURCE
        AddHandler VScrollDEL_TARGET.ValueChanged, AddressOf CaptureScrollBarDELTARGET

        VScrollADD_SOURCE.RefreshBar()
        VScrollADD_TARGET.RefreshBar()
        VScrolDEL_SOURCE.RefreshBar()
        VScrollDEL_TARGET.RefreshBar()
    End Sub

    ''' <summary>
    ''' Moving the inner panel up by Value scrolls its content: a Value of 120 sets Top to -120,
    ''' which hides the first 120 pixels.
    ''' </summary>
    Private Sub CaptureScrollBarADDSOURCE(ByVal Value As Single)
        pnlADD_SOURCE.Top = -Value
    End Sub

    Private Sub CaptureScrollBarADDTARGET(ByVal Value As Single)
        pnlADD_TARGET.Top = -Value
    End Sub

    Private Sub CaptureScrollBarDELSOURCE(ByVal Value As Single)
        pnlDEL_SOURCE.Top = -Value
    End Sub

    Private Sub CaptureScrollBarDELTARGET(ByVal Value As Single)
        pnlDEL_TARGET.Top = -Value
    End Sub

    ''' <summary>
    ''' Write-only switch between the additions page (True) and the removals page (False). The
    ''' button for the visible page gets the flat shape and the other gets the rounded one.
    ''' </summary>
    Private WriteOnly Property ViewAdd() As Boolean
        Set(ByVal value As Boolean)
            pnlADD.Visible = value
            pnlDEL.Visible = Not value
            btnViewADD.VisualInternalStyle = IIf(value, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WinFlatShape, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRectShape)
            btnViewDEL.VisualInternalStyle = IIf(Not value, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.WinFlatShape, ClassiInterfaccia.clsBoxButton.DefVisualInternalStyle.RoundRectShape)
        End Set
    End Property

    Private Sub btnViewADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewADD.Click
        ViewAdd = True
    End Sub

    Private Sub btnViewDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewDEL.Click
        ViewAdd = False
    End Sub

    ''' <summary>
    ''' Overload that unpacks an article into its id and description.
    ''' </summary>
    Private Sub InsertButtonVariante(ByVal oArticoloVariante As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Tipo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante, ByVal lInSource As Boolean)
        InsertButtonVariante(oArticoloVariante.IdArticolo, oArticoloVariante.Descr, Tipo, lInSource)
    End Sub
    ''' <summary>
    ''' Routes the new button by Tipo and InSource: an addition goes to pnlADD_SOURCE or
    ''' pnlADD_TARGET, and a removal goes to pnlDEL_SOURCE or pnlDEL_TARGET. The Click handler
    ''' attached here is the one DeleteButtonVariante detaches.
    ''' </summary>
    Private Sub InsertButtonVariante(ByVal IdArticoloVariante As Long, ByVal DescrVariante As String, ByVal Tipo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante, ByVal lSource As Boolean)

        Dim oBtn As New clsButtonVariante(IdArticoloVariante, DescrVariante, Tipo, lSource)
        If oBtn.Tipo = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta Then
            If oBtn.InSource Then
                pnlADD_SOURCE.Controls.Add(oBtn)
            Else
                pnlADD_TARGET.Controls.Add(oBtn)
            End If
        ElseIf oBtn.Tipo = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InRimozione Then
            If oBtn.InSource Then
                pnlDEL_SOURCE.Controls.Add(oBtn)
            Else
                pnlDEL_TARGET.Controls.Add(oBtn)
            End If
        End If

        oBtn.Visible = True
        oBtn.BringToFront()
        AddHandlerButtonVariante(oBtn)
    End Sub

    ''' <summary>
    ''' Looks up the same panel InsertButtonVariante chose, which holds because Tipo and InSource
    ''' are not changed after creation in this form. The handler is removed first so the button
    ''' cannot fire again.
    ''' </summary>
    Private Sub DeleteButtonVariante(ByVal oBtn As clsButtonVariante)
        RemoveHandlerButtonVariante(oBtn)
        If oBtn.Tipo = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta Then
            If oBtn.InSource Then
                pnlADD_SOURCE.Controls.Remove(oBtn)
            Else
                pnlADD_TARGET.Controls.Remove(oBtn)
            End If
        ElseIf oBtn.Tipo = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InRimozione Then
            If oBtn.InSource Then
                pnlDEL_SOURCE.Controls.Remove(oBtn)
            Else
                pnlDEL_TARGET.Controls.Remove(oBtn)
            End If
        End If
        ' Released after the click that removed it has finished its own handling.
        Me.BeginInvoke(New MethodInvoker(AddressOf oBtn.Dispose))
    End Sub

    Private Sub AddHandlerButtonVariante(ByVal oButton As Windows.Forms.Control)
        AddHandler oButton.Click, AddressOf CaptureVarianteClick
    End Sub

    Private Sub RemoveHandlerButtonVariante(ByVal oButton As Windows.Forms.Control)
        RemoveHandler oButton.Click, AddressOf CaptureVarianteClick
    End Sub

    ''' <summary>
    ''' Values are copied before DeleteButtonVariante because the button is then scheduled for
    ''' disposal. The replacement keeps Tipo, so a variant only moves between source and target
    ''' within the same page. Exceptions are swallowed, so a failed move leaves the labels
    ''' unchanged.
    ''' </summary>
    Private Sub CaptureVarianteClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim oBtn As clsButtonVariante = Nothing

        Try
            oBtn = sender
            Dim Id As Long = oBtn.IdArticolo
            Dim Descr As String = oBtn.Descr
            Dim Tipo As ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante = oBtn.Tipo
            Dim lInSource As Boolean = oBtn.InSource
            DeleteButtonVariante(oBtn)
            InsertButtonVariante(Id, Descr, Tipo, Not lInSource)

            ' Dopo lo spostamento della variante => Aggiorna la Descrizione delle Varianti
            ' della riga selezionata
            RefreshDescrVarianti()

        Catch ex As Exception

        End Try
    End Sub

    ' Aggiorna le Varianti sulla Riga Selezionata
    Private Sub RefreshDescrVarianti()
        ' Rebuilds both labels from the target panels in their control order, using the same "+ X,
        ' + Y" and "- X" format as DescVariantiNumRiga. The labels therefore show the pending
        ' selection rather than what is saved in the document.
        Dim oBtn As clsButtonVariante = Nothing
        Dim cDescrVarianti As String = ""

        cDescrVarianti = ""
        For Each oBtn In pnlADD_TARGET.Controls
            If (cDescrVarianti.Trim <> "") Then cDescrVarianti = cDescrVarianti & ", "
            cDescrVarianti = cDescrVarianti & "+ " & oBtn.Descr
        Next
        lblVariantiADD.Text = cDescrVarianti

        cDescrVarianti = ""
        For Each oBtn In pnlDEL_TARGET.Controls
            If (cDescrVarianti.Trim <> "") Then cDescrVarianti = cDescrVarianti & ", "
            cDescrVarianti = cDescrVarianti & "- " & oBtn.Descr
        Next
        lblVariantiREMOVE.Text = cDescrVarianti
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        ' Abort tells the caller that nothing was saved, and the form is closed and disposed at
        ' once.
        DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        ' The dialog stays open when AggiornaDocumento fails, and it returns OK only after a
        ' successful update.
        If AggiornaDocumento() Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A variant counts as still applied when its id is in either target panel. Every other variant
    ''' row of a checked row is removed on save.
    ''' </summary>
    Private Function VarianteValida(ByVal IdArticoloVariante As Long) As Boolean
        For Each oBtn As clsButtonVariante In pnlADD_TARGET.Controls
            If oBtn.IdArticolo = IdArticoloVariante Then
                Return True
            End If
        Next

        For Each oBtn As clsButtonVariante In pnlDEL_TARGET.Controls
            If oBtn.IdArticolo = IdArticoloVariante Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Function AggiornaDocumento() As Boolean
        ' For each checked row (its NumRiga is in the checkbox Tag), first removes variant rows no
        ' longer in any target panel, then adds with quantity 1 each target variant whose article
        ' is not yet among the group rows. Additions are looked up in Articolo.VariantiInAggiunta
        ' and removals in VariantiInRimozione, keyed by the id as a string. Any exception returns
        ' False, and rows handled before it keep their changes.
        Dim oChkBox As ClassiInterfaccia.clsBoxCheckBox = Nothing
        Dim oRigheGruppo As Collection = Nothing
        Dim lInserted As Boolean = True

        Try
            oChkBox = Nothing
            oRigheGruppo = Nothing
            For Each oChkBox In pnlRigheCheckedInside.Controls
                If oChkBox.Checked Then
                    ' The group rows are read once, before the removals, and the same collection
                    ' is used for the presence checks below. A removed row cannot match there,
                    ' because its id is not in any target panel.
                    oRigheGruppo = DocumentoOrdine.GetRigheGruppoNumRiga(IdGruppo, oChkBox.Tag, True)
                    ' Aggiorna le Righe dove è già stata inserita la Varianti
                    ' Ovvero assume che la StessaVariante non può essere Applicata piu volte su
                    ' La Medesima Riga...
                    For Each oRigaGruppo As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigheGruppo
                        If VarianteValida(oRigaGruppo.Articolo.IdArticolo) = False Then
                            DocumentoOrdine.RemoveVariante(oRigaGruppo)
                        End If
                    Next

                    lInserted = False
                    ' Inserisce le Varianti in List
                    For Each oBtn As clsButtonVariante In pnlADD_TARGET.Controls
                        lInserted = False
                        For Each oRigaGruppo As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigheGruppo
                            If oRigaGruppo.Articolo.IdArticolo = oBtn.IdArticolo Then
                                lInserted = True
                                Exit For
                            End If
                        Next
                        If lInserted = False Then
                            DocumentoOrdine.AggiungiVariante(IdGruppo, oChkBox.Tag, Articolo.VariantiInAggiunta(oBtn.IdArticolo.ToString), 1)
                        End If
                    Next

                    For Each oBtn As clsButtonVariante In pnlDEL_TARGET.Controls
                        lInserted = False
                        For Each oRigaGruppo As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigheGruppo
                            If oRigaGruppo.Articolo.IdArticolo = oBtn.IdArticolo Then
                                lInserted = True
                                Exit For
                            End If
                        Next
                        If lInserted = False Then
                            DocumentoOrdine.AggiungiVariante(IdGruppo, oChkBox.Tag, Articolo.VariantiInRimozione(oBtn.IdArticolo.ToString), 1)
                        End If
                    Next

                End If
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

End Class
End Namespace
