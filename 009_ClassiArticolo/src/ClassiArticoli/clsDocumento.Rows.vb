' Manages the rows of a document and derives its totals and default price list types. The AddRiga
' overloads build or accept a clsRigaDocumento, apply discounts, a row number and the document VAT
' rate, and then store it in Righe under its KeyRiga. The row's update event is then forwarded as
' the document's own event. RemoveRiga, UpdateRiga and ClearRighe keep those handlers in step with
' Righe and raise RigaDocumento* and TotaleDocumentoChanged events after each change. Rows already
' carrying an IdVend are parked in oRigheToRemove instead of just being dropped. The totals and
' payment figures are recomputed on every read from Righe and Scadenze.
#Region "Imports"

Imports Priradex.Data
Imports System.Math

#End Region

Namespace ClassiArticoli
Partial Public Class clsDocumento

#Region " Class Member Variable "

#End Region


    ''' <summary>
    ''' Builds a row at a caller-chosen position (IdGruppo, NumRiga, SubRiga). IdTipoListino -1
    ''' means the recipient's own TipoListino is used; any other value loads that price list type.
    ''' The order matters: the price is known before discounts are computed from Importo, and the
    ''' row is in Righe before the events fire, so listeners can already find it there.
    ''' </summary>
    Public Function AddRiga(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, ByVal IdGruppo As Long, ByVal NumRiga As Long, ByVal SubRiga As Long, ByVal IdTipoListino As Long, ByVal nPercSconto As Decimal, Optional nUseIdSconto As Long = 0, Optional nUsePercIdSconto As Decimal = 0) As clsRigaDocumento
        Dim oRigaDocumento As clsRigaDocumento
        If IdTipoListino = -1 Then
            oRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, Destinatario.TipoListino, Quantita, Connection, 0)
        Else
            oRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, New clsTipoListino(IdTipoListino, Connection), Quantita, Connection, 0)
        End If
        If Not oRigaDocumento Is Nothing Then
            ' With both a discount id and a percentage, the value is rounded to cents from the row
            ' amount. For example, Importo 19.99 at 15% gives 2.9985, stored as 3.00. With an id
            ' but no percentage, the document-level nValSconto is used as the value instead.
            If nUseIdSconto > 0 AndAlso nUsePercIdSconto > 0 Then
                Dim nValSconto As Decimal
                nValSconto = Round(oRigaDocumento.Importo / 100 * nUsePercIdSconto, 2)
                oRigaDocumento.SetValAndIdScontoAndPerc(nValSconto, nUseIdSconto, nUsePercIdSconto, False)
            ElseIf nUseIdSconto > 0 AndAlso nUsePercIdSconto = 0 Then
                oRigaDocumento.SetValAndIdScontoAndPerc(Me.nValSconto, nUseIdSconto, 0, False)
            End If

            oRigaDocumento.IdGruppo = IdGruppo
            ' NumRiga 0 means "append": the row takes the number after the current MaxRiga.
            If NumRiga = 0 Then
                oRigaDocumento.NumRiga = MaxRiga + 1
            Else
                oRigaDocumento.NumRiga = NumRiga
            End If

            oRigaDocumento.SubRiga = SubRiga
            ' nPercSconto is applied after the discount above, so when non-zero it replaces
            ' ValSconto. At 100% or more the whole amount is discounted. Otherwise the value is
            ' not rounded: Importo 40 at 25% gives 10.
            If Not nPercSconto = 0 Then
                If nPercSconto >= 100 Then
                    oRigaDocumento.ValSconto = oRigaDocumento.Importo
                Else
                    oRigaDocumento.ValSconto = oRigaDocumento.Importo / 100 * nPercSconto
                End If
            End If
            ' When the document has a VAT rate, the row's price list is given a Clone of it, so
            ' the row's VAT-inclusive prices follow the document rate rather than the price list's
            ' own.
            If Me.AliquotaIvaApplicata IsNot Nothing Then
                If oRigaDocumento.Listino IsNot Nothing Then
                    oRigaDocumento.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone())
                End If
            End If
            Me.Righe.Add(oRigaDocumento, oRigaDocumento.KeyRiga)
            Me.InitHandlerRigaDocumento(oRigaDocumento)
            'ritorno oggetto riga documento creato 
            RaiseEvent RigaDocumentoAdded(oRigaDocumento)
            RaiseEvent TotaleDocumentoChanged(Me)
        End If

        Return oRigaDocumento

    End Function

    ''' <summary>
    ''' Appends a row at the end, outside any group (IdGruppo and SubRiga 0). A non-zero
    ''' nPrezzoLordo uses the row constructor that takes an explicit gross price. Zero lets the
    ''' price come from the price list. IdTipoListino -1 selects the recipient's TipoListino as in
    ''' the overload above.
    ''' </summary>
    Public Function AddRiga(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, ByVal IdTipoListino As Long, Optional nPrezzoLordo As Decimal = 0, Optional nUseIdSconto As Long = 0, Optional nUsePercIdSconto As Decimal = 0) As clsRigaDocumento
        'creo oggetto riga documento
        Dim oRigaDocumento As clsRigaDocumento
        If nPrezzoLordo = 0 Then
            If IdTipoListino = -1 Then
                oRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, Destinatario.TipoListino, Quantita, Connection, 0)
            Else
                oRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, New clsTipoListino(IdTipoListino, Connection), Quantita, Connection, 0)
            End If
        Else
            If IdTipoListino = -1 Then
                oRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, Destinatario.TipoListino, Quantita, nPrezzoLordo, Connection, 0, False)
            Else
                oRigaDocumento = New clsRigaDocumento(Articolo, Destinatario.Valuta, New clsTipoListino(IdTipoListino, Connection), Quantita, nPrezzoLordo, Connection, 0, False)
            End If
        End If

        If Not oRigaDocumento Is Nothing Then
            ' Same discount rules as the positional overload: id plus percentage gives a value
            ' rounded to cents; id alone takes the document nValSconto.
            If nUseIdSconto > 0 AndAlso nUsePercIdSconto > 0 Then
                Dim nValSconto As Decimal
                nValSconto = Round(oRigaDocumento.Importo / 100 * nUsePercIdSconto, 2)
                oRigaDocumento.SetValAndIdScontoAndPerc(nValSconto, nUseIdSconto, nUsePercIdSconto, False)
            ElseIf nUseIdSconto > 0 AndAlso nUsePercIdSconto = 0 Then
                oRigaDocumento.SetValAndIdScontoAndPerc(Me.nValSconto, nUseIdSconto, 0, False)
            End If
            ' Always appended: numbered after the current highest row, with group and sub-row
            ' reset to 0.
            oRigaDocumento.NumRiga = MaxRiga + 1
            oRigaDocumento.IdGruppo = 0
            oRigaDocumento.SubRiga = 0

            If Me.AliquotaIvaApplicata IsNot Nothing Then
                If oRigaDocumento.Listino IsNot Nothing Then
                    oRigaDocumento.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone())
                End If
            End If


            Me.Righe.Add(oRigaDocumento, oRigaDocumento.KeyRiga)

            'gestione handler
            Me.InitHandlerRigaDocumento(oRigaDocumento)
            'ritorno oggetto riga documento creato
            RaiseEvent RigaDocumentoAdded(oRigaDocumento)
            RaiseEvent TotaleDocumentoChanged(Me)
        End If

        Return oRigaDocumento

    End Function
    ''' <summary>
    ''' Appends a row priced from an already loaded clsListino, while currency and price list type
    ''' still come from the recipient. Discount, numbering, VAT and event handling match the other
    ''' append overload.
    ''' </summary>
    Public Function AddRiga(ByVal Articolo As clsArticolo, ByVal Quantita As Decimal, ByVal oListino As clsListino, Optional nUseIdSconto As Long = 0, Optional nUsePercIdSconto As Decimal = 0) As clsRigaDocumento
        'creo oggetto riga documento
        Dim oRigaDocumento As New clsRigaDocumento(Articolo, Destinatario.Valuta, Destinatario.TipoListino, Quantita, oListino, Connection)
        If Not oRigaDocumento Is Nothing Then

            If nUseIdSconto > 0 AndAlso nUsePercIdSconto > 0 Then
                Dim nValSconto As Decimal
                nValSconto = Round(oRigaDocumento.Importo / 100 * nUsePercIdSconto, 2)
                oRigaDocumento.SetValAndIdScontoAndPerc(nValSconto, nUseIdSconto, nUsePercIdSconto, False)
            ElseIf nUseIdSconto > 0 AndAlso nUsePercIdSconto = 0 Then
                oRigaDocumento.SetValAndIdScontoAndPerc(Me.nValSconto, nUseIdSconto, 0, False)
            End If

            oRigaDocumento.NumRiga = MaxRiga + 1
            oRigaDocumento.IdGruppo = 0
            oRigaDocumento.SubRiga = 0

            If Me.AliquotaIvaApplicata IsNot Nothing Then
                If oRigaDocumento.Listino IsNot Nothing Then
                    oRigaDocumento.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone())
                End If
            End If


            Me.Righe.Add(oRigaDocumento, oRigaDocumento.KeyRiga)


            'gestione handler
            Me.InitHandlerRigaDocumento(oRigaDocumento)

            'ritorno oggetto riga documento creato
            RaiseEvent RigaDocumentoAdded(oRigaDocumento)
            RaiseEvent TotaleDocumentoChanged(Me)
        End If

        Return oRigaDocumento

    End Function

    ''' <summary>
    ''' Adds a row built elsewhere as it is: its NumRiga, group and discounts are not touched. Only
    ''' the document VAT rate is pushed to its price list before it is stored under KeyRiga. Passing
    ''' Nothing adds nothing, raises no events and returns Nothing.
    ''' </summary>
    Public Function AddRiga(ByVal oRiga As clsRigaDocumento) As clsRigaDocumento

        If Not oRiga Is Nothing Then

            If AliquotaIvaApplicata IsNot Nothing Then
                If oRiga.Listino IsNot Nothing Then
                    oRiga.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone())
                End If
            End If

            Me.Righe.Add(oRiga, oRiga.KeyRiga)
            Me.InitHandlerRigaDocumento(oRiga)

            RaiseEvent RigaDocumentoAdded(oRiga)
            RaiseEvent TotaleDocumentoChanged(Me)
        End If

        Return oRiga
    End Function

    ''' <summary>
    ''' Returns True only when the row actually leaves Righe. oRiga must not be Nothing, since
    ''' KeyRiga is read first. Rows with IdVend &gt; 0 are also recorded in oRigheToRemove, keyed by
    ''' IdVend. With RemoveAlwaysRiga False, such a row stays in place and only
    ''' TotaleDocumentoChanged is raised. Rows without IdVend are always removed.
    ''' </summary>
    Public Function RemoveRiga(ByVal oRiga As clsRigaDocumento, Optional ByVal RemoveAlwaysRiga As Boolean = True) As Boolean
        'rimuove la riga con oggetto passato come parametro
        Dim bRes As Boolean = False
        If Me.Righe.Contains(oRiga.KeyRiga) Then

            ' The handler is detached before removal, so a removed row's later updates no longer
            ' surface as document events.
            If oRiga.IdVend > 0 Then
                If RemoveAlwaysRiga = True Then
                    Me.oRigheToRemove.Add(oRiga, oRiga.IdVend.ToString())
                    Me.RemoveHandlerRigaDocumento(oRiga)
                    Me.Righe.Remove(oRiga.KeyRiga)
                    bRes = True

                    RaiseEvent RigaDocumentoRemove(oRiga)
                    RaiseEvent TotaleDocumentoChanged(Me)
                Else
                    RaiseEvent TotaleDocumentoChanged(Me)
                End If
            Else
                Me.RemoveHandlerRigaDocumento(oRiga)
                Me.Righe.Remove(oRiga.KeyRiga)
                bRes = True

                RaiseEvent RigaDocumentoRemove(oRiga)
                RaiseEvent TotaleDocumentoChanged(Me)
            End If

        Else
            ' Fallback when KeyRiga is not a key in Righe: only rows with IdVend or IdVendPrec are
            ' searched, by object identity, and removed by position. Any exception in the search
            ' is swallowed and the result stays False.
            If oRiga.IdVend > 0 OrElse oRiga.IdVendPrec > 0 Then
                Try
                    Dim nLastIdx As Integer = 0
                    'trovo indice oggetto riga
                    For Each oTmpRiga As clsRigaDocumento In Me.Righe
                        ' The counter is raised before the comparison, so it holds the 1-based
                        ' position of the current row when it matches. The first row gives 1, and
                        ' that position is passed to Remove.
                        nLastIdx = nLastIdx + 1
                        If Object.Equals(oRiga, oTmpRiga) Then
                            If oRiga.IdVend > 0 Then
                                If RemoveAlwaysRiga Then
                                    Me.oRigheToRemove.Add(oRiga, oRiga.IdVend.ToString())
                                    Me.RemoveHandlerRigaDocumento(oRiga)
                                    Me.Righe.Remove(nLastIdx)
                                    bRes = True
                                    RaiseEvent RigaDocumentoRemove(oRiga)
                                    RaiseEvent TotaleDocumentoChanged(Me)
                                Else
                                    RaiseEvent TotaleDocumentoChanged(Me)
                                End If
                            Else
                                Me.RemoveHandlerRigaDocumento(oRiga)
                                Me.Righe.Remove(nLastIdx)
                                bRes = True

                                RaiseEvent RigaDocumentoRemove(oRiga)
                                RaiseEvent TotaleDocumentoChanged(Me)
                            End If
                            Exit For
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
        End If
        Return bRes

    End Function


    ''' <summary>
    ''' Replaces the stored row having the same KeyRiga with the passed object. The old object's
    ''' handler is detached, the VAT rate is reapplied, and the new object is attached. Returns
    ''' False, with no events, when the key is absent.
    ''' </summary>
    Public Function UpdateRiga(ByVal oRiga As clsRigaDocumento) As Boolean
        'aggiorna riga con oggetto passato come parametro
        Dim bRes As Boolean = False
        If Me.Righe.Contains(oRiga.KeyRiga) Then
            bRes = True
            For Each oTmpRiga As clsRigaDocumento In Me.Righe
                If oTmpRiga.KeyRiga = oRiga.KeyRiga Then
                    Me.RemoveHandlerRigaDocumento(oTmpRiga)
                    Me.Righe.Remove(oTmpRiga.KeyRiga)
                    If AliquotaIvaApplicata IsNot Nothing Then
                        If oRiga.Listino IsNot Nothing Then
                            oRiga.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone())
                        End If
                    End If
                    ' Re-added under the same key, so later lookups by KeyRiga return the new
                    ' object; the loop stops at the first match.
                    Me.Righe.Add(oRiga, oRiga.KeyRiga)
                    Me.InitHandlerRigaDocumento(oRiga)

                    RaiseEvent RigaDocumentoUpdated(oRiga)
                    RaiseEvent TotaleDocumentoChanged(Me)
                    bRes = True
                    Exit For

                End If
            Next
        End If

        Return bRes
    End Function

    ''' <summary>
    ''' Every row with IdVend &gt; 0 is recorded for removal before Righe is emptied. Handlers are
    ''' detached while the rows are still reachable through Righe. Always returns True, even for an
    ''' empty document.
    ''' </summary>
    Public Function ClearRighe() As Boolean
        For Each oRiga As clsRigaDocumento In Me.Righe
            If oRiga.IdVend > 0 Then
                Me.oRigheToRemove.Add(oRiga, oRiga.IdVend.ToString())
            End If
        Next
        Me.RemoveHandlerRigheDocumento()
        Me.Righe.Clear()

        RaiseEvent RigheDocumentoCleared(Me)
        RaiseEvent TotaleDocumentoChanged(Me)
        Return True
    End Function

    ''' <summary>
    ''' True as soon as any row has the given IdVendPrec. Passing 0 also matches rows that have no
    ''' previous id.
    ''' </summary>
    Public Function ExistIdVendPrec(ByVal IdVendPrec As Long) As Boolean
        Dim bRes As Boolean = False
        For Each oItem As clsRigaDocumento In Me.Righe
            If oItem.IdVendPrec = IdVendPrec Then
                bRes = True
                Exit For
            End If
        Next
        Return bRes
    End Function

    ''' <summary>
    ''' True when at least one row refers to a previous id, i.e. IdVendPrec above 0; false for an
    ''' empty document.
    ''' </summary>
    Public Function ExistOneIdVendPrec() As Boolean
        Dim bRes As Boolean = False
        For Each oItem As clsRigaDocumento In Me.Righe
            If oItem.IdVendPrec > 0 Then
                bRes = True
                Exit For
            End If
        Next
        Return bRes
    End Function

