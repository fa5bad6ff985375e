' Shows the variants of one order article in a grid where each variant can be marked to add, to
' remove, or as paid, and reports each change to the host through events. Assigning Articolo
' rebuilds the grid from the article's sorted variants. Each row keeps its variant object in
' hidden cell 0, an action state in hidden cell 1 (0 none, 1 add, 2 remove) and a payment flag in
' hidden cell 5 (1 paid); ImpostaImmagineRigaAddRemove redraws the visible image cells from those
' two values after each change. oListVarianti maps each variant's IdArticolo text to its row, so
' order lines can be matched back to the grid. A custom scroll bar, a text filter and a
' collapsible title area surround the grid, and collapsing or expanding is announced through
' VariantiSizeChanged.
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class usrVariantiTastieraOrdine


#Region "EVENTS"
    ''' <summary>
    ''' VarianteClicked carries InAggiunta, InRimozione or NonDefinito after an add or remove click.
    ''' VariantePagamentoClicked carries the new paid flag. VariantiSizeChanged carries the height
    ''' the control asks for.
    ''' </summary>
    Public Event VarianteClicked(ByVal ArticoloVariante As clsVarianteArticolo, ByVal TipoVariante As clsVarianteArticolo.DefTipoVariante)
    Public Event VariantePagamentoClicked(ByVal ArticoloVariante As clsVarianteArticolo, ByVal lVarianteDaPagare As Boolean)
    Public Event VariantiSizeChanged(ByVal Expanded As Boolean, ByVal Height As Single)
#End Region

#Region "MEMBERS"
    ''' <summary>
    ''' Used to build the client property objects that decide payment behaviour. It should be set
    ''' before Articolo so that the first grid build can read the optional-payment setting.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private oArticolo As clsArticolo = Nothing
    ''' <summary>
    ''' Nothing on a Long is 0. ResetGrid puts both this and nNumRiga back to 0 on every grid
    ''' rebuild.
    ''' </summary>
    Private nIdGruppo As Long = Nothing
    Private nNumRiga As Long = Nothing

    ''' <summary>
    ''' Keyed by the variant's IdArticolo as text, with the DataGridViewRow as value. It is cleared
    ''' and refilled by each LoadVariantiArticolo.
    ''' </summary>
    Private oListVarianti As Collection = New Collection

    ''' <summary>
    ''' Column positions of the variant grid. The cell accesses below use the same indices 0 to 6 as
    ''' literals, so the column order in InitGridCols and the cell order in LoadVariantiArticolo
    ''' must stay in step with these positions.
    ''' </summary>
    Const nCOL_OBJVARIANT As Integer = 0
    Const nCOL_FLAGADDREM As Integer = 1
    Const nCOL_DESCVARIAN As Integer = 2
    Const nCOL_VARIANTADD As Integer = 3
    Const nCOL_VARIANTREM As Integer = 4
    Const nCOL_VARIANTPAG As Integer = 5
    Const nCOL_IMAGEVRPAG As Integer = 6

    ''' <summary>
    ''' Both property objects are created lazily on first need and then reused for the life of the
    ''' control.
    ''' </summary>
    Private oPropPagamentoVarianti As ClassiInterfaccia.clsProprietaClientPC = Nothing
    Private oPropPagamentoOpzionaleVarianti As ClassiInterfaccia.clsProprietaClientPC = Nothing

    Private oScaleFactor As SizeF = New SizeF

    ''' <summary>
    ''' Starts expanded. nHeightExpanded is the height requested when expanding, and it starts as
    ''' the designer height of the control.
    ''' </summary>
    Private lExpanded As Boolean = True
    Private nHeightExpanded As Single = 0
#End Region

    Public Sub New()
        InitializeComponent()
        nHeightExpanded = Me.Height
        Me.usrTxtSearch.KeyboardEnabeld = True
    End Sub

#Region "PROPERTIES"
    Public Property ScaleFactor() As SizeF
        Get
            Return oScaleFactor
        End Get
        Set(ByVal value As SizeF)
            oScaleFactor = value
        End Set
    End Property

    Public Property Articolo() As clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As clsArticolo)
            oArticolo = value
            ' Setting the article immediately rebuilds the whole grid, discarding every add,
            ' remove or payment mark on the previous rows.
            Call LoadVariantiArticolo()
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
    Public Property NumRiga() As Long
        Get
            Return nNumRiga
        End Get
        Set(ByVal value As Long)
            nNumRiga = value
        End Set
    End Property

    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Svuota e resetta la datagridView usata
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetGrid()
        ' Scroll position goes back to the top. IdGruppo and NumRiga become 0, so a caller that
        ' sets them must do so after assigning Articolo.
        Me.dgvVarianti.Columns.Clear()
        Me.vScrollVarianti.Value = 0
        Me.IdGruppo = Nothing
        Me.NumRiga = Nothing
    End Sub
    ''' <summary>
    ''' Setup della DataGrid per l'utilizzo in griglia
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitGridCols()
        ' The columns are rebuilt from scratch each time, so the cell order created in
        ' LoadVariantiArticolo must match the seven columns added here.
        Call Me.ResetGrid()
        Dim lGestPagOpz As Boolean = False
        ' The optional-payment setting is read only when a connection is available, with
        ' DISABILITATO as its default. Any failure leaves lGestPagOpz False, which hides the
        ' payment column.
        Try
            If oPropPagamentoOpzionaleVarianti Is Nothing AndAlso Not oConnection Is Nothing Then
                oPropPagamentoOpzionaleVarianti = New ClassiInterfaccia.clsProprietaClientPC("VARIANTI_PAGAMENTO_OPZIONALE", oConnection, "DISABILITATO")
            End If
            If Not oPropPagamentoOpzionaleVarianti Is Nothing Then
                lGestPagOpz = (oPropPagamentoOpzionaleVarianti.Valore = "ABILITATO")
            End If
        Catch ex As Exception
        End Try

        'CREO LE STRUTTURE DELLE SINGOLE COLONNE
        Dim colTxtBox As DataGridViewTextBoxColumn
        Dim colImgBox As DataGridViewImageColumn

        ' Hidden column 0 holds the clsVarianteArticolo object itself, not an id, despite its
        ' property name.
        colTxtBox = New DataGridViewTextBoxColumn
        colTxtBox.DataPropertyName = "IDARTICOLO"
        colTxtBox.HeaderText = ""
        colTxtBox.Visible = False
        colTxtBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        colTxtBox.Width = 0
        colTxtBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.NotSet
        colTxtBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgvVarianti.Columns.Add(colTxtBox)

        ' Hidden column 1 holds the action state: 0 none, 1 add, 2 remove.
        colTxtBox = New DataGridViewTextBoxColumn
        colTxtBox.DataPropertyName = "IDFLAGADDREM"
        colTxtBox.HeaderText = ""
        colTxtBox.Visible = False
        colTxtBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        colTxtBox.Width = 0
        colTxtBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.NotSet
        colTxtBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgvVarianti.Columns.Add(colTxtBox)

        colTxtBox = New DataGridViewTextBoxColumn
        colTxtBox.DataPropertyName = "DESCR"
        colTxtBox.HeaderText = "Variante"
        colTxtBox.Visible = True
        colTxtBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        colTxtBox.HeaderCell.Style.Font = New Font(Me.dgvVarianti.Font.FontFamily, 8, FontStyle.Regular)
        colTxtBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        colTxtBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgvVarianti.Columns.Add(colTxtBox)

        colImgBox = New DataGridViewImageColumn
        colImgBox.DataPropertyName = "AGGIUNGI"
        colImgBox.HeaderText = "Aggiungi"
        colImgBox.HeaderCell.Style.Font = New Font(Me.dgvVarianti.Font.FontFamily, 8, FontStyle.Regular)
        colImgBox.Visible = True
        colImgBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        colImgBox.Width = 50
        colImgBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        colImgBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Image 0 is the column default, so empty cells show it until ImpostaImmagineRigaAddRemove
        ' sets a state image.
        colImgBox.Image = Me.ImageListVarianti.Images(0)
        Me.dgvVarianti.Columns.Add(colImgBox)

        colImgBox = New DataGridViewImageColumn
        colImgBox.DataPropertyName = "RIMUOVI"
        colImgBox.HeaderText = "Rimuovi"
        colImgBox.HeaderCell.Style.Font = New Font(Me.dgvVarianti.Font.FontFamily, 8, FontStyle.Regular)
        colImgBox.Visible = True
        colImgBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        colImgBox.Width = 50
        colImgBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        colImgBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        colImgBox.Image = Me.ImageListVarianti.Images(0)
        Me.dgvVarianti.Columns.Add(colImgBox)

        ' Hidden column 5 holds the payment flag (1 paid, 0 not paid). The column stays hidden
        ' even when the payment image column beside it is shown.
        colTxtBox = New DataGridViewTextBoxColumn
        colTxtBox.DataPropertyName = "FLAG_PAGAMENTO"
        colTxtBox.HeaderText = ""
        colTxtBox.Visible = False
        colTxtBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        colTxtBox.Width = 0
        colTxtBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.NotSet
        colTxtBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.dgvVarianti.Columns.Add(colTxtBox)

        colImgBox = New DataGridViewImageColumn
        colImgBox.DataPropertyName = "PAGAMENTO"
        colImgBox.HeaderText = "Pagam."
        colImgBox.HeaderCell.Style.Font = New Font(Me.dgvVarianti.Font.FontFamily, 8, FontStyle.Regular)
        colImgBox.Visible = True
        colImgBox.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        colImgBox.Width = 50
        colImgBox.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        colImgBox.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        colImgBox.Image = Me.ImageListVarianti.Images(0)
        ' This overrides the Visible = True set a few lines above. The payment image column is
        ' shown only when the client property equals ABILITATO.
        colImgBox.Visible = lGestPagOpz
        Me.dgvVarianti.Columns.Add(colImgBox)
    End Sub

    ''' <summary>
    ''' Forza la disabilitazione dell'area Varianti
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetDisableVarianti()
        ' Disabling the title button also hides the expand picture through
        ' btnTitleVarianti_EnabledChanged. The next LoadVariantiArticolo recomputes Enabled and
        ' can undo this.
        Me.btnTitleVarianti.Enabled = False

    End Sub
    ''' <summary>
    ''' Forza l'abilitazione dell'area Varianti
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetEnableVarianti()
        Me.btnTitleVarianti.Enabled = True
    End Sub

    ''' <summary>
    ''' Carica tutte le varianti dell'articolo.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadVariantiArticolo()
        ' Disabled first, so that if loading fails before the count check the title stays disabled
        ' and the area collapses below.
        Me.btnTitleVarianti.Enabled = False
        Dim oRow As DataGridViewRow
        Dim colTxtBox As DataGridViewTextBoxCell
        Dim colImgBox As DataGridViewImageCell
        Try
            Call InitGridCols()

            ' The title button is enabled only when the article has at least one variant. A
            ' Nothing Articolo throws here; the exception is caught, and no rows are added.
            Me.btnTitleVarianti.Enabled = Me.Articolo.VariantiSorted.Count > 0

            oListVarianti.Clear()
            ' Every row starts with state 0 and payment flag 0, with empty image cells.
            For Each oVariante As clsVarianteArticolo In Me.Articolo.VariantiSorted

                oRow = New DataGridViewRow

                colTxtBox = New DataGridViewTextBoxCell
                colTxtBox.Value = oVariante
                oRow.Cells.Add(colTxtBox)

                colTxtBox = New DataGridViewTextBoxCell
                colTxtBox.Value = 0
                oRow.Cells.Add(colTxtBox)

                colTxtBox = New DataGridViewTextBoxCell
                colTxtBox.Value = oVariante.Descr
                colTxtBox.Style.WrapMode = DataGridViewTriState.True
                oRow.Cells.Add(colTxtBox)

                colImgBox = New DataGridViewImageCell
                colImgBox.ImageLayout = DataGridViewImageCellLayout.Zoom
                colImgBox.Value = Nothing
                oRow.Cells.Add(colImgBox)

                colImgBox = New DataGridViewImageCell
                colImgBox.ImageLayout = DataGridViewImageCellLayout.Zoom
                colImgBox.Value = Nothing
                oRow.Cells.Add(colImgBox)

                colTxtBox = New DataGridViewTextBoxCell
                colTxtBox.Value = 0
                oRow.Cells.Add(colTxtBox)

                colImgBox = New DataGridViewImageCell
                colImgBox.ImageLayout = DataGridViewImageCellLayout.Zoom
                colImgBox.Value = Nothing
                oRow.Cells.Add(colImgBox)

                ' Every row uses the template height, which AggiornaAreaVarianti relies on when it
                ' computes the scrollable size as row count times template height.
                oRow.Height = Me.dgvVarianti.RowTemplate.Height

                Me.dgvVarianti.Rows.Add(oRow)

                ' A second variant with the same IdArticolo makes Collection.Add throw. The outer
                ' Catch then stops loading, so later variants and the AggiornaAreaVarianti call
                ' are skipped, although the row just added stays in the grid.
                oListVarianti.Add(oRow, oVariante.IdArticolo.ToString, Nothing, Nothing)

            Next

            AggiornaAreaVarianti()
        Catch ex As Exception

        End Try
        ' When the article has no variants, or loading failed, an expanded area is collapsed,
        ' which raises VariantiSizeChanged with the collapsed height.
        Try
            If Not Me.btnTitleVarianti.Enabled AndAlso lExpanded = True Then
                Me.Expanded = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Filtra il contenuto della lista. i non visibili saranno omessi
    ''' </summary>
    ''' <param name="cText">Testo di riferimento</param>
    ''' <remarks></remarks>
    Private Sub ImpostaFiltroVarianti(ByVal cText As String)
        Try
            ' Blank text shows every row. Otherwise a row stays visible when its description in
            ' cell 2 contains the text, ignoring case and surrounding spaces. For example, "pan"
            ' keeps "Senza Panna". If a description cell is Nothing, the exception stops the loop,
            ' and the remaining rows keep their previous visibility.
            If cText.Trim = "" Then
                For Each oRow As DataGridViewRow In dgvVarianti.Rows
                    oRow.Visible = True
                Next
            Else
                For Each oRow As DataGridViewRow In dgvVarianti.Rows
                    oRow.Visible = (oRow.Cells(2).Value.ToString.Trim.ToUpper.StartsWith(cText.Trim.ToUpper)) OrElse _
                                   (oRow.Cells(2).Value.ToString.Trim.ToUpper.Contains(cText.Trim.ToUpper))
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region


