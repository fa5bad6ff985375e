' Chooses the price list for each document row and builds the grid rows of the stock-document
' editor, along with the document property and the OK and abort buttons. GetNewRow turns a
' recordset row or an article into a DataGridViewRow whose cells follow dgvROWS.Columns. When a
' row has no price list, GetNewRow calls GetListinoRigaArticolo. That method tries the sender's
' list, then a generic list for one causale and document-type case, then offers the matching lists
' in a menu. Finally it may offer to create an empty list, using GetDefaultIvaArticolo for the
' VAT. The OK button asks for confirmation before Save and closes the dialog with OK only when
' Save succeeds.
Imports ClassiAnagrafica
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data


Partial Public Class frmEditDocmagazzino
    Inherits frmBase



    ''' <summary>
    ''' Returns the price list to use for a new row of Articolo, or Nothing. Each step runs only
    ''' while nothing has been found yet. First comes the sender's current list of the document's
    ''' default type and currency at DataIns. Next comes a retry for one stock-causale case, then a
    ''' menu or an automatic pick among the article's matching lists. Last comes a prompt to create
    ''' an empty list when lEditPrezzi allows it. It can show dialogs, so a call from GetNewRow may
    ''' wait for user input.
    ''' </summary>
    Private Function GetListinoRigaArticolo(ByVal Articolo As clsArticolo) As clsListino

        ' The sender's id narrows the first lookup to a list tied to that anagrafica, converted to
        ' Long for GetCurrentListino.
        Dim IdAnagrafica As Long = CLng(usrMittente.Anagrafica.IdAnagrafica)

        Dim IdDestinatario As Object = usrDestinatario.Anagrafica.IdAnagrafica

        'carichiamo i listini
        Articolo.LoadListiniArticolo(True)

        ' Stays Nothing unless a step below assigns it; every later step is guarded by a Nothing
        ' check, so the first match wins.
        Dim oListino As clsListino = Nothing

        'Ricerchiamo prima l'ultimo listino valido per il mittente
        oListino = Articolo.GetCurrentListino(Me.Documento.IdTipoListinoDefault, Me.Documento.Valuta.IdValuta, IdAnagrafica, Documento.DataIns)


        'c'e ne non è implementato alcuno!!!dobbiamo proporre in un messaggio se vogliano implementarlo


        '31/07/2009
        'c'e ne non è implementato alcuno!!!dobbiamo proporre in un messaggio se vogliano implementarlo
        'Non lo proponiamo se è articolo di scambio e c'è un'abbinamento scarico=giacenza e carico=ordini e 
        ' se scarichiamo da ordine ï¿½ solo quantità
        ' se scarichiamo da giacenza
        'usa IDPREZZO=NULL sia nel carico che nello scarico 

        If oListino Is Nothing AndAlso Not Articolo Is Nothing AndAlso Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Carico Is Nothing AndAlso Articolo.TipoCausaleUsc.Carico.Tipo = "N" AndAlso _
           Not Articolo.TipoCausaleUsc.Scarico Is Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" AndAlso Me.Documento.TipoDocumento.IdTipoDocumento = 30 Then
            ' Retries with 0 as list type and as anagrafica in place of the document default and
            ' the sender. This happens only for type 30 documents whose outgoing causale has
            ' Carico.Tipo N and Scarico.Tipo C; GetNewRow checks the same combination for its
            ' quantity-only row.
            oListino = Articolo.GetCurrentListino(0, Me.Documento.Valuta.IdValuta, 0, Me.Documento.DataIns)
        End If
        '==================

        If oListino Is Nothing Then

            ' Menu options, each a BoxMsgBoxOptionMenu whose key is the IdPrezzo as text; the
            ' count decides below whether a menu is shown, an option is taken automatically, or
            ' nothing is chosen.
            Dim lsListini As New Collection

            ' First pass: one option per matching ListinoArticolo (document default list type and
            ' same currency) that has a list current at DataIns; entries with no current period
            ' add nothing.
            For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                If oListinoArticolo.TipoListino.IdTipoListino = Me.Documento.IdTipoListinoDefault And
                   oListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                    Dim oSubListino As clsListino = oListinoArticolo.GetCurrentListino(Documento.DataIns)
                    If Not oSubListino Is Nothing Then
                        Dim strAnagrafica As String = GetDescrizioneAnagrafica(oListinoArticolo.IdAnagrafica)

                        ' Option text is the anagrafica description, the gross price and the
                        ' currency symbol separated by spaces; a failed description lookup gives
                        ' an empty name rather than an error.
                        Dim opt As New frmBoxMenu.BoxMsgBoxOptionMenu(strAnagrafica & " " & oSubListino.Lordo & " " & oListinoArticolo.Valuta.Simbolo, oSubListino.IdPrezzo.ToString)

                        lsListini.Add(opt, Nothing, Nothing, Nothing)
                    End If

                End If
            Next

            ' The second pass runs only when no price list is current at DataIns. It offers every
            ' period of each matching price list, with its validity range. The loops further down
            ' look up the chosen period, or take the only one when a single option is offered.
            If lsListini.Count = 0 Then

                For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                    If oListinoArticolo.TipoListino.IdTipoListino = Me.Documento.IdTipoListinoDefault And
                       oListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then

                        Dim DataMax As Date = Nothing

                        For Each oSubListino As clsListino In oListinoArticolo.Listini
                            Dim strAnagrafica As String = GetDescrizioneAnagrafica(oListinoArticolo.IdAnagrafica)

                            ' Builds the validity range as dd-MM-yyyy HH.mm.ss, so a start at 5
                            ' March 2021 14:07:09 reads "05-03-2021 14.07.09". A FineIdPrezzo
                            ' equal to the default Date is shown as open-ended.
                            Dim strListino As String = CStr(strAnagrafica & " in vigora da " & oSubListino.InizioIdPrezzo.Day.ToString("00") & "-" & oSubListino.InizioIdPrezzo.Month.ToString("00") & "-" & oSubListino.InizioIdPrezzo.Year.ToString("0000") & " " & oSubListino.InizioIdPrezzo.Hour.ToString("00") & "." & oSubListino.InizioIdPrezzo.Minute.ToString("00") & "." & oSubListino.InizioIdPrezzo.Second.ToString("00") & vbCrLf &
                                IIf(oSubListino.FineIdPrezzo = Nothing OrElse
                                        oSubListino.FineIdPrezzo = Nothing,
                                        "fino alla prossima modifica", "fino a " & oSubListino.FineIdPrezzo.Day.ToString("00") & "-" & oSubListino.FineIdPrezzo.Month.ToString("00") & "-" & oSubListino.FineIdPrezzo.Year.ToString("0000") & " " & oSubListino.FineIdPrezzo.Hour.ToString("00") & "." & oSubListino.FineIdPrezzo.Minute.ToString("00") & "." & oSubListino.FineIdPrezzo.Second.ToString("00")) &
                                vbCrLf & oSubListino.Lordo & " " & oListinoArticolo.Valuta.Simbolo)

                            ' The key is the IdPrezzo of the period, so the lookup after the menu
                            ' can match any period, not only the one current at DataIns.
                            Dim opt As New frmBoxMenu.BoxMsgBoxOptionMenu(strListino, oSubListino.IdPrezzo.ToString)
                            lsListini.Add(opt, Nothing, Nothing, Nothing)
                        Next

                    End If
                Next
            End If

            ' With no option at all, oListino stays Nothing and only the creation prompt below can
            ' supply one.
            If lsListini.Count > 0 Then

                ' Only type 22 documents let the user choose among several options; every other
                ' type picks without a menu.
                If Me.Documento.TipoDocumento.IdTipoDocumento = 22 Then


                    If lsListini.Count > 1 Then

                        ' The abort option is added only inside the count check, so a single
                        ' option is never turned into a two-choice menu.
                        Dim EscUSC As New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT")

                        lsListini.Add(EscUSC, Nothing, Nothing, Nothing)

                        Dim oBoxMsgbox As New frmBoxMenu
                        oBoxMsgbox.TopMost = True

                        ' Returns the key of the chosen option, which is compared below with EXIT
                        ' and with IdPrezzo strings.
                        Dim msg As String = oBoxMsgbox.MsgBoxMenu(False, Articolo.Descr, "Selezionare il listino da utilizzare:", lsListini, False, Nothing, Nothing)

                        ' Choosing Abbandona leaves oListino Nothing, so control reaches the
                        ' creation prompt further down.
                        If msg <> "EXIT" Then

                            'trova oggetto Listino
                            For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                                ' For each matching ListinoArticolo, its current list is checked
                                ' first, then all of its periods; both Exit For statements leave
                                ' this outer loop once oListino is set.
                                If oListinoArticolo.TipoListino.IdTipoListino = Me.Documento.IdTipoListinoDefault And
                                       oListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                                    Dim oSubListino As clsListino = oListinoArticolo.GetCurrentListino(Documento.DataIns)
                                    If Not oSubListino Is Nothing Then


                                        ' This compares against the key returned by MsgBoxMenu.
                                        ' The price list current at DataIns is checked first, then every period.
                                        If oSubListino.IdPrezzo.ToString = msg Then
                                            'listino trovato
                                            oListino = oSubListino
                                            Exit For

                                        End If
                                    End If
                                    If oListino Is Nothing Then
                                        For Each oPeriodo As clsListino In oListinoArticolo.Listini
                                            If oPeriodo.IdPrezzo.ToString = msg Then
                                                oListino = oPeriodo
                                                Exit For
                                            End If
                                        Next
                                        If Not oListino Is Nothing Then Exit For
                                    End If
                                End If
                            Next

                            '=============

                        Else
                            'esci e procedi con creazione nuovo listino se consentito


                        End If

                    Else
                        ' Type 22 with exactly one option takes the first matching current list.
                        ' If that option came from the second pass, no list is current, and
                        ' GetPrimoPeriodoListino returns that single period.
                        For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                            If oListinoArticolo.TipoListino.IdTipoListino = Me.Documento.IdTipoListinoDefault And
                                   oListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                                Dim oSubListino As clsListino = oListinoArticolo.GetCurrentListino(Documento.DataIns)
                                If Not oSubListino Is Nothing Then
                                    oListino = oSubListino
                                    Exit For
                                End If
                            End If
                        Next
                        If oListino Is Nothing Then
                            oListino = GetPrimoPeriodoListino(Articolo)
                        End If

                    End If

                Else
                    ' Other document types take the first matching current list without asking.
                    ' When the second pass offered several periods, nothing is chosen here and
                    ' only the creation prompt remains.
                    For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
                        If oListinoArticolo.TipoListino.IdTipoListino = Me.Documento.IdTipoListinoDefault And
                               oListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                            Dim oSubListino As clsListino = oListinoArticolo.GetCurrentListino(Documento.DataIns)
                            If Not oSubListino Is Nothing Then
                                oListino = oSubListino
                                Exit For
                            End If
                        End If
                    Next
                    ' A single option means a single period across all matching lists, and that is
                    ' the period GetPrimoPeriodoListino returns.
                    If oListino Is Nothing AndAlso lsListini.Count = 1 Then
                        oListino = GetPrimoPeriodoListino(Articolo)
                    End If

                End If

            End If
        End If

        ' Creation is offered only when lEditPrezzi is set; otherwise the row may stay without a
        ' price list, which GetNewRow handles.
        If oListino Is Nothing AndAlso lEditPrezzi Then

            'proponiamo solo se permesso la creazione dei prezzi dal menu

            If BoxMsgBox.Message("Creare un nuovo listino per:" & vbCrLf & Articolo.Descr & vbCrLf & "Abbinato a:" & vbCrLf & Me.Documento.Mittente.Descr & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                'proponiamo l'iva di default
                Dim Iva As clsIVA = GetDefaultIvaArticolo(Articolo)
                ' si crea un listino vuoto solo se Iva definita
                If Not Iva Is Nothing Then
                    ' Builds an empty list with id 0 and the default VAT, then gives it the
                    ' document's default list type and currency. When no default VAT is found,
                    ' nothing is created and the function returns Nothing even after a Yes answer.
                    oListino = New clsListino(0, Iva.IdIva, Connection)
                    oListino.TipoListino = New clsTipoListino(Me.Documento.IdTipoListinoDefault, Connection)
                    oListino.Valuta = New clsValuta(Me.Documento.Valuta.IdValuta, Connection)
                End If
            End If

        End If


        Return oListino

    End Function

    ''' <summary>
    ''' Reads the anagrafica description with a bound parameter. Returns an empty string when no row
    ''' matches, when descr is NULL, or when any exception occurs, because the Catch block discards
    ''' it.
    ''' </summary>
    Private Function GetDescrizioneAnagrafica(ByVal IdAnagrafica As Long) As String

        Dim strReturn As String = ""

        Try

            Dim sql As String =
                                "select descr from anagrafica " &
                                "where idanagrafica = :pIDANAGRAFICA"

            Dim oRs As IRecordSet = Connection.ExecuteQuery(sql, New clsParameters(":pIDANAGRAFICA", IdAnagrafica))

            If Not oRs.EOF AndAlso Not oRs.Fields("descr").IsNull Then
                strReturn = oRs.Fields("descr").Value.ToString()
            End If

            oRs.Close()

        Catch ex As Exception

        End Try

        Return strReturn

    End Function

    ''' <summary>
    ''' Returns the first period of the first matching ListinoArticolo (document default type and
    ''' currency) that has any period. Entries with an empty Listini are passed over by the inner
    ''' loop, and Nothing comes back when none has a period. The period follows Listini enumeration
    ''' order, not dates.
    ''' </summary>
    Private Function GetPrimoPeriodoListino(ByVal Articolo As clsArticolo) As clsListino
        For Each oListinoArticolo As clsListinoArticolo In Articolo.ListiniArticolo
            If oListinoArticolo.TipoListino.IdTipoListino = Me.Documento.IdTipoListinoDefault And
               oListinoArticolo.Valuta.IdValuta = Me.Documento.Valuta.IdValuta Then
                For Each oSubListino As clsListino In oListinoArticolo.Listini
                    Return oSubListino
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Reloads the article's lists and looks up the list current at DataIns, with 0 as list type
    ''' and anagrafica, in the document currency, then returns its VAT. It returns Nothing when no
    ''' such list is current, which stops GetListinoRigaArticolo from creating a list.
    ''' </summary>
    Private Function GetDefaultIvaArticolo(ByVal Articolo As ClassiArticoli.clsArticolo) As clsIVA
        'Poniamo che l'iva di default sia quella dell'ultimo listino valido senza data fine
        Dim Iva As clsIVA = Nothing
        'carichiamo i listini
        Articolo.LoadListiniArticolo(True)
        Dim oListino As clsListino = Articolo.GetCurrentListino(0, Documento.Valuta.IdValuta, 0, Documento.DataIns)
        If Not oListino Is Nothing Then
            Iva = oListino.Iva
        End If
        Return Iva
    End Function
    ''' <summary>
    ''' Rebuilds a grid row from a saved record: ids are converted with CLng and qta with CDec, then
    ''' passed to the main overload. A price list and a scale are always passed, so the overload
    ''' never prompts from here. Its result is cast to DataGridViewRow and is Nothing when the
    ''' overload builds no row.
    ''' </summary>
    Private Function GetNewRow(ByVal oRS As IRecordSet) As Object

        With Me
            Dim nIdVend As Long = CLng(oRS.Fields("idvend").Value)
            Dim oArticolo As New clsArticolo(CLng(oRS.Fields("idarticolo").Value), Connection)
            Dim oCategoria As clsCategoriaArticolo = oArticolo.Categoria
            Dim nQta As Decimal = CDec(oRS.Fields("qta").Value)
            Dim oListino As New clsListino(CLng(oRS.Fields("idprezzo").Value), Connection)
            Dim oScalaUDM As New clsScalaUDM(CLng(oRS.Fields("idudm").Value), CLng(oRS.Fields("scala_udm").Value), Connection)

            Return CType(GetNewRow(nIdVend, oArticolo, oCategoria, nQta, oListino, oScalaUDM), DataGridViewRow)
        End With
    End Function


    ''' <summary>
    ''' Builds one grid row with a cell for each dgvROWS column, in column order. A negative IdVend
    ''' marks a placeholder row: -1 is the "Nuova Riga" row and -2 a category header. A missing
    ''' price list or scale is first filled from the article, which may open the dialogs of
    ''' GetListinoRigaArticolo. The function reaches End Function and returns Nothing for an article
    ''' row that still lacks a list or scale and does not match the quantity-only case.
    ''' </summary>
    Private Function GetNewRow(ByVal IdVend As Long, ByVal Articolo As ClassiArticoli.clsArticolo, ByVal Categoria As ClassiArticoli.clsCategoriaArticolo, ByVal nQta As Decimal, ByVal oListino As clsListino, ByVal oScalaUdm As clsScalaUDM) As Object

        '28/03/2013 la selezione dei prezzi va lasciata fare poco prima dell'invio documento perchè era 'inefficace' perchè faceva rileggere a runtime dati a DB per decidere il prezzo 
        'mentre rifacendo l'operazione per tutte le righe poteva essere lento ma reliable
        'e soprattuto non veniva gestita la modifica di nessun prezzo da parte dell'utente che invece era possibile fare sulla griglia
        If Not Articolo Is Nothing Then
            If oListino Is Nothing Then
                oListino = Me.GetListinoRigaArticolo(Articolo)
            End If
            If oScalaUdm Is Nothing Then
                oScalaUdm = Articolo.ScalaUdm
            End If
        End If

        ' AndAlso binds tighter than OrElse, so this branch takes placeholder rows, rows without
        ' an article, and article rows that have both a list and a scale. For example, IdVend 5
        ' with article, list and scale lands here, while the same row without a list goes to the
        ' ElseIf.
        If IdVend < 0 OrElse Articolo Is Nothing OrElse Not oListino Is Nothing AndAlso Not oScalaUdm Is Nothing Then
            Dim oRow As New DataGridViewRow
            For Each oDataGridColumn As DataGridViewColumn In Me.dgvROWS.Columns
                ' Each cell copies the column template's alignment, and its format only when that
                ' is non-blank, so per-cell styles match the column.
                Dim oCell As New DataGridViewTextBoxCell
                If Not oDataGridColumn.CellTemplate Is Nothing AndAlso Not oDataGridColumn.CellTemplate.Style Is Nothing Then
                    If oDataGridColumn.CellTemplate.Style.Format.Trim <> "" Then
                        oCell.Style.Format = oDataGridColumn.CellTemplate.Style.Format
                    End If
                    oCell.Style.Alignment = oDataGridColumn.CellTemplate.Style.Alignment
                End If
                Select Case oDataGridColumn.Name
                    Case "IDVEND"
                        oCell.Value = IdVend
                    Case "ARTICOLO"
                        If IdVend < 0 Then
                            oCell.Value = Nothing
                        Else
                            oCell.Value = Articolo
                        End If
                    Case "CATEGORIA"
                        ' Only -1 clears the category; a -2 header keeps its Categoria in this
                        ' cell.
                        If IdVend = -1 Then
                            oCell.Value = Nothing
                        Else
                            oCell.Value = Categoria
                        End If
                    Case "SCALA_UDM"
                        If IdVend < 0 Then
                            oCell.Value = Nothing
                        Else
                            oCell.Value = oScalaUdm
                        End If
                    Case "LISTINO"
                        If IdVend < 0 Then
                            oCell.Value = Nothing
                        Else
                            oCell.Value = oListino
                        End If
                    Case "CARICO"
                        If IdVend < 0 Then
                            oCell.Value = Nothing
                        Else
                            If Not Articolo Is Nothing AndAlso Not Articolo.TipoCausaleEnt Is Nothing AndAlso Not Articolo.TipoCausaleEnt.Carico Is Nothing Then
                                oCell.Value = Articolo.TipoCausaleEnt.Carico.Tipo
                            End If
                        End If
                    Case "SCARICO"
                        If IdVend < 0 Then
                            oCell.Value = Nothing
                        Else
                            If Not Articolo Is Nothing AndAlso Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Scarico Is Nothing Then
                                oCell.Value = Articolo.TipoCausaleUsc.Scarico.Tipo
                            End If
                        End If
                    Case "ARTICOLO_DESCR"
                        If IdVend = -1 Then
                            oCell.Value = "Nuova Riga"
                        ElseIf IdVend = -2 Then
                            If Not Categoria Is Nothing Then
                                oCell.Value = "- " & Categoria.Descr
                                ' The red background is set on the row's default style, so the
                                ' whole header row is coloured, and only when a category is given.
                                oRow.DefaultCellStyle.BackColor = Color.Red
                            End If
                        Else
                            ' Reached with IdVend of 0 or more and no article, so the row asks for
                            ' a product.
                            If Articolo Is Nothing Then
                                oCell.Value = "Selezionare un prodotto"
                            Else
                                oCell.Value = Articolo.Descr
                            End If
                        End If
                    Case "SIGLA_UDM"
                        If IdVend < 0 OrElse oScalaUdm Is Nothing Then
                            oCell.Value = ""
                        Else
                            oCell.Value = oScalaUdm.Sigla
                        End If
                    Case "QTA"
                        ' Placeholders show an empty string; article rows show the quantity,
                        ' including 0.
                        oCell.Value = IIf(IdVend < 0, "", nQta)
                    Case "PREZZO"
                        ' Placeholder rows get an empty string, and rows without a price list get
                        ' 0.
                        If IdVend < 0 OrElse oListino Is Nothing Then
                            oCell.Value = IIf(IdVend < 0, "", 0)
                        Else
                            oCell.Value = oListino.Lordo
                        End If
                    Case "IMPORTO"
                        If IdVend < 0 OrElse oListino Is Nothing Then
                            oCell.Value = IIf(IdVend < 0, "", 0)
                        Else
                            ' The amount is gross unit price times quantity; for example, Lordo
                            ' 2.50 with quantity 4 gives 10.00.
                            oCell.Value = oListino.Lordo * nQta
                        End If
                End Select
                oRow.Cells.Add(oCell)
            Next
            Return oRow

            '*****************
            ' se scarichiamo da ordine ï¿½ solo quantità
            ' se scarichiamo da giacenza
            'usa IDPREZZO=NULL sia nel carico che nello scarico 
        ElseIf Not Articolo Is Nothing AndAlso
             Not oScalaUdm Is Nothing AndAlso
             Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Carico Is Nothing AndAlso Articolo.TipoCausaleUsc.Carico.Tipo = "N" AndAlso
              Not Articolo.TipoCausaleUsc.Scarico Is Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" AndAlso Me.Documento.TipoDocumento.IdTipoDocumento = 30 Then

            ' Quantity-only row. It is reached only when oListino is Nothing and a scale exists,
            ' for type 30 documents whose outgoing causale has Carico.Tipo N and Scarico.Tipo C.
            ' The LISTINO, PREZZO and IMPORTO guards therefore leave those cells empty, while the
            ' article, scale, causale types and quantity are filled.
            Dim oRow As New DataGridViewRow
            For Each oDataGridColumn As DataGridViewColumn In Me.dgvROWS.Columns
                Dim oCell As New DataGridViewTextBoxCell
                If Not oDataGridColumn.CellTemplate Is Nothing AndAlso Not oDataGridColumn.CellTemplate.Style Is Nothing Then
                    If oDataGridColumn.CellTemplate.Style.Format.Trim <> "" Then
                        oCell.Style.Format = oDataGridColumn.CellTemplate.Style.Format
                    End If
                    oCell.Style.Alignment = oDataGridColumn.CellTemplate.Style.Alignment
                End If
                Select Case oDataGridColumn.Name
                    Case "IDVEND"
                        oCell.Value = IdVend
                    Case "ARTICOLO"
                        oCell.Value = Articolo
                    Case "CATEGORIA"
                        oCell.Value = Categoria
                    Case "SCALA_UDM"
                        oCell.Value = oScalaUdm
                    Case "LISTINO"
                        If Not oListino Is Nothing Then
                            oCell.Value = oListino
                        End If
                    Case "CARICO"
                        If Not Articolo.TipoCausaleEnt Is Nothing AndAlso Not Articolo.TipoCausaleEnt.Carico Is Nothing Then
                            oCell.Value = Articolo.TipoCausaleEnt.Carico.Tipo
                        End If
                    Case "SCARICO"
                        ' Needs no null check here because the ElseIf condition already required
                        ' TipoCausaleUsc.Scarico.
                        oCell.Value = Articolo.TipoCausaleUsc.Scarico.Tipo
                    Case "ARTICOLO_DESCR"
                        oCell.Value = Articolo.Descr
                    Case "SIGLA_UDM"
                        oCell.Value = oScalaUdm.Sigla
                    Case "QTA"
                        oCell.Value = nQta
                    Case "PREZZO"
                        If Not oListino Is Nothing Then
                            oCell.Value = oListino.Lordo
                        End If
                    Case "IMPORTO"
                        If Not oListino Is Nothing Then
                            oCell.Value = oListino.Lordo * nQta
                        End If
                End Select
                oRow.Cells.Add(oCell)
            Next
            Return oRow
        End If
    End Function


    ''' <summary>
    ''' Setting a document first initialises both anagrafica controls on Connection, then stores the
    ''' value, so InitDocumento runs with the new document already in oDocumento.
    ''' </summary>
    Public Property Documento() As clsDocumento
        Get
            Return oDocumento
        End Get
        Set(ByVal value As clsDocumento)

            usrMittente.InitSingleAnagrafica(Connection)
            usrDestinatario.InitSingleAnagrafica(Connection)
            oDocumento = value
            InitDocumento()

        End Set
    End Property

    ''' <summary>
    ''' Sets the anagrafiche panel to its MaximumSize; ReduceAnagrafiche is the counterpart using
    ''' MinimumSize.
    ''' </summary>
    Private Sub ExpandAnagrafiche()
        pnlAnagraficheMAIN.Size = pnlAnagraficheMAIN.MaximumSize
    End Sub

    Private Sub ReduceAnagrafiche()
        pnlAnagraficheMAIN.Size = pnlAnagraficheMAIN.MinimumSize
    End Sub

    ''' <summary>
    ''' Same pattern for pnlBOTTOM: Expand uses MaximumSize and Reduce uses MinimumSize.
    ''' </summary>
    Private Sub ExpandTotali()
        pnlBOTTOM.Size = pnlBOTTOM.MaximumSize
    End Sub

    Private Sub ReduceTotali()
        pnlBOTTOM.Size = pnlBOTTOM.MinimumSize
    End Sub

    ''' <summary>
    ''' Stores the value in oSaverProvider without any check, so Nothing is accepted.
    ''' </summary>
    Public Property SaverProvider() As ISaverProvider
        Get
            Return oSaverProvider
        End Get
        Set(ByVal value As ISaverProvider)
            oSaverProvider = value
        End Set
    End Property
    ''' <summary>
    ''' Reading this property also enables btnDelRIGA when a row is selected and disables it
    ''' otherwise, so each read refreshes the delete button. With several rows selected it returns
    ''' SelectedRows(0).
    ''' </summary>
    Public ReadOnly Property SelectedRow() As DataGridViewRow
        Get
            If Me.dgvROWS.SelectedRows.Count > 0 Then
                btnDelRIGA.Enabled = True
                Return Me.dgvROWS.SelectedRows(0)
            Else
                btnDelRIGA.Enabled = False
                Return Nothing
            End If
        End Get
    End Property

    Private Sub btnABORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnABORT.Click
        ' Setting DialogResult closes a form shown with ShowDialog and reports Abort to the
        ' caller.
        DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim lProceed As Boolean = True
        ' Disabled at once so that a second click cannot start another save; every path that does
        ' not close the form with OK turns it back on.
        Me.btnOK.Enabled = False


        'CONTROLLI

        If txtNUM_DOC.Enabled Then
            ' The number is required only while its textbox is enabled, and a blank value can
            ' still be accepted by answering Yes.
            lProceed = txtNUM_DOC.Text.Trim <> ""
            If Not lProceed Then
                lProceed = BoxMsgBox.Message("Numero documento non inserito. Proseguire comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If


        If lProceed Then
            ' The final confirmation shows the document date in long date and long time form;
            ' answering No keeps the form open.
            lProceed = BoxMsgBox.Message("Confermare il documento con data" & vbCrLf & dtDATA_DOCUMENTO.Value.ToLongDateString() & vbCrLf & dtDATA_DOCUMENTO.Value.ToLongTimeString(), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If


        If lProceed Then
            ' DialogResult becomes OK only when Save returns True; on False the form stays open
            ' with OK enabled again.
            If Save() Then
                DialogResult = System.Windows.Forms.DialogResult.OK

            Else
                btnOK.Enabled = True
            End If

        Else
            btnOK.Enabled = True
        End If


    End Sub

End Class