#Region "Handlers righe documento"

    ''' <summary>
    ''' Attaches the forwarding handler to each row currently in Righe, for use when the rows were
    ''' filled without going through AddRiga.
    ''' </summary>
    Private Sub InitHandlerRigheDocumento()
        For Each oRiga As clsRigaDocumento In Me.Righe
            Me.InitHandlerRigaDocumento(oRiga)
        Next
    End Sub

    Private Sub RemoveHandlerRigheDocumento()
        For Each oRiga As clsRigaDocumento In Me.Righe
            Me.RemoveHandlerRigaDocumento(oRiga)
        Next
    End Sub

    ''' <summary>
    ''' Each row added through this class gets this handler, so changes made directly on a row reach
    ''' listeners of the document.
    ''' </summary>
    Private Sub InitHandlerRigaDocumento(ByVal oRiga As clsRigaDocumento)
        AddHandler oRiga.RigaDocumentoUpdated, AddressOf Me.CaptureInternalRigaUpdated
    End Sub

    Private Sub RemoveHandlerRigaDocumento(ByVal oRiga As clsRigaDocumento)
        ' Detaching needs the same AddressOf target used when attaching; otherwise the row would
        ' keep calling back into this document.
        RemoveHandler oRiga.RigaDocumentoUpdated, AddressOf Me.CaptureInternalRigaUpdated
    End Sub

    ''' <summary>
    ''' Re-raises a row's own update event as the document's RigaDocumentoUpdated, passing the same
    ''' row.
    ''' </summary>
    Private Sub CaptureInternalRigaUpdated(ByVal oRiga As clsRigaDocumento)
        RaiseEvent RigaDocumentoUpdated(oRiga)
    End Sub