#Region "Public Methods"
    ''' <summary>
    ''' Imposta nella grid locale la presenza di una variante se in corso.
    ''' </summary>
    ''' <param name="ArticoloVariante">Articolo Variante</param>
    ''' <remarks></remarks>
    Public Sub SelectVariante(ByVal ArticoloVariante As clsArticolo, ByVal Qta As Decimal, ByVal ValSconto As Decimal)
        Try
            Dim nIndex As Integer
            Dim oVarinate As clsVarianteArticolo = Nothing
            nIndex = 0

            ' Matches on IdArticolo and updates only the first matching row. A Nothing
            ' ArticoloVariante throws on the comparison, and the exception is swallowed.
            For Each oRow As DataGridViewRow In dgvVarianti.Rows
                nIndex = oRow.Index
                oVarinate = Nothing
                Try
                    oVarinate = CType(dgvVarianti.Rows(nIndex).Cells(0).Value, clsVarianteArticolo)
                Catch ex As Exception
                    oVarinate = Nothing
                End Try

                If Not oVarinate Is Nothing AndAlso _
                   (oVarinate.IdArticolo = ArticoloVariante.IdArticolo) Then
                    ' A positive quantity marks the row as added. It is flagged paid only when
                    ' there is no discount: Qta 1 with ValSconto 0 gives state 1 and paid 1, while
                    ' Qta 1 with ValSconto 2.5 gives state 1 and paid 0. Zero or negative quantity
                    ' marks the row removed and not paid.
                    If Qta > 0 Then
                        dgvVarianti.Rows(nIndex).Cells(1).Value = 1
                        dgvVarianti.Rows(nIndex).Cells(5).Value = IIf(ValSconto = 0, 1, 0)
                    Else
                        dgvVarianti.Rows(nIndex).Cells(1).Value = 2
                        dgvVarianti.Rows(nIndex).Cells(5).Value = 0
                    End If

                    Call ImpostaImmagineRigaAddRemove(nIndex)
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

#End Region

    Private Sub dgvVarianti_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvVarianti.CellClick
        Dim oVariante As clsVarianteArticolo = Nothing
        Try
            ' A click on the header row has RowIndex -1 and is ignored.
            If e.RowIndex >= 0 Then
                Try
                    oVariante = CType(dgvVarianti.Rows(e.RowIndex).Cells(0).Value, clsVarianteArticolo)
                Catch ex As Exception
                    oVariante = Nothing
                End Try

                If Not oVariante Is Nothing Then

                    Dim lVariantiAPagamento As Boolean = False
                    Try
                        ' Unlike InitGridCols, this creates the property even when oConnection is
                        ' Nothing. If it fails, lVariantiAPagamento stays False, so newly added
                        ' variants get paid flag 1.
                        If oPropPagamentoVarianti Is Nothing Then
                            oPropPagamentoVarianti = New ClassiInterfaccia.clsProprietaClientPC("VARIANTI_A_PAGAMENTO", Me.oConnection, "GRATIS")
                        End If
                        ' When the property equals GRATIS, which is its default, a newly added
                        ' variant gets paid flag 0. Any other value gives paid flag 1.
                        lVariantiAPagamento = (oPropPagamentoVarianti.Valore = "GRATIS")
                    Catch ex As Exception

                    End Try

                    ' The grid acts as a small state machine. The add column moves state 0 or 2 to
                    ' 1, and moves 1 back to 0. The remove column moves 0 or 1 to 2, and moves 2
                    ' back to 0. Clicks in columns 0, 1, 2 and 5 do nothing.
                    Select Case e.ColumnIndex
                        Case 3
                            If dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 0 Then
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 1

                                If lVariantiAPagamento Then
                                    Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0
                                Else
                                    Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 1
                                End If

                                If Not oVariante Is Nothing Then
                                    RaiseEvent VarianteClicked(oVariante, clsVarianteArticolo.DefTipoVariante.InAggiunta)
                                End If
                            ElseIf dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 2 Then
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 1

                                If lVariantiAPagamento Then
                                    Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0
                                Else
                                    Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 1
                                End If

                                If Not oVariante Is Nothing Then
                                    RaiseEvent VarianteClicked(oVariante, clsVarianteArticolo.DefTipoVariante.InAggiunta)
                                End If
                            Else
                                ' A second click on the add column clears the mark and raises
                                ' NonDefinito, so the host can drop the variant.
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 0 '-- Implicitamente la imposta come non a pagamento
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0
                                If Not oVariante Is Nothing Then
                                    RaiseEvent VarianteClicked(oVariante, clsVarianteArticolo.DefTipoVariante.NonDefinito)
                                End If
                            End If
                            Call ImpostaImmagineRigaAddRemove(e.RowIndex)
                        Case 4
                            ' Removing always clears the paid flag, because payment applies only
                            ' to added variants.
                            If dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 0 Then
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 2
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0 '-- Implicitamente la imposta come non a pagamento

                                If Not oVariante Is Nothing Then
                                    RaiseEvent VarianteClicked(oVariante, clsVarianteArticolo.DefTipoVariante.InRimozione)
                                End If
                            ElseIf dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 1 Then
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 2
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0 '-- Implicitamente la imposta come non a pagamento
                                If Not oVariante Is Nothing Then
                                    RaiseEvent VarianteClicked(oVariante, clsVarianteArticolo.DefTipoVariante.InRimozione)
                                End If
                            Else
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 0 '-- Implicitamente la imposta come non a pagamento
                                Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0
                                If Not oVariante Is Nothing Then
                                    RaiseEvent VarianteClicked(oVariante, clsVarianteArticolo.DefTipoVariante.NonDefinito)
                                End If
                            End If
                            Call ImpostaImmagineRigaAddRemove(e.RowIndex)
                        Case 6
                            ' The paid flag toggles only while the row is in state 1. In any other
                            ' state nothing changes and no event is raised, but the images are
                            ' still redrawn.
                            If dgvVarianti.Rows(e.RowIndex).Cells(1).Value = 1 Then
                                If dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0 Then
                                    Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 1
                                ElseIf dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 1 Then
                                    Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 0
                                End If

                                If Not oVariante Is Nothing Then
                                    RaiseEvent VariantePagamentoClicked(oVariante, Me.dgvVarianti.Rows(e.RowIndex).Cells(5).Value = 1)
                                End If

                            End If
                            Call ImpostaImmagineRigaAddRemove(e.RowIndex)
                    End Select
                End If
            End If
        Catch ex As Exception
            ' Any exception in the click handling is swallowed, so a failing handler of a raised
            ' event leaves the row values already set.
            ex.ToString()
        End Try

    End Sub

    ''' <summary>
    ''' Imposta la gestione delle immagini in colonna all'interno della griglia (Agg. o Rim.)
    ''' </summary>
    ''' <param name="RowIndex">Indice di Riga da aggiornare</param>
    ''' <remarks></remarks>
    Private Sub ImpostaImmagineRigaAddRemove(ByVal RowIndex As Integer)
        ' Image 1 marks an add, image 2 marks a remove, and image 3 marks paid. Image 0 is shown
        ' in the payment cell whenever the flag is not 1.
        Select Case dgvVarianti.Rows(RowIndex).Cells(1).Value
            Case 0  '-- NESSUNO
                dgvVarianti.Rows(RowIndex).Cells(3).Value = Nothing
                dgvVarianti.Rows(RowIndex).Cells(4).Value = Nothing
            Case 1  '-- AGGIUNGI
                dgvVarianti.Rows(RowIndex).Cells(3).Value = ImageListVarianti.Images(1)
                dgvVarianti.Rows(RowIndex).Cells(4).Value = Nothing
            Case 2  '-- RIMUOVI
                dgvVarianti.Rows(RowIndex).Cells(3).Value = Nothing
                dgvVarianti.Rows(RowIndex).Cells(4).Value = ImageListVarianti.Images(2)
        End Select

        If dgvVarianti.Rows(RowIndex).Cells(5).Value = 1 Then
            dgvVarianti.Rows(RowIndex).Cells(6).Value = ImageListVarianti.Images(3)
        Else
            dgvVarianti.Rows(RowIndex).Cells(6).Value = ImageListVarianti.Images(0)
        End If
    End Sub

