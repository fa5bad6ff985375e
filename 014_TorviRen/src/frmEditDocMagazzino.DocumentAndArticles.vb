' Drives the warehouse document editing form: InitDocumento sets up the sender and receiver
' pickers and the number and date fields by document type id, reads three edit-permission flags
' from PROPRIETA_GENERALI, then rebuilds the grid through LoadGridRows. InitGridRows creates
' hidden columns that carry the item, category, unit-scale and price-list values next to the
' visible ones, and adds one row built by GetNewRow(-1, ...). AddRow places each later row before
' the grid's final row. LoadGridRows and the two import routines all build rows with GetNewRow and
' add them with AddRow, and the imports skip items that ExistArticoloInGrid already finds.
' InitArticoli and InitComboUDMArticolo fill the item and unit combos, filtered by the document's
' movement type.
Imports ClassiArticolo.ClassiArticoli

Partial Public Class frmEditDocmagazzino
    Inherits ClassiInterfaccia.frmBase

#Region " Documento "

    ''' <summary>
    ''' Documento must be assigned before this runs. The steps run in order: assign the pickers, set
    ''' control states for the type, read the permission flags, load the grid, and finally, only for
    ''' a document with IdDoc = 0 of type 14, 26, 30 or 32, run the automatic warehouse import.
    ''' </summary>
    Private Sub InitDocumento()
        If Documento Is Nothing = False Then
            If Documento.TipoDocumento Is Nothing = False Then
                Me.TextForm = Documento.TipoDocumento.Descr
            End If

            ' Both pickers get their Anagrafica while disabled and are then re-enabled. The
            ' type-specific block below may disable or hide them again.
            usrMittente.Enabled = False
            usrDestinatario.Enabled = False

            usrMittente.Anagrafica = Documento.Mittente
            usrDestinatario.Anagrafica = Documento.Destinatario

            usrMittente.Enabled = True
            usrDestinatario.Enabled = True

            ' Types 14 and 32 hide the sender and keep the receiver editable. Types 26 and 30 hide
            ' the sender and lock the receiver. Type 22 hides the receiver instead. Any other type
            ' id leaves both pickers enabled and does not touch the number and date controls.
            If Documento.TipoDocumento.IdTipoDocumento = 14 OrElse Documento.TipoDocumento.IdTipoDocumento = 32 Then
                usrMittente.Enabled = False
                usrMittente.Visible = False
                usrDestinatario.Enabled = True
                txtNUM_DOC.Enabled = True
                dtDATA_DOCUMENTO.Enabled = True
            ElseIf Documento.TipoDocumento.IdTipoDocumento = 26 OrElse Documento.TipoDocumento.IdTipoDocumento = 30 Then
                usrMittente.Enabled = False
                usrMittente.Visible = False
                usrDestinatario.Enabled = False
                txtNUM_DOC.Enabled = True
                dtDATA_DOCUMENTO.Enabled = True
            ElseIf Documento.TipoDocumento.IdTipoDocumento = 22 Then
                usrMittente.Enabled = True
                usrDestinatario.Enabled = False
                usrDestinatario.Visible = False
                txtNUM_DOC.Enabled = True
                dtDATA_DOCUMENTO.Enabled = True
            End If

            ' When either party is missing, the party panel is expanded and the sender gets focus,
            ' and dgvROWS.Enabled is left as it was. Otherwise the grid is enabled only if both
            ' pickers pass AnagraficaIsValid(False).
            If Documento.Mittente Is Nothing OrElse Documento.Destinatario Is Nothing = True Then
                ExpandAnagrafiche()
                usrMittente.Focus()
            Else
                dgvROWS.Enabled = usrMittente.AnagraficaIsValid(False) AndAlso usrDestinatario.AnagraficaIsValid(False)
            End If

            Try
                Dim Sql As String = ""
                ' The price-list flag depends on IdTipoListinoDefault: 0 reads the
                ' FLG_EDIT_LISTINO_VENDITA setting, and any other value reads
                ' FLG_EDIT_LISTINO_ACQUISTO. The result goes into lEditPrezzi in both cases.
                If Documento.IdTipoListinoDefault = 0 Then
                    Sql = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_VENDITA'"
                Else
                    Sql = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_LISTINO_ACQUISTO'"
                End If
                Dim Rec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(Sql)
                ' Each flag defaults to True when the property row is missing or VALORE is null.
                ' Otherwise only the exact text "ABILITATO" turns it on, so a stored "abilitato"
                ' in lower case disables editing.
                If Rec.EOF = True OrElse Rec.Fields("VALORE").IsNull = True Then
                    lEditPrezzi = True
                Else
                    lEditPrezzi = (Rec.Fields("VALORE").Value.ToString = "ABILITATO")
                End If
                Rec.Close()

                Sql = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ARTICOLI'"
                Rec = Connection.ExecuteQuery(Sql)
                If Rec.EOF = True OrElse Rec.Fields("VALORE").IsNull = True Then
                    lEditArticoli = True
                Else
                    lEditArticoli = (Rec.Fields("VALORE").Value.ToString = "ABILITATO")
                End If
                Rec.Close()

                Sql = "select * from PROPRIETA_GENERALI WHERE PROPRIETA = 'FLG_EDIT_ANAGRAFICA'"
                Rec = Connection.ExecuteQuery(Sql)
                If Rec.EOF = True OrElse Rec.Fields("VALORE").IsNull = True Then
                    lEditAnagrafica = True
                Else
                    lEditAnagrafica = (Rec.Fields("VALORE").Value.ToString = "ABILITATO")
                End If
                Rec.Close()

                If lEditAnagrafica = True Then

                End If

            Catch ex As Exception

            End Try
            ' The grid is loaded even when reading the flags failed, because the Try block above
            ' ends without rethrowing.
            LoadGridRows()

            If Documento.TipoDocumento.IdTipoDocumento = 26 OrElse Documento.TipoDocumento.IdTipoDocumento = 30 OrElse Documento.TipoDocumento.IdTipoDocumento = 32 OrElse Documento.TipoDocumento.IdTipoDocumento = 14 Then
                ' The automatic import happens only when IdDoc is 0. In that case the sender-item
                ' button and checkbox are disabled, so only the warehouse import is offered.
                If Documento.IdDoc = 0 Then
                    btnImportArticoliMagazzino.Enabled = True
                    btnImportArticoliMittente.Enabled = False
                    chkArticoliMittente.Enabled = False
                    ImportArticoliMagazzino()
                    ' For type 32 the receiver is cleared after the import so the user has to pick
                    ' one. The grid is then re-enabled only if both pickers validate, which fails
                    ' for as long as the receiver stays empty.
                    If Documento.TipoDocumento.IdTipoDocumento = 32 Then
                        usrDestinatario.Anagrafica = Nothing
                        ExpandAnagrafiche()
                        usrDestinatario.Focus()
                        dgvROWS.Enabled = usrMittente.AnagraficaIsValid(False) AndAlso usrDestinatario.AnagraficaIsValid(False)
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " Articoli "

    ''' <summary>
    ''' Adds every active item (IDSTATO = 0) tied to the document's movement type, grouped under one
    ''' header row per category. Any error ends the import with a message, keeping the rows added so far.
    ''' </summary>
    Private Sub ImportArticoliMagazzino()
        ' The wait form is shown and DoEvents is called before the query so the form can paint
        ' before the long loop starts. Its Message is updated for each added item.
        Dim frm As New ClassiInterfaccia.frmWaitMessage
        frm.Title = "Caricamento..."
        frm.Message = "Caricamento di tutti gli articoli codificati a magazzino..."
        frm.MinimumSize = New System.Drawing.Size(800, 100)
        frm.Show()
        Application.DoEvents()
        Try
            Dim Sql As String = ""
            Dim rec As Priradex.Data.IRecordSet = Nothing
            Dim Parameters As New Priradex.Data.clsParameters
            Sql = "select "
            Sql &= " CA.IDCATEGORIA,"
            Sql &= " CA.DESCR AS CATEGORIA,"
            Sql &= " A.IDARTICOLO,"
            Sql &= " A.DESCR AS ARTICOLO,"
            Sql &= " TC.CARICO,"
            Sql &= " TC.SCARICO"
            Sql &= " from"
            Sql &= " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA"
            Sql &= " where "
            Sql &= " A.IDCATEGORIA = CA.IDCATEGORIA"
            Sql &= " and"
            Sql &= " A.IDSTATO = 0"
            Sql &= " and"
            Sql &= " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            Sql &= " and"
            Sql &= " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            Sql &= " and"
            Sql &= " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            Sql &= " and"
            Sql &= " A.IDARTICOLO = ATC.IDARTICOLO"
            Sql &= " order by CA.DESCR, A.DESCR"
            Parameters.Add(":pTIPO_MOVIMENTO", Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)
            ' IdCategoria starts at -1, so the first added item always gets a header row. Because
            ' the query sorts by category description, each item whose category id differs from
            ' the last header emits a new header. For example, records (cat 5, A), (cat 5, B),
            ' (cat 7, C) give: header 5, A, B, header 7, C.
            Dim IdCategoria As Long = -1
            rec = Connection.ExecuteQuery(Sql, Parameters)
            Dim Index As Long = 0
            ' Count comes from RecordCount and only feeds the progress text. Index counts only the
            ' items actually added, so skipped duplicates leave the final Index below Count.
            Dim Count As Long = Convert.ToInt64(rec.RecordCount)
            Do Until rec.EOF = True
                ' RowIndex -1 makes the duplicate check scan every grid row. Items already in the
                ' grid are skipped together with any header they would have triggered, so a
                ' category whose items are all present gets no new header.
                If Not ExistArticoloInGrid(CLng(rec.Fields("idarticolo").Value), -1) Then
                    Dim Articolo As New clsArticolo(CLng(rec.Fields("idarticolo").Value), Connection)
                    Index += 1
                    frm.Message = "Caricamento articoli a magazzino... " & Index.ToString & " di " & Count.ToString & vbCrLf & Articolo.Descr
                    Dim Categoria As clsCategoriaArticolo = Articolo.Categoria
                    Dim NewRow As DataGridViewRow = Nothing

                    If IdCategoria <> rec.Fields("idcategoria").Value Then
                        ' GetNewRow is called with -2 for a category header built from Categoria
                        ' only, and with 0 for an item row. InitGridRows uses -1 for the row it
                        ' adds.
                        NewRow = GetNewRow(-2, Nothing, Categoria, Nothing, Nothing, Nothing)
                        If NewRow Is Nothing = False Then
                            AddRow(NewRow)
                        End If
                        IdCategoria = CLng(rec.Fields("idcategoria").Value)
                    End If

                    NewRow = GetNewRow(0, Articolo, Categoria, Nothing, Nothing, Nothing)
                    If NewRow Is Nothing = False Then
                        AddRow(NewRow)
                    End If
                End If
                rec.MoveNext()
            Loop
            rec.Close()
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Caricamento articoli a magazzino interrotto: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        ' The wait form is closed and disposed after the Try, so it goes away on success and after
        ' an error alike.
        frm.Close()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Works like ImportArticoliMagazzino, but the join with ARTICOLI_ANAGRAFICA keeps only the
    ''' items linked to the sender's IdAnagrafica, and CARICO and SCARICO are not selected. A sender
    ''' must be set, because usrMittente.Anagrafica.IdAnagrafica is read. Any error ends the import
    ''' without a message, keeping the rows added so far.
    ''' </summary>
    Private Sub ImportArticoliMittente()
        Dim frm As New ClassiInterfaccia.frmWaitMessage
        frm.Title = "Caricamento..."
        frm.Message = "Caricamento di tutti gli articoli codificati per il Mittente..."
        frm.MinimumSize = New System.Drawing.Size(800, 100)
        frm.Show()
        Application.DoEvents()
        Try
            Dim Sql As String = ""
            Dim rec As Priradex.Data.IRecordSet = Nothing
            Dim Parameters As New Priradex.Data.clsParameters
            Sql = "select "
            Sql &= " CA.IDCATEGORIA,"
            Sql &= " CA.DESCR AS CATEGORIA,"
            Sql &= " A.IDARTICOLO,"
            Sql &= " A.DESCR AS ARTICOLO"
            Sql &= " from"
            Sql &= " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA, ARTICOLI_ANAGRAFICA AA"
            Sql &= " where "
            Sql &= " A.IDCATEGORIA = CA.IDCATEGORIA"
            Sql &= " and"
            Sql &= " A.IDSTATO = 0"
            Sql &= " and "
            Sql &= " A.IDARTICOLO = AA.IDARTICOLO"
            Sql &= " and"
            Sql &= " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            Sql &= " and"
            Sql &= " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            Sql &= " and"
            Sql &= " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            Sql &= " and"
            Sql &= " A.IDARTICOLO = ATC.IDARTICOLO"
            Sql &= " and"
            Sql &= " AA.IDANAGRAFICA = :pIDANAGRAFICA"
            Sql &= " order by CA.DESCR, A.DESCR"
            Parameters.Add(":pTIPO_MOVIMENTO", Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)
            Parameters.Add(":pIDANAGRAFICA", usrMittente.Anagrafica.IdAnagrafica)
            Dim IdCategoria As Long = -1
            rec = Connection.ExecuteQuery(Sql, Parameters)
            Dim Index As Long = 0
            Dim Count As Long = Convert.ToInt64(rec.RecordCount)
            Do Until rec.EOF = True
                If Not ExistArticoloInGrid(CLng(rec.Fields("idarticolo").Value), -1) Then
                    Dim Articolo As New clsArticolo(CLng(rec.Fields("idarticolo").Value), Connection)
                    Index += 1
                    frm.Message = "Caricamento articoli Mittente... " & Index.ToString & " di " & Count.ToString & vbCrLf & Articolo.Descr
                    Dim Categoria As clsCategoriaArticolo = Articolo.Categoria
                    Dim NewRow As DataGridViewRow = Nothing

                    If IdCategoria <> rec.Fields("idcategoria").Value Then
                        NewRow = GetNewRow(-2, Nothing, Categoria, Nothing, Nothing, Nothing)
                        If NewRow Is Nothing = False Then
                            AddRow(NewRow)
                        End If
                        IdCategoria = CLng(rec.Fields("idcategoria").Value)
                    End If

                    NewRow = GetNewRow(0, Articolo, Categoria, Nothing, Nothing, Nothing)
                    If NewRow Is Nothing = False Then
                        AddRow(NewRow)
                    End If
                End If
                rec.MoveNext()
            Loop
            rec.Close()
        Catch ex As Exception

        End Try
        frm.Close()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the first row whose ARTICOLO cell holds a clsArticolo with the given id, or Nothing.
    ''' Rows whose cell is empty or holds another type throw inside the Try and are skipped, which
    ''' covers header rows. The function has no declared type, so callers receive an Object.
    ''' </summary>
    Private Function GetRowByArticolo(ByVal IdArticolo As Long)
        Dim Row As DataGridViewRow = Nothing
        For Each R As DataGridViewRow In dgvROWS.Rows
            Try
                If DirectCast(R.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = IdArticolo Then
                    Row = R
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next
        Return Row
    End Function

#End Region

#Region " Combo Articoli/UDM "

    ''' <summary>
    ''' RowIndex -1 checks every row. Any other value skips the row at that index, so a row being
    ''' edited does not match itself. For example, with item 42 only in row 3, (42, 3) gives False
    ''' and (42, -1) gives True. Rows whose ARTICOLO cell is not a clsArticolo are skipped by the
    ''' catch.
    ''' </summary>
    Private Function ExistArticoloInGrid(ByVal IdArticolo As Long, ByVal RowIndex As Integer)
        Dim is_Esistente As Boolean = False
        For Each R As DataGridViewRow In dgvROWS.Rows
            If RowIndex = -1 OrElse R.Index <> RowIndex Then
                Try
                    is_Esistente = DirectCast(R.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = IdArticolo
                    If is_Esistente = True Then
                        Exit For
                    End If
                Catch ex As Exception

                End Try
            End If
        Next
        Return is_Esistente
    End Function

    ''' <summary>
    ''' Rebuilds the item combo from active items (IDSTATO = 0) of the document's movement type,
    ''' sorted by description. Each entry holds idarticolo as its value and the description as its
    ''' text. If an error occurs, the combo keeps whatever entries were added before it.
    ''' </summary>
    Private Sub InitArticoli()
        cmbARTICOLO.Items.Clear()
        CloseSearchArticolo()
        Dim Sql As String = ""
        Dim rec As Priradex.Data.IRecordSet = Nothing
        Try
            Dim Parameters As New Priradex.Data.clsParameters
            Sql = "select "
            Sql &= " CA.IDCATEGORIA,"
            Sql &= " CA.DESCR AS CATEGORIA,"
            Sql &= " A.IDARTICOLO,"
            Sql &= " A.DESCR AS ARTICOLO"
            Sql &= " from"
            Sql &= " ARTICOLI A, ARTICOLI_TIPO_CAUSALE ATC, TIPO_CAUSALE TC, CATEGORIA_ARTICOLI CA"
            ' This test is repeated below so the extra table in the FROM clause and its join and
            ' :pIDANAGRAFICA filter are added together. Changing only one of the two would leave
            ' the table unjoined or the filter pointing at a missing alias.
            If chkArticoliMittente.Checked AndAlso usrMittente.AnagraficaIsValid(False) = True Then
                Sql &= ", ARTICOLI_ANAGRAFICA AA"
            End If
            Sql &= " where "
            Sql &= " A.IDCATEGORIA = CA.IDCATEGORIA"
            Sql &= " and"
            Sql &= " A.IDSTATO = 0"
            Sql &= " and"
            Sql &= " ATC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            Sql &= " and"
            Sql &= " TC.TIPO_MOVIMENTO = :pTIPO_MOVIMENTO"
            Sql &= " and"
            Sql &= " ATC.IDTIPO_CAUSALE = TC.IDTIPO_CAUSALE"
            Sql &= " and"
            Sql &= " A.IDARTICOLO = ATC.IDARTICOLO"
            Parameters.Add(":pTIPO_MOVIMENTO", Documento.TipoDocumento.TipoCausale.TipoMovimento.Tipo)
            If chkArticoliMittente.Checked AndAlso usrMittente.AnagraficaIsValid(False) = True Then
                Sql &= " and "
                Sql &= " A.IDARTICOLO = AA.IDARTICOLO"
                Sql &= " and"
                Sql &= " AA.IDANAGRAFICA = :pIDANAGRAFICA"
                Parameters.Add(":pIDANAGRAFICA", usrMittente.Anagrafica.IdAnagrafica)
            End If
            Sql &= " order by A.DESCR"
            rec = Connection.ExecuteQuery(Sql, Parameters)
            Do Until rec.EOF = True
                cmbARTICOLO.Items.Add(New ClassiInterfaccia.clsItemComboStandard(rec.Fields("idarticolo").Value, rec.Fields("articolo").Value.ToString))
                rec.MoveNext()
            Loop
            rec.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lists every scale that shares the item's idudm, ordered by scala_udm, and selects the one
    ''' equal to the item's own scale. For example, scales 1, 2 and 3 with item scale 2 give three
    ''' entries with the second selected. If none matches, nothing is selected after the Clear.
    ''' </summary>
    Private Sub InitComboUDMArticolo(ByVal Articolo As clsArticolo)
        cmbUDM.Items.Clear()
        Try
            Dim Sql As String = ""
            Sql = "select idudm, scala_udm, descr, sigla from scala_udm where idudm = :pIDUDM order by scala_udm"
            Dim rec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(Sql, New Priradex.Data.clsParameters(":pIDUDM", Articolo.ScalaUdm.IdUdm))
            Do Until rec.EOF = True
                Dim scalaUdm As New clsScalaUDM(CLng(rec.Fields("idudm").Value), _
                                                CLng(rec.Fields("scala_udm").Value), _
                                                rec.Fields("descr").Value.ToString, _
                                                rec.Fields("sigla").Value.ToString)

                cmbUDM.Items.Add(scalaUdm)
                If Articolo.ScalaUDM.ScalaUDM = scalaUdm.ScalaUDM Then
                    cmbUDM.SelectedItem = scalaUdm
                End If
                rec.MoveNext()
            Loop
            rec.Close()

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " GridRows "

    ''' <summary>
    ''' CloseEdit runs before the rows and columns are cleared. The row height is tied to
    ''' cmbARTICOLO's height plus 2. Other methods find cells by column name, for example "ARTICOLO"
    ''' in GetRowByArticolo and ExistArticoloInGrid, so renaming a column breaks those lookups.
    ''' </summary>
    Private Sub InitGridRows()
        CloseEdit()
        dgvROWS.Rows.Clear()
        dgvROWS.Columns.Clear()

        dgvROWS.RowTemplate.Height = cmbARTICOLO.Height + 2

        Dim objColumnText As DataGridViewTextBoxColumn


        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "IDVEND"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "ARTICOLO"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "CATEGORIA"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "SCALA_UDM"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "LISTINO"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "CARICO"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "SCARICO"
        objColumnText.Visible = False
        dgvROWS.Columns.Add(objColumnText)

        ' Only the columns from here on are visible. Description fills the remaining width, the
        ' unit column is fixed at 150 and quantity at 120, and price and amount size to their
        ' content.
        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "ARTICOLO_DESCR"
        objColumnText.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        objColumnText.Visible = True
        objColumnText.HeaderText = "Prodotto"
        objColumnText.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "SIGLA_UDM"
        objColumnText.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        objColumnText.Visible = True
        objColumnText.HeaderText = "U.M."
        objColumnText.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        objColumnText.Width = 150
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "QTA"
        ' Quantity shows six decimals and price and amount show two. For example, 1234.5 appears
        ' as 1,234.500000 in the quantity column, with the separators taken from the current
        ' culture.
        objColumnText.CellTemplate.Style.Format = "#,##0.000000"
        objColumnText.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        objColumnText.Visible = True
        objColumnText.HeaderText = "Q.ta'"
        objColumnText.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        objColumnText.Width = 120
        dgvROWS.Columns.Add(objColumnText)

        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "PREZZO"
        objColumnText.CellTemplate.Style.Format = "#,##0.00"
        objColumnText.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        objColumnText.Visible = True
        objColumnText.HeaderText = "Val. Unitario"
        objColumnText.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvROWS.Columns.Add(objColumnText)


        objColumnText = New DataGridViewTextBoxColumn
        objColumnText.Name = "IMPORTO"
        objColumnText.CellTemplate.Style.Format = "#,##0.00"
        objColumnText.CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        objColumnText.Visible = True
        objColumnText.HeaderText = "Importo"
        objColumnText.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvROWS.Columns.Add(objColumnText)


        ' The row built with -1 is added directly instead of through AddRow. It is the final row
        ' that AddRow later inserts new rows in front of.
        Dim NewRow As DataGridViewRow = GetNewRow(-1, Nothing, Nothing, Nothing, Nothing, Nothing)
        If NewRow Is Nothing = False Then
            dgvROWS.Rows.Add(NewRow)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch, then adds the document's active rows (IDSTATO = 0) from
    ''' V_VENDITE in the order the query returns them, since there is no ORDER BY. An error shows a
    ''' message and keeps the rows loaded up to that point.
    ''' </summary>
    Private Sub LoadGridRows()
        InitGridRows()
        Try
            Dim Sql As String = "select * from V_VENDITE where IDDOC = :pIDDOC and IDSTATO = 0"
            Dim rec As Priradex.Data.IRecordSet = Connection.ExecuteQuery(Sql, New Priradex.Data.clsParameters(":pIDDOC", Documento.IdDoc))
            Do Until rec.EOF = True
                Dim NewRow As DataGridViewRow = GetNewRow(rec)
                If NewRow Is Nothing = False Then
                    AddRow(NewRow)
                End If

                rec.MoveNext()
            Loop
            rec.Close()
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Caricamento delle righe del documento incompleto: " & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' If GetLastRowIfExist finds nothing, the row is appended. Otherwise it is inserted at Count -
    ''' 1, just before the final row. For example, with three data rows plus the final row, the new
    ''' row goes to index 3 and the final row moves to index 4. The delete menu state is refreshed
    ''' after every add.
    ''' </summary>
    Private Sub AddRow(ByVal Row As DataGridViewRow)
        If GetLastRowIfExist() Is Nothing = True Then
            dgvROWS.Rows.Add(Row)
        Else
            dgvROWS.Rows.Insert(dgvROWS.Rows.Count - 1, Row)
        End If
        SetEnableDisableMenuDelete()
    End Sub

#End Region

End Class
