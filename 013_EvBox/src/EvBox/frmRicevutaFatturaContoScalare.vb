' Lets the user split a bill total across several rows, each row being one document to issue, and
' hands the chosen rows back to the caller. Each row is a Panel whose Tag holds a
' clsPanelRigaScalare with an amount, a document type code, an index and a payment mode. The
' trailing row (oLastPanel) is left out of the balance; once it is selected while the balance is
' positive, it takes the balance and a new trailing row is appended. Selecting a row loads its
' amount into UsrCalculator, whose updates flow back into that row, and loads the payment modes
' allowed for its document type into UsrModPag. On OK, Salva asks for confirmation when the
' balance isn't zero, then copies the billable rows into ListaDocumenti, keyed by row index.
#Region " Imports "


#End Region

Namespace EvBox
Public Class frmRicevutaFatturaContoScalare
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' The person count arrives as Long but is stored in a Decimal field. Zero persons means no
    ''' automatic split is done when the form is shown.
    ''' </summary>
    Public Sub New(ByVal nTotaleDaPagare As Decimal, ByVal lPreconto As Boolean, ByVal lScontrino As Boolean, ByVal lRicevuta As Boolean, ByVal lFattura As Boolean, ByVal Connection As Priradex.Data.IConnection, ByVal oListModPagClientPc As Collection, _
                        ByVal nContoPerPersona_NUMERO_PERSONE As Long, ByVal nContoPerPersona_VAL_PER_PERSONA As Decimal, ByVal nContoPerPersona_VAL_RIMANENZA As Decimal)


        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Totale = nTotaleDaPagare
        ' These flags decide which document checkboxes AddRiga enables in each row, and the
        ' fallback order GetLastTipDoc uses.
        PreContoDisponibile = lPreconto
        ScontrinoDisponibile = lScontrino
        RicevutaDisponibile = lRicevuta
        FatturaDisponibile = lFattura
        ' The connection is only used by SetModPagPanel to load the payment conditions of each
        ' document type.
        oConnection = Connection
        Me.oListModPagClientPc = oListModPagClientPc

        'Configurazione eventi
        AddHandler UsrCalculator.RowUpdatedToDisplay, AddressOf Me.CaptureRowUpdatedToDisplay
        AddHandler UsrModPag.ModPagSelected, AddressOf Me.CaptureModPagSelected

        'Configurazione sistema divisione importo
        Me.nContoPerPersona_NUMERO_PERSONE = nContoPerPersona_NUMERO_PERSONE
        Me.nContoPerPersona_VAL_PER_PERSONA = nContoPerPersona_VAL_PER_PERSONA
        Me.nContoPerPersona_VAL_RIMANENZA = nContoPerPersona_VAL_RIMANENZA
    End Sub

    ''' <summary>
    ''' Bill total. Write it through Totale so that lblValTotale stays in step.
    ''' </summary>
    Private nTotale As Decimal = 0
    ''' <summary>
    ''' Row that currently receives keypad input and payment mode choices. Assign it through
    ''' PanelSelected, never directly, so that highlighting and side effects run.
    ''' </summary>
    Private oPanelSelected As Panel = Nothing
    ''' <summary>
    ''' Newest row appended by AddRiga. Saldo skips it, so it stands for "whatever is still
    ''' unassigned".
    ''' </summary>
    Private oLastPanel As Panel = Nothing

    Private PreContoDisponibile As Boolean = False
    Private ScontrinoDisponibile As Boolean = False
    Private RicevutaDisponibile As Boolean = False
    Private FatturaDisponibile As Boolean = False

    ''' <summary>
    ''' Filled only by Salva. Until then it stays an empty SortedList, so ListaDocumenti never
    ''' returns Nothing.
    ''' </summary>
    Private oListaDocumenti As New System.Collections.SortedList
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private oListModPagClientPc As Collection

    Private nContoPerPersona_NUMERO_PERSONE As Decimal
    Private nContoPerPersona_VAL_PER_PERSONA As Decimal
    Private nContoPerPersona_VAL_RIMANENZA As Decimal

    Private Sub frmRicevutaFatturaContoScalare_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' With no split requested, one row is created and selected. Because it is the trailing
        ' row, selecting it makes it take the full total, and another trailing row is added.
        If nContoPerPersona_NUMERO_PERSONE = 0 Then

            AddRiga()

            ' Finds the lowest TabIndex among the rows. Row ids start at 1, so 0 means no row was
            ' found.
            Dim nMin As Long = 0
            For Each oRiga As Panel In Me.panelItems.Controls
                If nMin = 0 OrElse oRiga.TabIndex < nMin Then
                    nMin = oRiga.TabIndex
                End If
            Next

            If nMin > 0 Then
                For Each oRiga As Panel In Me.panelItems.Controls
                    If oRiga.TabIndex = nMin Then
                        Me.PanelSelected = oRiga
                        Exit For
                    End If
                Next
            End If

            Exit Sub
        End If

        ' Creates the first trailing row. Then one pass per person selects the highest-indexed
        ' row, which is always the trailing one. The setter fills it with the balance and appends
        ' a new row, and the pass then overwrites that amount with the per-person value.
        Dim nPersone As Long = nContoPerPersona_NUMERO_PERSONE

        AddRiga()

        ' Example with total 100 split among 3 persons at 33.33 each with a remainder of 0.01. Row
        ' 1 is set to 33.33, then row 2 to 33.33, then row 3 to 33.34. That leaves row 4 trailing
        ' and the balance at 0.
        While nPersone > 0
            Dim nMax As Long = 0
            For Each oRiga As Panel In Me.panelItems.Controls
                If nMax = 0 OrElse oRiga.TabIndex > nMax Then
                    nMax = oRiga.TabIndex
                End If
            Next

            If nMax > 0 Then
                For Each oRiga As Panel In Me.panelItems.Controls
                    If oRiga.TabIndex = nMax Then
                        ' Selection happens first because the setter appends the next trailing
                        ' row. PanelSelected stays on this row afterwards, so the label lookup
                        ' below still finds this row's label.
                        Me.PanelSelected = oRiga

                        If Me.PanelSelected Is Nothing Then
                            Exit For
                        End If

                        Dim oLabel As Label = GetLabelPrezzoSelected()


                        If oLabel Is Nothing Then
                            Exit For
                        End If

                        Try
                            ' The remainder goes only to the last pass, when nPersone is 1, so the
                            ' rows add back up to the full total.
                            Dim nImporto As Decimal = nContoPerPersona_VAL_PER_PERSONA + IIf(nPersone = 1, nContoPerPersona_VAL_RIMANENZA, 0)

                            oLabel.Text = nImporto.ToString("#,##0.00")

                            CType(Me.oPanelSelected.Tag, clsPanelRigaScalare).Valore = nImporto
                            ' Reading Saldo only refreshes lblValSaldo. The local value itself is
                            ' not used.
                            Dim nSaldo As Decimal = Me.Saldo
                        Catch ex As Exception

                        End Try
                        Exit For
                    End If
                Next
            End If
            nPersone -= 1
        End While

    End Sub

#Region " Propriety "

    Private Property Totale() As Decimal
        Get
            ' Every other amount in the form is measured against this total.
            Return Me.nTotale
        End Get
        Set(ByVal nValue As Decimal)
            Me.nTotale = nValue
            Me.lblValTotale.Text = Me.nTotale.ToString("#,##0.00")
        End Set
    End Property


    Private ReadOnly Property Saldo() As Decimal
        Get
            ' Balance = total minus the amounts of the rows, skipping the trailing row and any row
            ' marked "N". For example, with a total of 100, rows of 30 (R) and 20 (N), and a
            ' trailing row of 50, the balance is 70.
            Dim nSaldo As Decimal = Me.nTotale

            For Each oRiga As Panel In Me.panelItems.Controls
                If Not Me.oLastPanel Is Nothing AndAlso oLastPanel.Equals(oRiga) Then Continue For
                Dim oContent As clsPanelRigaScalare = CType(oRiga.Tag, clsPanelRigaScalare)
                ' Rows set to "non fatturare" never reduce the balance. Their amount is kept in
                ' the Tag, but Salva also drops them.
                If oContent.TipDoc = "N" Then Continue For
                nSaldo -= oContent.Valore
            Next

            ' This getter also writes to lblValSaldo. Several callers read Saldo just for this
            ' refresh.
            Me.lblValSaldo.Text = nSaldo.ToString("#,##0.00")


            Return nSaldo
        End Get
    End Property

#End Region

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Salva sets DialogResult only when the user goes ahead. If the user declines a warning,
        ' the form stays open.
        Salva()
    End Sub

    Private Sub btnABORT_Click(sender As Object, e As System.EventArgs) Handles btnABORT.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Public Sub AddRiga()
        ' Every new row starts with the "non fatturare" document type. A real type comes later
        ' from the user's click or from GetLastTipDoc.
        Dim nDefPrevistaDocumento As String = "N"

        Dim oPanel As New Panel

        ' The row id is one more than the number of existing rows. Rows are never removed, so ids
        ' run 1, 2, 3 and so on, and each id is also the row's TabIndex, which every lookup in the
        ' form uses.
        Dim nID As Long = Me.panelItems.Controls.Count + 1
        ' oLastPanel moves to the new row before Saldo is read, so the previous trailing row
        ' now counts toward the balance.
        Me.oLastPanel = oPanel
        ' The row starts with the current balance as its amount. Because the new panel is already
        ' the trailing row, that balance leaves it out.
        Dim oPanelTag As Object = New clsPanelRigaScalare(Me.Saldo, nDefPrevistaDocumento, nID, Nothing)
        Dim nBorderSx As Long = 20

        oPanel.BackColor = Color.WhiteSmoke
        oPanel.Padding = New Padding(2)
        oPanel.Tag = oPanelTag
        oPanel.TabIndex = nID

        Dim oFont As New Font(Me.lblTotale.Font.FontFamily, 9, FontStyle.Bold)

        Dim oXPanel As New Panel

        Dim oRadioPreconto As New ClassiInterfaccia.clsBoxCheckBox
        Dim oRadioScontrino As New ClassiInterfaccia.clsBoxCheckBox
        Dim oRadioRicevuta As New ClassiInterfaccia.clsBoxCheckBox
        Dim oRadioFattura As New ClassiInterfaccia.clsBoxCheckBox

        Dim oRadioNoFatturare As New ClassiInterfaccia.clsBoxCheckBox

        oXPanel.BackColor = Color.Transparent
        oXPanel.BorderStyle = BorderStyle.FixedSingle

        oXPanel.Dock = DockStyle.Left

        ' The checkbox TabIndex values 1 to 5 sit inside the inner panel, so they don't clash with
        ' the label (6) and the button (7). SetModPagPanel and CaptureModPagSelected find the
        ' button by its TabIndex of 7.
        oRadioPreconto.TabIndex = 1
        oRadioPreconto.Enabled = Me.PreContoDisponibile
        oRadioPreconto.Text = "Pre Conto"
        ' The Tag holds the document type code. CaptureRadioCheckChanged copies it into TipDoc,
        ' and the PanelSelected setter compares against it.
        oRadioPreconto.Tag = "P"
        oRadioPreconto.CheckAlign = ContentAlignment.TopCenter
        oRadioPreconto.TextAlign = ContentAlignment.BottomCenter
        oRadioPreconto.Dock = DockStyle.Left
        oRadioPreconto.Font = oFont
        ' Each box is as wide as its measured caption plus a 20-pixel margin.
        oRadioPreconto.Width = (MisuraLarghezza(oRadioPreconto, oRadioPreconto.Text, oRadioPreconto.Font) + nBorderSx)

        oRadioScontrino.TabIndex = 2
        oRadioScontrino.Enabled = Me.ScontrinoDisponibile
        oRadioScontrino.Text = "Scontrino"
        oRadioScontrino.Tag = "S"
        oRadioScontrino.CheckAlign = ContentAlignment.TopCenter
        oRadioScontrino.TextAlign = ContentAlignment.BottomCenter
        oRadioScontrino.Dock = DockStyle.Left
        oRadioScontrino.Font = oFont
        oRadioScontrino.Width = (MisuraLarghezza(oRadioScontrino, oRadioScontrino.Text, oRadioScontrino.Font) + nBorderSx)


        oRadioRicevuta.TabIndex = 3
        oRadioRicevuta.Enabled = Me.RicevutaDisponibile
        oRadioRicevuta.Text = "Ricevuta"
        oRadioRicevuta.Tag = "R"
        oRadioRicevuta.Dock = DockStyle.Left
        oRadioRicevuta.CheckAlign = ContentAlignment.TopCenter
        oRadioRicevuta.TextAlign = ContentAlignment.BottomCenter
        oRadioRicevuta.Font = oFont
        oRadioRicevuta.Width = (MisuraLarghezza(oRadioRicevuta, oRadioRicevuta.Text, oRadioRicevuta.Font) + nBorderSx)


        oRadioFattura.TabIndex = 4
        oRadioFattura.Enabled = Me.FatturaDisponibile
        oRadioFattura.Text = "Fattura"
        oRadioFattura.Tag = "F"
        oRadioFattura.Dock = DockStyle.Left
        oRadioFattura.CheckAlign = ContentAlignment.TopCenter
        oRadioFattura.TextAlign = ContentAlignment.BottomCenter
        oRadioFattura.Font = oFont
        oRadioFattura.Width = (MisuraLarghezza(oRadioFattura, oRadioFattura.Text, oRadioFattura.Font) + nBorderSx)


        ' This box is never disabled, unlike the four document boxes whose Enabled comes from the
        ' availability flags.
        oRadioNoFatturare.TabIndex = 5
        oRadioNoFatturare.Text = "non fatturare"
        oRadioNoFatturare.Tag = "N"
        oRadioNoFatturare.Dock = DockStyle.Left
        oRadioNoFatturare.CheckAlign = ContentAlignment.TopCenter
        oRadioNoFatturare.TextAlign = ContentAlignment.BottomCenter
        oRadioNoFatturare.Font = oFont
        oRadioNoFatturare.Width = (MisuraLarghezza(oRadioNoFatturare, oRadioNoFatturare.Text, oRadioNoFatturare.Font) + nBorderSx)


        oXPanel.Controls.Add(oRadioFattura)
        oRadioFattura.Visible = True

        oXPanel.Controls.Add(oRadioRicevuta)
        oRadioRicevuta.Visible = True

        oXPanel.Controls.Add(oRadioScontrino)
        oRadioScontrino.Visible = True

        oXPanel.Controls.Add(oRadioPreconto)
        oRadioPreconto.Visible = True

        oXPanel.Controls.Add(oRadioNoFatturare)
        oRadioNoFatturare.Visible = True
        oRadioNoFatturare.BringToFront()

        ' The inner panel width adds up the four document boxes plus horizontal padding.
        oXPanel.Width = (oRadioPreconto.Width + oRadioScontrino.Width + oRadioRicevuta.Width + oRadioFattura.Width) + oXPanel.Padding.Horizontal

        oPanel.Controls.Add(oXPanel)
        oXPanel.Visible = True

        Dim oPrezzo As New Label
        Dim oModPag As New ClassiInterfaccia.clsBoxButton

        oPrezzo.TabIndex = 6
        oPrezzo.AutoSize = False
        oPrezzo.Font = New Font(lblTotale.Font.FontFamily, 10, FontStyle.Bold)

        oPrezzo.BorderStyle = BorderStyle.Fixed3D
        oPrezzo.BackColor = Color.Transparent
        oPrezzo.ForeColor = Color.Black
        oPrezzo.TextAlign = ContentAlignment.MiddleRight

        ' The label shows the row's starting amount, the same balance just stored in its Tag, as
        ' plain text before any keypad edit formats it.
        oPrezzo.Text = Me.Saldo
        oPrezzo.Dock = DockStyle.Fill

        ' The price label fills the space left between the checkbox panel and the button. Its
        ' width is measured from a sample amount.
        oPrezzo.Width = (MisuraLarghezza(oPrezzo, "000.000,00", oPrezzo.Font) + nBorderSx)

        oPanel.Controls.Add(oPrezzo)
        oPrezzo.Visible = True

        oModPag.TabIndex = 7
        oModPag.Font = oFont
        oModPag.Text = "Nessuno"
        oModPag.Dock = DockStyle.Right

        oPanel.Controls.Add(oModPag)
        oModPag.Visible = True
        ' The button is sized to fit 20 characters so that payment mode descriptions fit.
        oModPag.Width = (MisuraLarghezza(oModPag, "0".PadRight(20, "0"c), oModPag.Font) + nBorderSx)

        oPanel.Width = Me.panelItemMain.Width - 6
        oPanel.Height = 50

        Me.panelItems.Controls.Add(oPanel)
        oPanel.Visible = True

        ' The container grows so the bottom of the newest row stays inside it.
        If Me.panelItems.Height < oPanel.Bottom Then
            Me.panelItems.Height = oPanel.Bottom + 1
        End If

        If nDefPrevistaDocumento = "P" Then
            oRadioPreconto.Checked = True
        ElseIf nDefPrevistaDocumento = "S" Then
            oRadioScontrino.Checked = True
        ElseIf nDefPrevistaDocumento = "R" Then
            oRadioRicevuta.Checked = True
        ElseIf nDefPrevistaDocumento = "F" Then
            oRadioFattura.Checked = True
        ElseIf nDefPrevistaDocumento = "N" Then
            oRadioNoFatturare.Checked = True
        Else
            oRadioRicevuta.Checked = True
        End If

        ' All five boxes share one handler. It finds the row through the parents of the clicked
        ' box.
        AddHandler oRadioPreconto.Click, AddressOf CaptureRadioCheckChanged
        AddHandler oRadioScontrino.Click, AddressOf CaptureRadioCheckChanged
        AddHandler oRadioRicevuta.Click, AddressOf CaptureRadioCheckChanged
        AddHandler oRadioFattura.Click, AddressOf CaptureRadioCheckChanged
        AddHandler oRadioNoFatturare.Click, AddressOf CaptureRadioCheckChanged

        AddHandler oPrezzo.Click, AddressOf CaptureLabelvaloreClick
        AddHandler oModPag.Click, AddressOf CaptureButtonMopdPagClick

        ' Pumps pending messages so the new row is laid out and painted before the caller goes on.
        ' During the per-person split in Shown, this runs once per person.
        My.Application.DoEvents()
    End Sub

    Private Function MisuraLarghezza(ByVal oCtrl As Control, ByVal sTesto As String, ByVal oFnt As Font) As Integer
        ' Gets the text width in pixels at the given font on the control's own graphics surface.
        ' ToSize truncates the fraction, and Using releases the Graphics.
        Using g As Graphics = oCtrl.CreateGraphics
            Return g.MeasureString(sTesto, oFnt).ToSize.Width
        End Using
    End Function

    Private Sub SetModPagPanel(ByVal oParentMain As Panel)
        Dim oContent As clsPanelRigaScalare = CType(oParentMain.Tag, clsPanelRigaScalare)
        ' Loads into UsrModPag the payment conditions of the document type matching the row's
        ' code. An unknown code other than "N" falls back to the immediate invoice type, and "N"
        ' loads nothing.
        If oContent.TipDoc = "P" Then
            Me.UsrModPag.SetCondPag(New ClassiArticolo.ClassiArticoli.clsTipoDocumento(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO, oConnection).CondPag, oConnection, oListModPagClientPc)

        ElseIf oContent.TipDoc = "S" Then
            Me.UsrModPag.SetCondPag(New ClassiArticolo.ClassiArticoli.clsTipoDocumento(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoScontrinoNORMALE, oConnection).CondPag, oConnection, oListModPagClientPc)

        ElseIf oContent.TipDoc = "R" Then
            Me.UsrModPag.SetCondPag(New ClassiArticolo.ClassiArticoli.clsTipoDocumento(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE, oConnection).CondPag, oConnection, oListModPagClientPc)

        ElseIf oContent.TipDoc = "F" Then
            Me.UsrModPag.SetCondPag(New ClassiArticolo.ClassiArticoli.clsTipoDocumento(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, oConnection).CondPag, oConnection, oListModPagClientPc)

        ElseIf oContent.TipDoc <> "N" Then
            Me.UsrModPag.SetCondPag(New ClassiArticolo.ClassiArticoli.clsTipoDocumento(ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, oConnection).CondPag, oConnection, oListModPagClientPc)
        End If

        Dim oBtn As ClassiInterfaccia.clsBoxButton = Nothing
        Try

            ' The row's payment button is the child whose TabIndex is 7, as set by AddRiga.
            For Each oCtrl As Control In oParentMain.Controls
                If oCtrl.TabIndex = 7 Then
                    oBtn = oCtrl
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        oBtn.Text = "Nessuno"
        oBtn.Enabled = False
        ' A row that won't be invoiced keeps no payment mode and its button stays disabled.
        If oContent.TipDoc = "N" Then 'No dettaglio ricevuta on non fatturare
            oContent.ModPag = Nothing
            oBtn.Text = "Nessuno"
            oBtn.Enabled = False

        Else

            If Not oBtn Is Nothing Then

                ' A mode chosen earlier survives only if it is still enabled for the new document
                ' type, for example after the user switches the row from receipt to invoice.
                If Not oContent.ModPag Is Nothing Then
                    Dim bChainOK As Boolean = False
                    If Me.UsrModPag.CountModPagEnabled > 0 Then
                        For Each oModPag As ClassiArticolo.ClassiArticoli.clsModPag In Me.UsrModPag.GetAllModPagEnabled
                            If oModPag.Equals(oContent.ModPag) Then
                                bChainOK = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not bChainOK Then
                        oContent.ModPag = Nothing
                    End If

                End If

                If oContent.ModPag Is Nothing Then
                    ' With several modes enabled, the standard mode is preselected. With exactly
                    ' one, that mode is applied and there is nothing to choose.
                    If Me.UsrModPag.CountModPagEnabled > 1 Then
                        If Not Me.UsrModPag.GetStandardModPagEnabled Is Nothing Then
                            oContent.ModPag = Me.UsrModPag.GetStandardModPagEnabled
                            oBtn.Text = oContent.ModPag.Descr
                        End If
                    ElseIf Not Me.UsrModPag.GetSingleModPagEnabled Is Nothing Then
                        oContent.ModPag = Me.UsrModPag.GetSingleModPagEnabled
                        oBtn.Text = oContent.ModPag.Descr
                        oBtn.Enabled = False
                    End If
                End If

                If Not oContent.ModPag Is Nothing Then
                    oBtn.Text = oContent.ModPag.Descr
                    ' The button is clickable only when there is more than one enabled mode to
                    ' choose from.
                    oBtn.Enabled = Me.UsrModPag.CountModPagEnabled > 1
                Else
                    oBtn.Text = "Nessuno"
                    oBtn.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the type code of the highest-indexed row that is not "N", so a new trailing row
    ''' inherits the type of the last real document. With no such row, it falls back in this order:
    ''' R, then S, F, P, and finally N, based on availability.
    ''' </summary>
    Private Function GetLastTipDoc() As String
        Dim sTD As String = ""
        Dim nLast As Long

        If Me.panelItems.Controls.Count > 0 Then
            nLast = 0
            For Each oPanel As Panel In Me.panelItems.Controls
                If oPanel.TabIndex > nLast AndAlso CType(oPanel.Tag, clsPanelRigaScalare).TipDoc <> "N" Then
                    nLast = oPanel.TabIndex
                    sTD = CType(oPanel.Tag, clsPanelRigaScalare).TipDoc
                End If
            Next
        End If

        If sTD = "" Then
            If Me.RicevutaDisponibile Then
                sTD = "R"
            ElseIf Me.ScontrinoDisponibile Then
                sTD = "S"
            ElseIf Me.FatturaDisponibile Then
                sTD = "F"
            ElseIf Me.PreContoDisponibile Then
                sTD = "P"
            Else
                sTD = "N"
            End If
        End If

        Return sTD
    End Function


    Private Sub CaptureLabelvaloreClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The label sits directly on the row panel, so its Parent is the row.
            Dim oPanel As Panel = CType(CType(sender, Label).Parent, Panel)
            Dim oContent As clsPanelRigaScalare = CType(oPanel.Tag, clsPanelRigaScalare)
            Me.PanelSelected = oPanel
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CaptureButtonMopdPagClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim oPanel As Panel = CType(CType(sender, ClassiInterfaccia.clsBoxButton).Parent, Panel)

            Dim oContent As clsPanelRigaScalare = CType(oPanel.Tag, clsPanelRigaScalare)
            ' The setter hides UsrModPag, so the picker is reopened below only for rows that will
            ' be invoiced.
            Me.PanelSelected = oPanel

            If oContent.TipDoc <> "N" Then

                Me.UsrModPag.CanCloseModPag = True
                Me.UsrModPag.Location = New Point(0, 0)
                ' The picker is sized to the client area of panelButtons minus its padding, and
                ' placed at the top-left corner.
                Me.UsrModPag.SetModPagHeight(Me.panelButtons.ClientRectangle.Height - Me.panelButtons.Padding.Vertical)
                Me.UsrModPag.SetModPagWidth(Me.panelButtons.ClientRectangle.Width - Me.panelButtons.Padding.Horizontal)
                Me.UsrModPag.ShowModPag(0, 0)
                Me.UsrModPag.BringToFront()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CaptureModPagSelected(ByVal oModPag As ClassiArticolo.ClassiArticoli.clsModPag)
        ' The picker is hidden before anything else, even when no row is selected to receive the
        ' choice.
        Me.UsrModPag.Visible = False

        If Not Me.PanelSelected Is Nothing Then
            Dim oContent As clsPanelRigaScalare = CType(Me.PanelSelected.Tag, clsPanelRigaScalare)
            oContent.ModPag = oModPag

            Dim oBtn As ClassiInterfaccia.clsBoxButton = Nothing
            Try

                ' No Exit For here, so if several children had TabIndex 7, the last one would be
                ' used. AddRiga creates only one.
                For Each oCtrl As Control In Me.PanelSelected.Controls
                    If oCtrl.TabIndex = 7 Then
                        oBtn = oCtrl
                    End If
                Next
            Catch ex As Exception

            End Try


            If Not oBtn Is Nothing Then

                If Not oContent.ModPag Is Nothing Then
                    oBtn.Text = oContent.ModPag.Descr
                Else
                    oBtn.Text = "Nessuno"
                End If
            End If
        End If
    End Sub

    Private Sub CaptureRadioCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim oRadio As ClassiInterfaccia.clsBoxCheckBox = CType(sender, ClassiInterfaccia.clsBoxCheckBox)
            ' The checkbox lives in the inner panel, which lives in the row panel. So Parent gives
            ' the box group and Parent.Parent gives the row and its Tag.
            Dim oPanel As Panel = CType(oRadio.Parent, Panel)

            Dim oMainPanel As Panel = CType(oPanel.Parent, Panel)

            Dim oContent As clsPanelRigaScalare = CType(oMainPanel.Tag, clsPanelRigaScalare)

            ' A disabled inner panel means its boxes are being set by code, either below or in the
            ' PanelSelected setter, so the click is ignored.
            If oPanel.Enabled = False Then Exit Sub

            ' The panel is disabled while boxes are checked and unchecked, so that the clicked box
            ' ends up the only checked one and its Tag becomes the row's document type.
            If Not oRadio.Checked Then
                oPanel.Enabled = False
                For Each oRadioBox As ClassiInterfaccia.clsBoxCheckBox In oPanel.Controls
                    If oRadioBox.Equals(oRadio) Then
                        oRadio.Checked = True
                        oContent.TipDoc = oRadio.Tag.ToString
                    Else
                        oRadioBox.Checked = False
                    End If
                Next
                oPanel.Enabled = True
            End If

            ' Reselecting the row reloads its payment modes for the new document type. If this is
            ' the trailing row and the balance is positive, it also fills the row and appends a
            ' new one.
            Me.PanelSelected = oMainPanel
        Catch ex As Exception
        End Try
    End Sub


    Private Property PanelSelected() As Panel
        Get
            Return Me.oPanelSelected
        End Get
        Set(ByVal oValue As Panel)

            ' Any change of selection closes the payment picker.
            Me.UsrModPag.Visible = False


            Me.oPanelSelected = oValue
            For Each oPanel As Panel In Me.panelItems.Controls
                ' Only the selected row turns gold, and the keypad is loaded with its amount. All
                ' other rows go back to WhiteSmoke.
                If Me.oPanelSelected Is Nothing OrElse Not oPanel.Equals(Me.oPanelSelected) Then
                    oPanel.BackColor = Color.WhiteSmoke
                ElseIf Not Me.oPanelSelected Is Nothing Then
                    Me.oPanelSelected.BackColor = Color.Gold

                    Me.UsrCalculator.ResetValue()
                    Me.UsrCalculator.SetValue(CType(Me.oPanelSelected.Tag, clsPanelRigaScalare).Valore)
                    Me.UsrCalculator.SelectAllValueOnDisplay()

                End If
            Next

            If Not Me.oPanelSelected Is Nothing Then
                Me.SetModPagPanel(Me.oPanelSelected)
            End If


            If Not Me.oPanelSelected Is Nothing Then

                ' Selecting the trailing row while money is left over turns it into a real
                ' document. It gets the balance and the last used type, and a new trailing row is
                ' appended.
                If Not Me.oLastPanel Is Nothing AndAlso Me.oLastPanel.Equals(Me.oPanelSelected) Then

                    If Saldo > 0 Then
                        Dim oLabelPrezzoSelected As Label = GetLabelPrezzoSelected()
                        Dim oRadioRowSelected As Panel = GetRadioPanelPrezzoSelected()
                        If Not oLabelPrezzoSelected Is Nothing AndAlso Not oRadioRowSelected Is Nothing Then
                            Try
                                oLabelPrezzoSelected.Text = Saldo.ToString("#,##0.00")
                                ' Saldo still skips this row, because oLastPanel only moves inside
                                ' AddRiga. So the amount stored here and the amount loaded into
                                ' the keypad below are the same.
                                CType(Me.oPanelSelected.Tag, clsPanelRigaScalare).Valore = Saldo
                                CType(Me.oPanelSelected.Tag, clsPanelRigaScalare).TipDoc = GetLastTipDoc()
                                ' The inner panel is disabled so that CaptureRadioCheckChanged
                                ' ignores the programmatic check changes.
                                oRadioRowSelected.Enabled = False
                                For Each oRadio As ClassiInterfaccia.clsBoxCheckBox In oRadioRowSelected.Controls
                                    If oRadio.Tag.ToString <> CType(Me.oPanelSelected.Tag, clsPanelRigaScalare).TipDoc Then
                                        oRadio.Checked = False
                                    Else
                                        oRadio.Checked = True
                                        Me.SetModPagPanel(Me.oPanelSelected)
                                    End If
                                Next
                                oRadioRowSelected.Enabled = True

                                Me.UsrCalculator.ResetValue()
                                Me.UsrCalculator.SetValue(Me.Saldo)
                                Me.UsrCalculator.SelectAllValueOnDisplay()

                                AddRiga()

                            Catch ex As Exception

                            End Try
                        End If
                    End If
                End If
            End If

            ' Reading Saldo here only refreshes lblValSaldo after the selection change.
            Dim nSaldo As Decimal = Me.Saldo
        End Set
    End Property

    Private Function GetLabelPrezzoSelected() As Label

        Dim oResLabel As Label = Nothing
        Try
            If Not Me.PanelSelected Is Nothing Then
                For Each oCtrl As Control In Me.PanelSelected.Controls
                    Try
                        ' Returns the first child of the selected row that can be cast to Label.
                        ' Failed casts throw and are caught, so the search moves on to the next
                        ' child.
                        oResLabel = CType(oCtrl, Label)
                        Exit For
                    Catch ex As Exception
                    End Try
                Next
            End If

        Catch ex As Exception
        End Try
        Return oResLabel
    End Function

    Private Function GetRadioPanelPrezzoSelected() As Panel

        Dim oRes As Panel = Nothing
        Try
            If Not Me.PanelSelected Is Nothing Then
                For Each oCtrl As Control In Me.PanelSelected.Controls
                    Try
                        ' Returns the first child of the selected row that can be cast to Panel.
                        ' AddRiga adds the inner checkbox panel first, so that is the one found.
                        oRes = CType(oCtrl, Panel)
                        Exit For
                    Catch ex As Exception
                    End Try
                Next
            End If

        Catch ex As Exception
        End Try
        Return oRes
    End Function

    Private Sub CaptureRowUpdatedToDisplay(ByVal oItem As clsSingleKeyPressed)
        If Not Me.oPanelSelected Is Nothing Then
            Dim oPrezzo As Label = GetLabelPrezzoSelected()
            If Not oPrezzo Is Nothing Then
                Try
                    ' Copies the keypad value into the selected row's label and amount, then reads
                    ' Saldo so lblValSaldo updates as each key is pressed.
                    Dim nCalcVal As Decimal = Me.UsrCalculator.CalcValue


                    oPrezzo.Text = nCalcVal.ToString("#,##0.00")
                    CType(Me.oPanelSelected.Tag, clsPanelRigaScalare).Valore = nCalcVal
                    Dim nSaldo As Decimal = Me.Saldo
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


    Private Sub Salva()
        Dim bContinua As Boolean = False
        ' A negative balance means the rows add up to more than the total, and a positive balance
        ' means part of the total is unassigned. Either case needs a yes from the user, while
        ' exactly zero goes ahead without asking.
        If Me.Saldo < 0 Then
            bContinua = False
            If ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Lista dei conti più alta. Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                bContinua = True
            End If
        ElseIf Me.Saldo > 0 Then
            bContinua = False
            If ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Saldo " & Me.Saldo.ToString("#,##0.00") & " . Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                bContinua = True
            End If
        Else
            bContinua = True
        End If

        If bContinua Then
            'riordino 

            Me.oListaDocumenti = New System.Collections.SortedList
            For Each oRiga As Panel In Me.panelItems.Controls
                Dim nR As Long = 0

                For Each oRiga2 As Panel In Me.panelItems.Controls
                    Dim oDim As clsPanelRigaScalare = CType(oRiga2.Tag, clsPanelRigaScalare)

                    ' Only rows that will be invoiced and have a positive amount are returned. The
                    ' trailing row is still "N" from AddRiga, so it is excluded unless its type
                    ' was changed.
                    If oDim.TipDoc <> "N" AndAlso oDim.Valore > 0 Then
                        If Not Me.oListaDocumenti.ContainsKey(oRiga2.TabIndex) Then
                            If nR = 0 OrElse oRiga2.TabIndex < nR Then
                                nR = oRiga2.TabIndex
                            End If
                        End If
                    End If
                Next

                For Each oRiga2 As Panel In Me.panelItems.Controls
                    Dim oDim As clsPanelRigaScalare = CType(oRiga2.Tag, clsPanelRigaScalare)
                    If oRiga2.TabIndex = nR Then
                        ' Each entry is a fresh clsPanelRigaScalare holding the row's amount,
                        ' type, index and payment mode, keyed by the row index.
                        Me.oListaDocumenti.Add(oRiga2.TabIndex, New clsPanelRigaScalare(oDim.Valore, oDim.TipDoc, oRiga2.TabIndex, oDim.ModPag))
                        Exit For
                    End If
                Next

            Next
        End If

        If bContinua Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Meant to be read after the dialog closes with OK. Keys are row indices in ascending order.
    ''' </summary>
    Public ReadOnly Property ListaDocumenti() As System.Collections.SortedList
        Get
            Return Me.oListaDocumenti
        End Get
    End Property

    ''' <summary>
    ''' Only the colour changes. PanelSelected, the keypad and the payment picker are left as they
    ''' are.
    ''' </summary>
    Public Sub SetPanelSelectedFromExtern(ByVal oRiga As clsPanelRigaScalare)
        For Each oCtrl As Panel In Me.panelItems.Controls
            If oCtrl.TabIndex = oRiga.Index Then
                oCtrl.BackColor = Color.Gold
            Else
                oCtrl.BackColor = Color.WhiteSmoke
            End If
        Next
    End Sub

    ''' <summary>
    ''' Highlights the row whose TabIndex matches oRiga.Index and draws it into a new bitmap the
    ''' size of the row. The result is Nothing when no row matches or drawing fails.
    ''' </summary>
    Public Function PanelSelectedToBitmap(ByVal oRiga As clsPanelRigaScalare) As System.Drawing.Bitmap
        Dim BmpPanel As System.Drawing.Bitmap = Nothing

        Try

            For Each oCtrl As Panel In Me.panelItems.Controls
                If oCtrl.TabIndex = oRiga.Index Then
                    oCtrl.BackColor = Color.Gold
                    BmpPanel = New System.Drawing.Bitmap(oCtrl.Width, oCtrl.Height)
                    oCtrl.DrawToBitmap(BmpPanel, New Rectangle(0, 0, oCtrl.Width, oCtrl.Height))
                Else
                    oCtrl.BackColor = Color.WhiteSmoke
                End If
            Next
        Catch ex As Exception
            BmpPanel = Nothing
        End Try

        Return BmpPanel
    End Function

End Class
End Namespace