#Region "Scroll"

    Private Sub ScrollVarianti(ByVal nNewValue As Single) Handles vScrollVarianti.ValueChanged
        ' The bar value is mapped proportionally to a row index. For example, with 10 rows of
        ' height 40 SizeCtrl is 400, so a value of 130 gives Ceiling(130 * 10 / 400) =
        ' Ceiling(3.25) = 4.
        Dim nPosizione As Integer = Math.Ceiling((nNewValue * dgvVarianti.RowCount) / vScrollVarianti.SizeCtrl)
        If nPosizione < 0 Then nPosizione = 0
        ' With no rows the clamp gives -1, and the check below then skips scrolling. A row hidden
        ' by the filter is not scrolled to either.
        If nPosizione > dgvVarianti.RowCount - 1 Then nPosizione = dgvVarianti.RowCount - 1
        dgvVarianti.ClearSelection()

        If nPosizione >= 0 AndAlso nPosizione <= dgvVarianti.RowCount - 1 AndAlso dgvVarianti.Rows(nPosizione).Visible Then
            ' The description cell is used because it is the first visible column, and
            ' FirstDisplayedCell needs a visible cell.
            dgvVarianti.CurrentCell = dgvVarianti.Rows(nPosizione).Cells(2)
            dgvVarianti.FirstDisplayedCell = dgvVarianti.CurrentCell

        End If

    End Sub