#End Region

#Region "Proprieta"

    Public Property Mittente() As clsAnagrafica
        Get
            Return Me.oMittente
        End Get
        Set(ByVal Value As clsAnagrafica)
            Me.oMittente = Value
        End Set
    End Property
    Public Property Destinatario() As clsAnagrafica
        Get
            Return Me.oDestinatario
        End Get
        Set(ByVal Value As clsAnagrafica)
            Me.oDestinatario = Value
        End Set
    End Property
    Public Property DestinatarioMerce() As clsAnagrafica
        Get
            Return Me.oDestinatarioMerce
        End Get
        Set(ByVal Value As clsAnagrafica)
            Me.oDestinatarioMerce = Value
        End Set
    End Property
    Public Property Vettore() As clsAnagrafica
        Get
            Return Me.oVettore
        End Get
        Set(ByVal Value As clsAnagrafica)
            Me.oVettore = Value
        End Set
    End Property
    Public Property Banca() As clsAnagrafica
        Get
            Return Me.oBanca
        End Get
        Set(ByVal Value As clsAnagrafica)
            Me.oBanca = Value
        End Set
    End Property

    Public Property IdCategoriaMittente() As Long
        Get
            Return Me.nIdCatMitt
        End Get
        Set(ByVal Value As Long)
            Me.nIdCatMitt = Value
        End Set
    End Property
    Public Property IdCategoriaDestinatario() As Long
        Get
            Return Me.nIdCatDest
        End Get
        Set(ByVal Value As Long)
            Me.nIdCatDest = Value
        End Set
    End Property
    Public Property IdCategoriaDestinatarioMerce() As Long
        Get
            Return Me.nIdCatDestMerce
        End Get
        Set(ByVal Value As Long)
            Me.nIdCatDestMerce = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a rate pushes a Clone of it to the price list of each row that has one. Setting
    ''' Nothing instead reloads each row's price list from its IdPrezzo, so the rows go back to the
    ''' VAT stored with their prices.
    ''' </summary>
    Public Property AliquotaIvaApplicata() As clsIVA
        Get
            Return Me.oAliquotaIvaApplicata
        End Get
        Set(ByVal value As clsIVA)
            If Not value Is Nothing Then
                'assegno nuova iva
                Me.oAliquotaIvaApplicata = value

                'riassegnare tutti i prezzi iva delle righe con la nuova iva
                For Each oTmpRiga As clsRigaDocumento In Me.Righe
                    If Not oTmpRiga.Listino Is Nothing Then
                        oTmpRiga.Listino.RiassegnaIVA(oAliquotaIvaApplicata.Clone())
                    End If
                Next

            ElseIf value Is Nothing Then
                Me.oAliquotaIvaApplicata = Nothing
                Dim oSortListino As New SortedList
                For Each oTmpRiga As clsRigaDocumento In Me.Righe
                    If Not oTmpRiga.Listino Is Nothing Then
                        oTmpRiga.Listino = New clsListino(oTmpRiga.Listino.IdPrezzo, Connection)
                    End If
                Next
            End If

        End Set
    End Property

    ''' <summary>
    ''' Reads the VAT id tied to a price. Returns 0 when there is no row, when the column is null,
    ''' or when the query fails.
    ''' </summary>
    Private Function GetIdIvaFromIdPrezzo(ByVal IdPrezzo As Long)
        Dim nIdIva As Long = 0
        Try
            Dim oRs As IRecordSet
            oRs = Me.Connection.ExecuteQuery("SELECT IDIVA FROM LISTINO WHERE IDPREZZO = :pIDPREZZO", New clsParameters(":pIDPREZZO", IdPrezzo))
            If Not oRs.EOF AndAlso Not oRs.Fields("idiva").IsNull Then
                nIdIva = CLng(oRs.Fields("idiva").Value)
            End If
            oRs.Close()
        Catch ex As Exception
            nIdIva = 0
        End Try
        Return nIdIva
    End Function

    Public Property TipiListinoDefault() As Collection
        Get
            Return Me.oTipiListinoDefault
        End Get
        Set(ByVal value As Collection)
            Me.oTipiListinoDefault = value
        End Set
    End Property

    Public Property IdTipoListinoDefault() As Long
        Get
            Return Me.nIdTipoListinoDefault
        End Get
        Set(ByVal value As Long)
            Me.nIdTipoListinoDefault = value
        End Set
    End Property

    ''' <summary>
    ''' Fills TipiListinoDefault for a point in time and returns it. An explicit DataOra overwrites
    ''' DataIns. Without one, an existing DataIns is kept. Otherwise DataIns is taken from the
    ''' database clock when the connection is open, with the local clock used when the connection is
    ''' closed or the query returns nothing.
    ''' </summary>
    Public Function InitTipiListiniDefault(Optional ByVal DataOra As DateTime = Nothing) As Collection

        'ricavo timestamp db attuale
        If DataOra = Nothing Then
            If Me.DataIns = Nothing Then
                If Not Me.Connection Is Nothing AndAlso Me.Connection.State = ConnectionState.Open Then
                    Dim sSQL As String
                    Dim oRs As IRecordSet
                    ' Oracle syntax: sysdate read from dual gives the database server's current
                    ' date and time.
                    sSQL = "select sysdate as data_ora from dual"
                    oRs = Me.Connection.ExecuteQuery(sSQL)
                    If Not oRs.EOF Then
                        If Not oRs.Fields("data_ora").IsNull Then
                            Me.DataIns = CDate(oRs.Fields("data_ora").Value)
                        Else
                            Me.DataIns = Now
                        End If
                    Else
                        Me.DataIns = Now
                    End If
                    oRs.Close()
                Else
                    Me.DataIns = Now
                End If
            End If
        Else
            Me.DataIns = DataOra
        End If

        'calcolo tipi listini applicabili ora timestamp
        Me.TipiListinoDefault = CalcTipoListinoApplicabile(Me.DataIns)

        'assegnamento primo tipo listino della lista
        If Me.TipiListinoDefault.Count > 0 Then
            ' The list is ordered by descending id, so the default becomes the highest applicable
            ' type. When no type applies, the previous IdTipoListinoDefault is left unchanged.
            Me.IdTipoListinoDefault = CLng(Me.TipiListinoDefault(1))
        End If

        Return Me.TipiListinoDefault
    End Function

    ''' <summary>
    ''' Returns the price list types whose active time bands cover the given weekday and time. The
    ''' result is keyed by the id as text. An empty collection is returned when nothing matches or
    ''' the query fails.
    ''' </summary>
    Private Function CalcTipoListinoApplicabile(ByVal DataOra As Date) As Collection
        Dim oTipiListinoApplicabileCol As New Collection
        Try
            Dim nGiorno As Integer = 0
            Dim sSQL As String = ""
            Dim oRs As IRecordSet = Nothing

            'determinazione giorno
            '0-Domenica
            '6-Sabato
            nGiorno = DataOra.DayOfWeek

            sSQL = "select"
            sSQL = sSQL & " idtipo_listino"
            sSQL = sSQL & " from"
            sSQL = sSQL & " listino_fasce"
            sSQL = sSQL & " where"
            sSQL = sSQL & " fine_validita is null "
            sSQL = sSQL & " and "
            sSQL = sSQL & " idgiorno = " & nGiorno.ToString
            sSQL = sSQL & " and "
            ' Only hours and minutes of DataOra are used, placed on a fixed day. For example,
            ' 14:35 becomes 01-01-2000 14.35, which is then compared against the band's start and
            ' end.
            sSQL = sSQL & " to_date('01-01-2000 " & Format(DataOra, "HH.mm") & "','DD-MM-YYYY HH24.MI') >= inizio_fascia"
            sSQL = sSQL & " and "
            sSQL = sSQL & " to_date('01-01-2000 " & Format(DataOra, "HH.mm") & "','DD-MM-YYYY HH24.MI') <= fine_fascia"
            sSQL = sSQL & " group by idtipo_listino"
            sSQL = sSQL & " order by idtipo_listino DESC"

            oRs = Me.Connection.ExecuteQuery(sSQL)

            While Not oRs.EOF
                ' The group by already yields distinct ids; the Contains check also keeps a
                ' repeated id from failing on a duplicate key.
                If Not oTipiListinoApplicabileCol.Contains(oRs.Fields("idtipo_listino").Value.ToString()) Then
                    oTipiListinoApplicabileCol.Add(oRs.Fields("idtipo_listino").Value, oRs.Fields("idtipo_listino").Value.ToString())
                End If
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch ex As Exception
            oTipiListinoApplicabileCol = New Collection
        End Try
        Return oTipiListinoApplicabileCol
    End Function

    ''' <summary>
    ''' Sums the coupon earned by the document's rows. Only rows with IdStato 0 and top-level rows
    ''' (SubRiga 0) count, and only for articles flagged to issue a coupon. Any error ends the sum
    ''' early and returns what was gathered so far.
    ''' </summary>
    Public ReadOnly Property CalcCouponArticoliScontrino() As Decimal
        Get
            Dim nRes As Decimal = 0
            Try
                If Not Me.Righe Is Nothing Then
                    For Each oRiga As clsRigaDocumento In Me.Righe
                        If oRiga.IdStato = 0 AndAlso oRiga.SubRiga = 0 Then
                            If Not oRiga.Articolo Is Nothing AndAlso oRiga.Articolo.EmettereCouponInScontrino Then
                                ' A percentage takes precedence over a fixed value. For example,
                                ' ImportoScontato 25.50 at 4% adds 1.02. A fixed 0.50 on quantity
                                ' 3 adds 1.50. For a weighed (FlagBilancia) article the fixed
                                ' value is added once, whatever Qta holds.
                                If oRiga.Articolo.PercCouponInScontrino > 0 Then
                                    nRes = nRes + Math.Round(oRiga.ImportoScontato * oRiga.Articolo.PercCouponInScontrino / 100, 2)
                                ElseIf oRiga.Articolo.ValCouponInScontrino > 0 Then
                                    'verificare se peso variabile (per bilancia)
                                    If oRiga.Articolo.FlagBilancia Then
                                        nRes = nRes + oRiga.Articolo.ValCouponInScontrino
                                    Else
                                        nRes = nRes + (oRiga.Articolo.ValCouponInScontrino * oRiga.Qta)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' Net total of rows with IdStato 0. A row's discounted net is used when it has any value or
    ''' percentage discount; otherwise its plain net is used.
    ''' </summary>
    ReadOnly Property Imponibile() As Decimal
        Get
            Dim nRes As Decimal
            nRes = 0
            For Each oRiga As clsRigaDocumento In Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.ValSconto = 0 OrElse oRiga.PercSconto1 <> 0 OrElse oRiga.PercSconto2 <> 0 Then
                        nRes = nRes + oRiga.ImponibileScontato
                    Else
                        nRes = nRes + oRiga.Imponibile
                    End If
                End If
            Next
            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' Gross total with the same discount rule as Imponibile. Unlike Imponibile and TotaleIVA, rows
    ''' with quantity zero or below are left out here.
    ''' </summary>
    ReadOnly Property Importo() As Decimal
        Get
            Dim nRes As Decimal
            nRes = 0
            For Each oRiga As clsRigaDocumento In Righe
                If oRiga.IdStato = 0 Then
                    If oRiga.Qta > 0 Then
                        If Not oRiga.ValSconto = 0 OrElse oRiga.PercSconto1 <> 0 OrElse oRiga.PercSconto2 <> 0 Then
                            nRes = nRes + oRiga.ImportoScontato
                        Else
                            nRes = nRes + oRiga.Importo
                        End If
                    End If
                End If
            Next

            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' VAT is taken per row as gross minus net. For example, Importo 12.20 and Imponibile 10.00 add
    ''' 2.20, using the discounted pair when the row has any discount.
    ''' </summary>
    ReadOnly Property TotaleIVA() As Decimal
        Get
            Dim nRes As Decimal
            nRes = 0
            For Each oRiga As clsRigaDocumento In Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.ValSconto = 0 OrElse oRiga.PercSconto1 <> 0 OrElse oRiga.PercSconto2 <> 0 Then
                        nRes = nRes + (oRiga.ImportoScontato - oRiga.ImponibileScontato)
                    Else
                        nRes = nRes + (oRiga.Importo - oRiga.Imponibile)
                    End If
                End If
            Next
            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' Sum of the remaining balance of each due date. Saldato below is True only when this sum is
    ''' exactly zero.
    ''' </summary>
    ReadOnly Property Saldo() As Decimal
        Get
            Dim nRes As Decimal
            nRes = 0
            For Each oScadenza As clsScadenza In Me.Scadenze
                nRes = nRes + oScadenza.Saldo
            Next
            Return nRes
        End Get
    End Property

    ReadOnly Property Saldato() As Boolean
        Get
            Return Me.Saldo = 0
        End Get
    End Property

    ''' <summary>
    ''' The amount paid and, below, the change due are summed over all due dates in Scadenze.
    ''' </summary>
    ReadOnly Property ImportoPagato() As Decimal
        Get
            Dim nRes As Decimal
            nRes = 0
            For Each oScadenza As clsScadenza In Me.Scadenze
                nRes = nRes + oScadenza.ImportoPagato
            Next
            Return nRes
        End Get
    End Property

    ReadOnly Property Resto() As Decimal
        Get
            Dim nRes As Decimal
            nRes = 0
            For Each oScadenza As clsScadenza In Me.Scadenze
                nRes = nRes + oScadenza.Resto
            Next
            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' Flattens the payments of every due date into one collection keyed by IdPag as text.
    ''' </summary>
    ReadOnly Property RighePagamento() As Collection
        Get
            Dim oRes As New Collection
            For Each oScad As clsScadenza In Me.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    oRes.Add(oPag, oPag.IdPag.ToString())
                Next
            Next
            Return oRes
        End Get
    End Property

    Public Property Valuta() As clsValuta
        Get
            Return Me.oValuta
        End Get
        Set(ByVal Value As clsValuta)
            Me.oValuta = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a positive percentage clears the document's value discount, so the two are not
    ''' combined. Zero or negative leaves nValSconto as it is. Every assignment raises
    ''' TotaleDocumentoChanged.
    ''' </summary>
    Public Property PercSconto() As Decimal
        Get
            Return nPercSconto
        End Get
        Set(ByVal Value As Decimal)
            If Value > 0 Then
                Me.nValSconto = 0
            End If
            Me.nPercSconto = Value
            RaiseEvent TotaleDocumentoChanged(Me)
        End Set
    End Property


#End Region

End Class
End Namespace