#End Region

#Region ""

    ''' <summary>
    ''' Imposta GUI per Varianti per l'articolo sulla Riga aperta,. Tutto RESET
    ''' </summary>
    ''' <param name="oDocumentoOrdine"></param>
    ''' <param name="oRigaPrincipale"></param>
    ''' <remarks></remarks>
    Public Sub ImpostaVariantiDaRigaOrdine(ByVal oDocumentoOrdine As clsDocumentoOrdine, ByVal oRigaPrincipale As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        ' Collects the order lines tied to the main line's group and line number; these are
        ' matched to grid rows below by IdArticolo.
        Dim oListVariantiItaliane As Collection = oDocumentoOrdine.GetRigheGruppoNumRiga(oRigaPrincipale.IdGruppo, oRigaPrincipale.NumRiga, True)
        Dim oRow As DataGridViewRow = Nothing

        ' Rebuilds the grid from the current Articolo, so all earlier marks are reset before the
        ' order lines are applied.
        Call LoadVariantiArticolo()

        For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oListVariantiItaliane
            If oListVarianti.Contains(oRiga.Articolo.IdArticolo.ToString) Then
                Try
                    oRow = oListVarianti.Item(oRiga.Articolo.IdArticolo.ToString)
                Catch ex As Exception
                    oRow = Nothing
                End Try
                ' Order lines restore only the add or remove state. The paid flag stays at the 0
                ' set by the reload.
                If oRiga.Qta > 0 Then
                    dgvVarianti.Rows(oRow.Index).Cells(1).Value = 1
                Else
                    dgvVarianti.Rows(oRow.Index).Cells(1).Value = 2
                End If
                Call ImpostaImmagineRigaAddRemove(oRow.Index)
            End If
        Next
    End Sub
#End Region

#Region "FILTRO RICERCA"

    Private Sub btnAvviaRicerca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvviaRicerca.Click
        ' ImpostaFiltroVarianti trims and upper-cases the text again, so the conversion here does
        ' not change the result.
        Call ImpostaFiltroVarianti(Me.usrTxtSearch.SearchValue.Trim.ToUpper)

    End Sub

    Private Sub btnResetSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetSearch.Click
        Me.usrTxtSearch.SearchValue = ""
        Call ImpostaFiltroVarianti("")

    End Sub

#End Region

#Region "Private Area GUI"
    '====================================================================
    '=            MIMO SCROLLMANUAL PER PANELLO VARIANTI                =
    '====================================================================
    '====================================================================
    '= BOTTONE TOP E FRECCIA TOP HANNO LO STESSO COMPORTAMENTO          =
    '====================================================================
    Private Sub btnTitleVarianti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleVarianti.Click
        ' The title button and the arrow picture both toggle the same expanded state.
        Call InvertVariantiExpanded()
    End Sub

    Private Sub pctVarianti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctVarianti.Click
        Call InvertVariantiExpanded()
    End Sub
    '====================================================================
    '=          GESTIONE INGRANDIMENTO al  CLick in TOP                 =
    '====================================================================
    ''' <summary>
    ''' Inverte la proprietà Expanded
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InvertVariantiExpanded()
        Me.Expanded = Not Me.Expanded

        ' The scroll area is recomputed only on expanding, because a collapsed grid is not visible
        ' to scroll.
        If Me.Expanded Then
            Call AggiornaAreaVarianti()
        End If
    End Sub
    '====================================================================
    '= IMPOSTA LA RIVISUALIZZAZIONE SOLO DELLA PARTE VISIBILE           =
    '====================================================================
    ''' <summary>
    ''' Aggiorna l'area scroll per l'utilizzo esclusivo delle righe visibili
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AggiornaAreaVarianti()
        ' SizeView is the grid height without its header, and SizeCtrl is the full height of all
        ' rows, including rows hidden by the filter. For example, a 300-high grid with a 30-high
        ' header and 12 rows of 40 gives SizeView 270 and SizeCtrl 480.
        Me.vScrollVarianti.SizeView = Me.dgvVarianti.Height - Me.dgvVarianti.ColumnHeadersHeight
        Me.vScrollVarianti.SizeCtrl = Me.dgvVarianti.RowCount * Me.dgvVarianti.RowTemplate.Height
        Me.vScrollVarianti.RefreshBar()
        ' Pending window messages are processed between the two passes, so the second pass reads
        ' the grid sizes again after any layout they cause.
        My.Application.DoEvents()

        Me.vScrollVarianti.SizeView = Me.dgvVarianti.Height - Me.dgvVarianti.ColumnHeadersHeight
        Me.vScrollVarianti.SizeCtrl = Me.dgvVarianti.RowCount * Me.dgvVarianti.RowTemplate.Height
        Me.vScrollVarianti.RefreshBar()

    End Sub
    '====================================================================
    '= Gestione Altezza massima Espansione                              =
    '====================================================================
    ''' <summary>
    ''' Imposta l'altezza massima possibile dell'espansione verticale.
    ''' </summary>
    ''' <param name="Height"></param>
    ''' <remarks></remarks>
    Public Sub SetSizeExpanded(ByVal Height As Single)
        ' Only stores the height. It takes effect the next time Expanded is set to True, and no
        ' event is raised here.
        nHeightExpanded = Height
    End Sub

    ''' <summary>
    ''' Restitusce e Imposta lo Stato di Espanso (TRUE) / minimizzato
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Expanded() As Boolean
        Get
            Return lExpanded
        End Get
        Set(ByVal value As Boolean)
            ' The host is told which height to give the control. Expanded asks for
            ' nHeightExpanded; collapsed asks for the title panel height plus vertical padding,
            ' leaving only the title bar.
            lExpanded = value
            If lExpanded Then
                RaiseEvent VariantiSizeChanged(lExpanded, nHeightExpanded)
            Else
                RaiseEvent VariantiSizeChanged(lExpanded, Me.Padding.Vertical + pnlTOP.Height)
            End If
        End Set
    End Property

    Private Sub btnTitleVarianti_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleVarianti.EnabledChanged
        ' The arrow picture appears only while the title button is enabled, and it is brought to
        ' the front so the button does not cover it.
        If Me.btnTitleVarianti.Enabled Then
            pctVarianti.Visible = True
            pctVarianti.BringToFront()
        Else
            pctVarianti.Visible = False
        End If
    End Sub

    Private Sub btnTitleVarianti_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleVarianti.SizeChanged
        pctVarianti.Top = 2
        ' Centres the picture horizontally on the button. For example, a button at Left 10 that is
        ' 200 wide, with a 40-wide picture, gives 10 + (200 - 40) / 2 = 90.
        pctVarianti.Left = Me.btnTitleVarianti.Left + ((Me.btnTitleVarianti.Width - pctVarianti.Width) / 2)
    End Sub

#End Region
End Class
End Namespace
