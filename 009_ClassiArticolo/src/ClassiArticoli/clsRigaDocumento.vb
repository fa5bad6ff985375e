' Models one line of a sales document: an article, its quantity, currency, price-list type and the
' matching price row, plus discounts, parties, dates and state. The line is built in one of two
' ways. Constructors that take ids or objects look the price up through InitListino. Constructors
' that take an IdVend load a stored row from the vendite table through InitRigaDocumento, which
' also loads the note and the seller. Amounts are computed on each read: Importo and Imponibile
' scale the gross or net price by the unit scale and quantity, and ImportoScontato applies the
' discounts. Setters for quantity, price row and percentages call RicalcValSconto to keep
' ValSconto in step, and many setters raise RigaDocumentoUpdated. Every lookup goes through the
' one shared connection, and loading by IdVend also reads and fills an article cache that is
' shared on clsDocumento.
Imports Priradex.Data
Imports Priradex.Data.Connections

Namespace ClassiArticoli
''' <summary>
''' IdDoc only records a document id: the one read from vendite or the one given to SetIdDoc. The
''' line holds no reference to a document object.
''' </summary>
Public Class clsRigaDocumento

#Region "Events"
    ''' <summary>
    ''' Raised with the line itself after a change through a setter, a price lookup or
    ''' SetValAndIdScontoAndPerc. Raises that happen inside a constructor reach no handler, because
    ''' none can be attached before New returns.
    ''' </summary>
    Public Event RigaDocumentoUpdated(ByVal oRiga As clsRigaDocumento)
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Loads the article, currency and price-list type by id, one query each. The sender is set
    ''' before InitListino because InitListino filters the price row by Mittente. No sender is
    ''' loaded when the id is 0 or negative.
    ''' </summary>
    Public Sub New(ByVal IdArticolo As Long, ByVal IdValuta As String, ByVal IdTipoListino As Long, ByVal Quantita As Decimal,
                   ByVal Connection As IConnection, Optional ByVal IdAnagraficaMittente As Long = 0)
        oConnection = Connection

        Articolo = New clsArticolo(IdArticolo, oConnection)
        oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(IdValuta, oConnection)
        oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(IdTipoListino, oConnection)

        If IdAnagraficaMittente > 0 Then
            oMittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdAnagraficaMittente, oConnection)
        End If

        'init listino if find...
        InitListino()

        ' The quantity goes into the field directly, after the price lookup, so neither
        ' RicalcValSconto nor the update event runs for it. Discounts are all zero here, so
        ' InitListino does not recalculate ValSconto either.
        nQta = Quantita
    End Sub

    ''' <summary>
    ''' Same as the constructor above, except that InitListino also filters on l.importo =
    ''' PrezzoLordo. When no row matches and PrezzoLordo is not 0, a variable-price row is obtained
    ''' through the article's GetCreateIDPrezzoVariabile.
    ''' </summary>
    Public Sub New(ByVal IdArticolo As Long, ByVal IdValuta As String, ByVal IdTipoListino As Long, ByVal Quantita As Decimal,
                   ByVal PrezzoLordo As Decimal, ByVal Connection As IConnection, Optional ByVal IdAnagraficaMittente As Long = 0)
        oConnection = Connection

        Articolo = New clsArticolo(IdArticolo, oConnection)
        oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(IdValuta, oConnection)
        oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(IdTipoListino, oConnection)

        If IdAnagraficaMittente > 0 Then
            oMittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdAnagraficaMittente, oConnection)
        End If

        'init listino if find...
        InitListino(PrezzoLordo)

        nQta = Quantita
    End Sub

    ''' <summary>
    ''' Builds new objects from the ones passed in rather than querying by id. Valuta may be Nothing
    ''' here. In that case oValuta stays Nothing, InitListino throws on Valuta.IdValuta inside its
    ''' own Try, and the line is left without a price row.
    ''' </summary>
    Public Sub New(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Valuta As ClassiArticolo.ClassiArticoli.clsValuta,
                   ByVal TipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino, ByVal Quantita As Decimal,
                   ByVal Connection As IConnection, Optional ByVal IdAnagraficaMittente As Long = 0)

        oConnection = Connection
        ' Goes through the Articolo setter, so Udm and ScalaUdm are taken from the article at this
        ' point.
        Me.Articolo = New ClassiArticolo.ClassiArticoli.clsArticolo(Articolo, False)
        If Valuta IsNot Nothing Then oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(Valuta)
        oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(TipoListino)

        If IdAnagraficaMittente > 0 Then
            oMittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdAnagraficaMittente, oConnection)
        End If

        'init listino if find...
        InitListino()

        nQta = Quantita
    End Sub


    ''' <summary>
    ''' AnchePrezziPassatiDisabilitati = True drops the active-state and validity-date filters from
    ''' the price lookup. With those filters gone, expired or disabled price rows can match
    ''' PrezzoLordo too. Valuta is used without a Nothing check.
    ''' </summary>
    Public Sub New(ByVal Articolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal Valuta As ClassiArticolo.ClassiArticoli.clsValuta,
                   ByVal TipoListino As ClassiArticolo.ClassiArticoli.clsTipoListino, ByVal Quantita As Decimal, ByVal PrezzoLordo As Decimal,
                   ByVal Connection As IConnection, Optional ByVal IdAnagraficaMittente As Long = 0, Optional ByVal AnchePrezziPassatiDisabilitati As Boolean = False)

        oConnection = Connection
        Me.Articolo = New ClassiArticolo.ClassiArticoli.clsArticolo(Articolo, False)
        oValuta = New ClassiArticolo.ClassiArticoli.clsValuta(Valuta)
        oTipoListino = New ClassiArticolo.ClassiArticoli.clsTipoListino(TipoListino)

        If IdAnagraficaMittente > 0 Then
            oMittente = New ClassiArticolo.ClassiArticoli.clsAnagrafica(IdAnagraficaMittente, oConnection)
        End If

        'init listino if find...
        InitListino(PrezzoLordo, AnchePrezziPassatiDisabilitati)

        nQta = Quantita
    End Sub


    ''' <summary>
    ''' Takes a ready price row, copied into a new clsListino, and runs no price lookup and no query
    ''' of its own. No sender is set.
    ''' </summary>
    Public Sub New(ByVal Articolo As clsArticolo, ByVal Valuta As clsValuta, ByVal TipoListino As clsTipoListino,
                   ByVal Quantita As Decimal, ByVal oListino As clsListino,
                   ByVal Connection As IConnection)

        oConnection = Connection
        Me.Articolo = New clsArticolo(Articolo, False)
        oValuta = New clsValuta(Valuta)
        oTipoListino = New clsTipoListino(TipoListino)
        Me.oListino = New clsListino(oListino)
        nQta = Quantita
    End Sub

    ''' <summary>
    ''' Loads the stored row whose idvend is IdVend, along with its note and seller. The connection
    ''' must be set first because InitRigaDocumento queries through the property.
    ''' </summary>
    Public Sub New(ByVal IdVend As Long, ByVal Connection As IConnection)
        Me.Connection = Connection
        nIdVend = IdVend
        InitRigaDocumento()
    End Sub

    ''' <summary>
    ''' Same as the constructor above, but reads from a recordset the caller has already positioned
    ''' on the row. InitRigaDocumento does not close that recordset, so the caller keeps ownership
    ''' of it.
    ''' </summary>
    Public Sub New(ByVal IdVend As Long, ByVal Connection As IConnection, ByVal oRecordSetVendite As IRecordSet)
        Me.Connection = Connection
        nIdVend = IdVend
        InitRigaDocumento(oRecordSetVendite)
    End Sub


#End Region

#Region " Public Property "
    Public Property ListFunzioni() As SortedList
        Get
            Return oListFunzioni
        End Get
        Set(ByVal value As SortedList)
            oListFunzioni = value
        End Set
    End Property

    Public Property RifRigaFiscalizzata() As clsRigaFiscalizzata
        Get
            Return oRifRigaFiscalizzata
        End Get
        Set(ByVal value As clsRigaFiscalizzata)
            oRifRigaFiscalizzata = value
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

    ''' <summary>
    ''' Set only by InitRigaDocumento, SetIdDoc and Clone. There is no setter.
    ''' </summary>
    Public ReadOnly Property IdDoc() As Long
        Get
            Return nIdDoc
        End Get
    End Property

    Public Property IdVend() As Long
        Get
            Return nIdVend
        End Get
        Set(ByVal value As Long)
            nIdVend = value
        End Set
    End Property

    Public Property IdVendPrec() As Long
        Get
            Return nIdVendPrec
        End Get
        Set(ByVal value As Long)
            nIdVendPrec = value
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


    Public Property SubRiga() As Long
        Get
            Return nSubRiga
        End Get
        Set(ByVal value As Long)
            nSubRiga = value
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
    ''' The update event fires on every assignment, including when the value is unchanged.
    ''' </summary>
    Public Property IdStato() As Long
        Get
            Return nIdStato
        End Get
        Set(ByVal value As Long)
            nIdStato = value
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property IdOperatore() As Long
        Get
            Return nIdOperatore
        End Get
        Set(ByVal value As Long)
            nIdOperatore = value
        End Set
    End Property

    Public Property IdPostazione() As Long
        Get
            Return nIdPostazione
        End Get
        Set(ByVal value As Long)
            nIdPostazione = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the composite key from five ids. For example, IdGruppo 3, NumRiga 10, SubRiga 0,
    ''' IdVend 1234 and IdVendPrec 0 give
    ''' "IDGRUPPO=3_NUMRIGA=10_SUBRIGA=0_IDVEND=1234_IDVENDPREC=0".
    ''' </summary>
    Public ReadOnly Property KeyRiga() As String
        Get
            Return "IDGRUPPO=" & IdGruppo.ToString & "_NUMRIGA=" & NumRiga.ToString & "_SUBRIGA=" & SubRiga.ToString & "_IDVEND=" & IdVend.ToString & "_IDVENDPREC=" & IdVendPrec.ToString
        End Get
    End Property


    Public Property DataEnt() As DateTime
        Get
            Return dDataEnt
        End Get
        Set(ByVal value As DateTime)
            dDataEnt = value
        End Set
    End Property

    Public Property DataUsc() As DateTime
        Get
            Return dDataUsc
        End Get
        Set(ByVal value As DateTime)
            dDataUsc = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the fixed discount amount as given, without recalculating anything from the
    ''' percentages. ImportoScontato uses this amount in place of the percentages whenever it is
    ''' above 0.
    ''' </summary>
    Public Property ValSconto() As Decimal
        Get
            Return nValSconto
        End Get
        Set(ByVal value As Decimal)
            nValSconto = value
            If oListino IsNot Nothing Then
                ' Rounds to the price row's decimals, or the currency's decimals when there is no
                ' price row, with Math.Round's default half-to-even rule. For example, 1.125 at 2
                ' decimals becomes 1.12. With neither object present the value is kept unrounded.
                If nValSconto <> Math.Round(nValSconto, Integer.Parse(oListino.Arrotondamento.ToString)) Then nValSconto = Math.Round(nValSconto, Integer.Parse(oListino.Arrotondamento.ToString))
            ElseIf oValuta IsNot Nothing Then
                If nValSconto <> Math.Round(nValSconto, Integer.Parse(oValuta.Arrotondamento.ToString)) Then nValSconto = Math.Round(nValSconto, Integer.Parse(oValuta.Arrotondamento.ToString))
            End If

            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    ''' <summary>
    ''' The value is kept in a Long, so CLng rounds fractions half-to-even: 2.5 is stored as 2.
    ''' RicalcValSconto does not read IdSconto, so the recalculation here only reapplies the current
    ''' percentages.
    ''' </summary>
    Public Property IdSconto() As Decimal
        Get
            Return CDec(nIdSconto)
        End Get
        Set(ByVal value As Decimal)
            If CDec(nIdSconto) <> value Then
                nIdSconto = CLng(value)
                RicalcValSconto()
            End If
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    ''' <summary>
    ''' Kept in the Long nIdPercSconto, so the percentage is whole: 12.5 is stored as 12. Assigning
    ''' 12.5 again still counts as a change, because 12 &lt;&gt; 12.5, so RicalcValSconto runs
    ''' again.
    ''' </summary>
    Public Property PercIdSconto() As Decimal
        Get
            Return nIdPercSconto
        End Get
        Set(ByVal value As Decimal)
            If CDec(nIdPercSconto) <> value Then
                nIdPercSconto = CLng(value)
                RicalcValSconto()
            End If
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    ''' <summary>
    ''' Writes the three discount fields directly and skips RicalcValSconto. The given ValScontoPar
    ''' is therefore kept, after rounding, even when the percentages would give another amount. Use
    ''' it to restore stored values together. RaiseEventChanged = False applies them without
    ''' notifying listeners.
    ''' </summary>
    Public Sub SetValAndIdScontoAndPerc(ByVal ValScontoPar As Decimal, ByVal IdScontoPar As Decimal, ByVal PercIdScontoPar As Decimal,
                                        Optional ByVal RaiseEventChanged As Boolean = True)
        nValSconto = ValScontoPar
        nIdSconto = CLng(IdScontoPar)
        nIdPercSconto = CLng(PercIdScontoPar)
        If oListino IsNot Nothing Then
            If nValSconto <> Math.Round(nValSconto, Integer.Parse(oListino.Arrotondamento.ToString)) Then nValSconto = Math.Round(nValSconto, Integer.Parse(oListino.Arrotondamento.ToString))
        ElseIf oValuta IsNot Nothing Then
            If nValSconto <> Math.Round(nValSconto, Integer.Parse(oValuta.Arrotondamento.ToString)) Then nValSconto = Math.Round(nValSconto, Integer.Parse(oValuta.Arrotondamento.ToString))
        End If

        If RaiseEventChanged = True Then RaiseEvent RigaDocumentoUpdated(Me)
    End Sub

    ''' <summary>
    ''' Returns nValore reduced by nPerc percent. Only the discount part is rounded, away from zero,
    ''' and that part is clamped at 0, so a percentage above 100 gives a negative result.
    ''' </summary>
    Public Function CalcValScontatoPerc(nValore As Decimal, nPerc As Decimal) As Decimal
        Dim nRes As Decimal = 0

        ' Uses the price row's decimals, else the currency's, else 2.
        Dim nArrotondamento As Integer = 2
        If oListino IsNot Nothing Then
            nArrotondamento = oListino.Arrotondamento
        ElseIf oValuta IsNot Nothing Then
            nArrotondamento = oValuta.Arrotondamento
        End If
        If nPerc > 0 Then
            ' For example, nValore 19.99 and nPerc 10 give 1.999, which rounds to 2.00, so the
            ' result is 17.99. A zero or negative nPerc returns nValore unchanged.
            nRes = nValore - Math.Max(Math.Round((nValore / 100) * nPerc, nArrotondamento, MidpointRounding.AwayFromZero), 0D)
        Else
            nRes = nValore
        End If
        Return nRes
    End Function

    ''' <summary>
    ''' Returns the discounted unit price for oRiga, or 0 when Qta is 0 or negative. The discount
    ''' steps use oRiga's own rounding through CalcValScontatoPerc.
    ''' </summary>
    Public Shared Function CalcPrezzoRigaScontato(oRiga As clsRigaDocumento, nPercScontoDocumento As Decimal, oIvaApplicata As clsIVA) As Decimal
        Dim nNewPrz As Decimal = 0

        If oRiga.Qta > 0 Then

            If oRiga.Listino IsNot Nothing Then
                ' The gross price is divided by the price row's unit quantity, and values below 1
                ' are treated as 1.
                nNewPrz = oRiga.Listino.Lordo / Math.Max(oRiga.Listino.QtaUni, 1D)
            End If

            ' With an IVA given, the gross price is replaced by the net unit price passed through
            ' oIvaApplicata.CalcImporto, skipped when the rate is 0. This path needs
            ' oRiga.Listino, because Listino is read here without a Nothing check.
            If oIvaApplicata IsNot Nothing Then
                nNewPrz = oRiga.Listino.Netto / Math.Max(oRiga.Listino.QtaUni, 1D)
                If oIvaApplicata.Perc > 0 Then
                    nNewPrz = oIvaApplicata.CalcImporto(nNewPrz, oIvaApplicata.Arrotondamento)
                End If
            End If

            ' The row percentages are chained, each applied to the result of the previous one. For
            ' example, a unit price of 10.00 with PercSconto1 10 gives 9.00.
            If nNewPrz > 0 Then
                If oRiga.PercIdSconto > 0 Then If nNewPrz > 0 Then nNewPrz = oRiga.CalcValScontatoPerc(nNewPrz, oRiga.PercIdSconto)
                If oRiga.PercSconto1 > 0 Then If nNewPrz > 0 Then nNewPrz = oRiga.CalcValScontatoPerc(nNewPrz, oRiga.PercSconto1)
                If oRiga.PercSconto2 > 0 Then If nNewPrz > 0 Then nNewPrz = oRiga.CalcValScontatoPerc(nNewPrz, oRiga.PercSconto2)
                ' The fixed ValSconto is spread per unit, ValSconto / Qta, only when all three
                ' percentages are 0. For example, ValSconto 3 and Qta 4 take 0.75 off each unit,
                ' and the result is floored at 0.
                If oRiga.ValSconto > 0 AndAlso oRiga.PercIdSconto + oRiga.PercSconto1 + oRiga.PercSconto2 = 0 Then
                    nNewPrz = Math.Max(nNewPrz - (oRiga.ValSconto / oRiga.Qta), 0D)
                End If
            End If

            ' The document-level percentage comes last. For example, 9.00 with 5 percent gives 9 -
            ' 0.45 = 8.55.
            If nNewPrz > 0 Then
                If nPercScontoDocumento > 0 Then nNewPrz = oRiga.CalcValScontatoPerc(nNewPrz, nPercScontoDocumento)
            End If

        End If

        Return nNewPrz
    End Function

    ''' <summary>
    ''' Multiplies the discounted unit price by Qta with no further rounding. For example, 8.55 × 3
    ''' gives 25.65. Returns 0 when Qta is 0 or negative.
    ''' </summary>
    Public Shared Function CalcValRigaScontato(oRiga As clsRigaDocumento, nPercScontoDocumento As Decimal, oIvaApplicata As clsIVA) As Decimal
        Dim nNewVal As Decimal = 0
        If oRiga.Qta > 0 Then
            nNewVal = CalcPrezzoRigaScontato(oRiga, nPercScontoDocumento, oIvaApplicata) * oRiga.Qta
        End If
        Return nNewVal
    End Function

    ''' <summary>
    ''' As with the other percentages, only a changed value triggers RicalcValSconto, but the update
    ''' event always fires.
    ''' </summary>
    Public Property PercSconto1() As Decimal
        Get
            Return nPercSconto1
        End Get
        Set(ByVal value As Decimal)
            If nPercSconto1 <> value Then
                nPercSconto1 = value
                RicalcValSconto()
            End If
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property PercSconto2() As Decimal
        Get
            Return nPercSconto2
        End Get
        Set(ByVal value As Decimal)
            If nPercSconto2 <> value Then
                nPercSconto2 = value
                RicalcValSconto()
            End If
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property DescFiscale() As String
        Get
            Return cCheckLastDescProd
        End Get
        Set(ByVal value As String)
            cCheckLastDescProd = value
        End Set
    End Property

    Public Property CheckLastReparto() As Integer
        Get
            Return nCheckLastReparto
        End Get
        Set(ByVal value As Integer)
            nCheckLastReparto = value
        End Set
    End Property


    Public Property Nota() As clsNota
        Get
            Return oNota
        End Get
        Set(ByVal value As clsNota)
            oNota = value
        End Set
    End Property

    Public Property Venditore() As clsVenditore
        Get
            Return oVenditore
        End Get
        Set(ByVal value As clsVenditore)
            oVenditore = value
        End Set
    End Property

    ''' <summary>
    ''' IdTipoNota 0 means the generic type looked up by GetIdTipoNotaGenerica. The passed
    ''' connection wins over the line's own. Any existing note object is replaced by a new one for
    ''' this IdVend before the text is added.
    ''' </summary>
    Public Function SetNota(ByVal IdTipoNota As Long, ByVal Value As String, Optional oConnection As IConnection = Nothing) As Boolean
        Dim bRes As Boolean = True
        Try
            If IdTipoNota = 0 Then IdTipoNota = GetIdTipoNotaGenerica(IIf(oConnection IsNot Nothing, oConnection, Connection))
            oNota = New clsNota("NOTE_VENDITE", "IDVEND", IdVend, IdTipoNota, IIf(oConnection IsNot Nothing, oConnection, Connection))
            oNota.AddText(Value)
        Catch ex As Exception
            ' Any failure, in the lookup, in building the note or in AddText, is reported only as
            ' False. The note may already have been replaced by then.
            bRes = False
        End Try
        Return bRes
    End Function

    ''' <summary>
    ''' Returns the lowest note-type id whose description matches, or 0 when there is no match or
    ''' the query fails.
    ''' </summary>
    Private Function GetIdTipoNotaGenerica(ByVal oConnection As IConnection) As Long
        Dim nIdTipoNota As Long = 0

        Try
            Dim cSQL As String = "select MIN(IDTIPO) as IDTIPO from TIPO_NOTE_DOCUMENTI where DESCR = 'Nota Documento'"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            ' MIN returns one row even when nothing matches, with a NULL value, so the IsNull
            ' check is what detects the no-match case, not EOF.
            If Not oRs.EOF Then
                If Not oRs.Fields("idtipo").IsNull Then
                    nIdTipoNota = oRs.Fields("idtipo").Value
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            nIdTipoNota = 0
        End Try

        Return nIdTipoNota
    End Function
#End Region

#Region " Proprietà Articolo = idpost + idlott "
    Public Property IdPromo() As Long
        Get
            Return nIdPromo
        End Get
        Set(ByVal value As Long)
            nIdPromo = value
        End Set
    End Property
    Public Property GruppoPromo() As Long
        Get
            Return nGruppoPromo
        End Get
        Set(ByVal value As Long)
            nGruppoPromo = value
        End Set
    End Property
    Public Property ContatorePromo() As Long
        Get
            Return nContatorePromo
        End Get
        Set(ByVal value As Long)
            nContatorePromo = value
        End Set
    End Property
    Public Property QtaScontata() As Decimal
        Get
            Return nQtaScontata
        End Get
        Set(ByVal value As Decimal)
            nQtaScontata = value
        End Set
    End Property
    Public Property DescPromoRiga() As String
        Get
            Return cDescPromoRiga
        End Get
        Set(ByVal value As String)
            cDescPromoRiga = value
        End Set
    End Property
#End Region

#Region " Proprietà Articolo,Udm,TipoGiacenza,Causale, etc "
    ''' <summary>
    ''' Assigning an article also overwrites Udm and ScalaUdm with the article's own. Callers that
    ''' need a different unit must set Udm and ScalaUdm after Articolo. The value must not be
    ''' Nothing, because oArticolo.Udm is read right away.
    ''' </summary>
    Public Property Articolo() As ClassiArticolo.ClassiArticoli.clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsArticolo)
            oArticolo = value
            oUdm = oArticolo.Udm
            oScalaUdm = oArticolo.ScalaUdm
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property Udm() As ClassiArticolo.ClassiArticoli.clsUDM
        Get
            Return oUdm
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsUDM)
            oUdm = value
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property ScalaUdm() As ClassiArticolo.ClassiArticoli.clsScalaUDM
        Get
            Return oScalaUdm
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsScalaUDM)
            oScalaUdm = value
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

#End Region

#Region " Proprieta Anagraf "

    Public Property Mittente() As clsAnagrafica
        Get
            Return oMittente
        End Get
        Set(ByVal value As clsAnagrafica)
            oMittente = value
        End Set
    End Property

    Public Property Destinatario() As clsAnagrafica
        Get
            Return oDestinatario
        End Get
        Set(ByVal value As clsAnagrafica)
            oDestinatario = value
        End Set
    End Property

    Public Property DestinatarioMerce() As clsAnagrafica
        Get
            Return oDestinatarioMerce
        End Get
        Set(ByVal value As clsAnagrafica)
            oDestinatarioMerce = value
        End Set
    End Property

    Public Property IdCategoriaMittente() As Long
        Get
            Return nIdCategoriaMittente
        End Get
        Set(ByVal value As Long)
            nIdCategoriaMittente = value
        End Set
    End Property

    Public Property IdCategoriaDestinatario() As Long
        Get
            Return nIdCategoriaDestinatario
        End Get
        Set(ByVal value As Long)
            nIdCategoriaDestinatario = value
        End Set
    End Property

    Public Property IdCategoriaDestinatarioMerce() As Long
        Get
            Return nIdCategoriaDestinatarioMerce
        End Get
        Set(ByVal value As Long)
            nIdCategoriaDestinatarioMerce = value
        End Set
    End Property

#End Region

#Region " Proprieta Quantita "
    ''' <summary>
    ''' Recomputes the fixed discount as Importo minus the percentage-discounted amount, rounded
    ''' like ValSconto. When no percentage is set the result is 0, so a fixed amount assigned
    ''' earlier is cleared by any later call. Exceptions are swallowed, which leaves the discount at
    ''' 0.
    ''' </summary>
    Private Sub RicalcValSconto()
        Try
            ' ValSconto must be zeroed first: ImportoScontato takes its fixed-amount branch
            ' whenever ValSconto is above 0, and would otherwise subtract the old amount instead
            ' of applying the percentages.
            nValSconto = 0
            Dim nImporto As Decimal = Importo
            ' For example, Importo 100 with PercIdSconto 10 and PercSconto1 5 gives 90 and then
            ' 85.50, so ValSconto becomes 14.50.
            nValSconto = Importo - ImportoScontato
            If oListino IsNot Nothing Then
                If nValSconto <> Math.Round(nValSconto, Integer.Parse(oListino.Arrotondamento.ToString)) Then nValSconto = Math.Round(nValSconto, Integer.Parse(oListino.Arrotondamento.ToString))
            ElseIf oValuta IsNot Nothing Then
                If nValSconto <> Math.Round(nValSconto, Integer.Parse(oValuta.Arrotondamento.ToString)) Then nValSconto = Math.Round(nValSconto, Integer.Parse(oValuta.Arrotondamento.ToString))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changing the quantity changes Importo, so the discount amount is recalculated before
    ''' listeners are told.
    ''' </summary>
    Public Property Qta() As Decimal
        Get
            Return nQta
        End Get
        Set(ByVal value As Decimal)
            nQta = value
            RicalcValSconto()
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property NumConfezioni() As Decimal
        Get
            Return nNumConfezioni
        End Get
        Set(ByVal value As Decimal)
            nNumConfezioni = value
        End Set
    End Property

    Public Property TipoGiacenza() As ClassiArticolo.ClassiArticoli.clsTipoGiacenza
        Get
            Return oTipoGiacenza
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsTipoGiacenza)
            oTipoGiacenza = value
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    Public Property Causale() As ClassiArticolo.ClassiArticoli.clsCausale
        Get
            Return oCausaleMag
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsCausale)
            oCausaleMag = value
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    ''' <summary>
    ''' Unlike most object setters here, this one raises no update event.
    ''' </summary>
    Public Property StatoAvanzamento() As clsStatoAvanzamentoRigaDocumento
        Get
            Return oStatoAvanzamento
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento)
            oStatoAvanzamento = value
        End Set
    End Property

    Public Property DaStampare() As Boolean
        Get
            Return lDaStampare
        End Get
        Set(ByVal value As Boolean)
            lDaStampare = value
        End Set
    End Property

    Public Property Fiscalizzata() As Boolean
        Get
            Return lFiscalizzata
        End Get
        Set(ByVal value As Boolean)
            lFiscalizzata = value
        End Set
    End Property

#End Region

#Region " Proprieta Valuta + Listino "
    Public Property Valuta() As ClassiArticolo.ClassiArticoli.clsValuta
        Get
            Return oValuta
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsValuta)
            oValuta = value
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    ''' <summary>
    ''' Goes through RicalcValSconto because Importo depends on the price row. InitListino writes
    ''' oListino directly and does not pass through this setter.
    ''' </summary>
    Public Property Listino() As ClassiArticolo.ClassiArticoli.clsListino
        Get
            Return oListino
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsListino)
            oListino = value
            RicalcValSconto()
            RaiseEvent RigaDocumentoUpdated(Me)
        End Set
    End Property

    ''' <summary>
    ''' The VAT comes only from the price row. It is Nothing when there is no row.
    ''' </summary>
    Public ReadOnly Property Iva() As ClassiArticolo.ClassiArticoli.clsIVA
        Get
            Return If(Listino IsNot Nothing, oListino.Iva, Nothing)
        End Get
    End Property

    Public ReadOnly Property PrezzoNetto() As Decimal
        Get
            Return If(Listino IsNot Nothing, Listino.Netto, 0D)
        End Get
    End Property

    Public ReadOnly Property PrezzoLordo() As Decimal
        Get
            If Listino IsNot Nothing Then
                Return Listino.Lordo
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Net line amount, built the same way as Importo but from the net price. It is 0 for a
    ''' negative quantity, and 0 when the article's price is not variable and there is no price row.
    ''' </summary>
    Public ReadOnly Property Imponibile() As Decimal
        Get
            Dim nRes As Decimal = 0

            ' The ^ operator yields a Double, so this division and product run in Double precision
            ' and are converted back to Decimal on assignment.
            If Articolo.PrezzoVariabile Then
                ' Variable price: price / 10^(article scale − line scale) × Qta. For example, net
                ' 12, article scale 3, line scale 0 and Qta 500 give 12 / 1000 × 500 = 6.
                nRes = PrezzoNetto / (10 ^ (Articolo.ScalaUdm.ScalaUdm - ScalaUdm.ScalaUdm)) * Qta
            Else
                If oListino IsNot Nothing Then
                    ' Fixed price: the quantity is divided by the article's unit quantity for this
                    ' price row. For example, net 12, equal scales and Qta 6 with a unit quantity
                    ' of 3 give 12 × 2 = 24.
                    nRes = (PrezzoNetto / (10 ^ (Articolo.ScalaUdm.ScalaUdm - ScalaUdm.ScalaUdm))) * (Qta / Articolo.QtaUnitariaListino(Listino.IdPrezzo))
                Else
                    nRes = 0
                End If
            End If

            If oListino IsNot Nothing Then
                If nRes <> Math.Round(nRes, Integer.Parse(oListino.Arrotondamento.ToString)) Then nRes = Math.Round(nRes, Integer.Parse(oListino.Arrotondamento.ToString))
            ElseIf oValuta IsNot Nothing Then
                If nRes <> Math.Round(nRes, Integer.Parse(oValuta.Arrotondamento.ToString)) Then nRes = Math.Round(nRes, Integer.Parse(oValuta.Arrotondamento.ToString))
            End If

            ' A negative quantity yields 0, so return lines carry no amount here.
            If Qta < 0 Then
                nRes = 0
            End If

            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' Gross line amount, computed with the same scaling, rounding and negative-quantity rule as
    ''' Imponibile, but from the gross price.
    ''' </summary>
    Public ReadOnly Property Importo() As Decimal
        Get
            Dim nRes As Decimal = 0

            If Articolo.PrezzoVariabile Then
                nRes = PrezzoLordo / (10 ^ (Articolo.ScalaUdm.ScalaUdm - ScalaUdm.ScalaUdm)) * Qta
            Else
                If oListino IsNot Nothing Then
                    nRes = (PrezzoLordo / (10 ^ (Articolo.ScalaUdm.ScalaUdm - ScalaUdm.ScalaUdm))) * (Qta / Articolo.QtaUnitariaListino(Listino.IdPrezzo))
                Else
                    nRes = 0
                End If
            End If

            If oListino IsNot Nothing Then
                If nRes <> Math.Round(nRes, Integer.Parse(oListino.Arrotondamento.ToString)) Then nRes = Math.Round(nRes, Integer.Parse(oListino.Arrotondamento.ToString))
            ElseIf oValuta IsNot Nothing Then
                If nRes <> Math.Round(nRes, Integer.Parse(oValuta.Arrotondamento.ToString)) Then nRes = Math.Round(nRes, Integer.Parse(oValuta.Arrotondamento.ToString))
            End If

            If Qta < 0 Then
                nRes = 0
            End If

            Return nRes
        End Get
    End Property
    ''' <summary>
    ''' When ValSconto is above 0, the fixed amount wins and the percentages are ignored, with the
    ''' result floored at 0. Because RicalcValSconto stores Importo minus the percentage result in
    ''' ValSconto, both branches usually agree: 100 − 14.50 = 85.50.
    ''' </summary>
    Public ReadOnly Property ImportoScontato() As Decimal
        Get
            Dim nRes As Decimal = Importo
            If ValSconto > 0 AndAlso nRes > 0 Then
                nRes = Math.Max(nRes - ValSconto, 0D)
            Else

                ' The percentages chain in this order, and each one is skipped once the running
                ' amount reaches 0.
                If PercIdSconto > 0 Then
                    If nRes > 0 Then nRes = CalcValScontatoPerc(nRes, PercIdSconto)
                End If
                If PercSconto1 > 0 AndAlso nRes > 0 Then
                    nRes = CalcValScontatoPerc(nRes, PercSconto1)
                End If
                If PercSconto2 > 0 AndAlso nRes > 0 Then
                    nRes = CalcValScontatoPerc(nRes, PercSconto2)
                End If

            End If
            Return nRes
        End Get
    End Property

    ''' <summary>
    ''' With a VAT present, the result is the discounted unit price, without a document discount,
    ''' passed through Iva.CalcImponibile and then multiplied by Qta. Without a VAT it falls back to
    ''' the undiscounted Imponibile.
    ''' </summary>
    Public ReadOnly Property ImponibileScontato() As Decimal
        Get
            Dim nRes As Decimal = 0

            If Iva IsNot Nothing Then
                nRes = Iva.CalcImponibile(ImportoScontato, -1)
                Dim nNewPrz As Decimal = CalcPrezzoRigaScontato(Me, 0, Nothing)
                nRes = Iva.CalcImponibile(nNewPrz, -1) * Qta
            Else
                nRes = Imponibile
            End If
            Return nRes
        End Get
    End Property
#End Region

#Region "Changes"

    ''' <summary>
    ''' Reruns the price lookup with a specific gross price. IdAnagraficaPassato −1 keeps the filter
    ''' on Mittente, while any value of 0 or more replaces it, 0 included. Returns InitListino's
    ''' result.
    ''' </summary>
    Public Function ChangePrezzoRiga(ByVal nPrezzoLordo As Decimal, Optional ByVal TipoListinoPassed As clsTipoListino = Nothing, Optional ByVal AnchePrezziPassatiDisabilitati As Boolean = False, Optional ByVal IdAnagraficaPassato As Long = -1) As Boolean

        ' The price-list type is replaced only when one is passed. It then stays replaced for
        ' later lookups, even if the new lookup finds nothing.
        If TipoListinoPassed IsNot Nothing Then oTipoListino = TipoListinoPassed
        Return InitListino(nPrezzoLordo, AnchePrezziPassatiDisabilitati, IdAnagraficaPassato)
    End Function

#End Region

#Region " Init Functions"

    ''' <summary>
    ''' Looks up the price for article, price-list type and currency and stores it in oListino
    ''' directly. This bypasses the Listino setter, so ValSconto is recomputed only when percentage
    ''' discounts are set. Returns True whenever the query ran, even if no price was found, and
    ''' False only when the connection does not open or an error occurs. Opens the connection if
    ''' needed and leaves it open.
    ''' </summary>
    Private Function InitListino(Optional ByVal nPrezzoLordo As Decimal = 0, Optional ByVal AnchePrezziPassatiDisabilitati As Boolean = False, Optional ByVal IdAnagraficaPassato As Long = -1) As Boolean
        Dim bRes As Boolean = False

        Try
            If Connection IsNot Nothing Then
                ' Opens the shared connection on demand. The state check after it skips the query
                ' when the open did not succeed.
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If

                If Connection.State = ConnectionState.Open Then
                    Dim cSQL As String = ""
                    Dim oRs As IRecordSet = Nothing

                    cSQL = "select"
                    cSQL &= " l.*"
                    cSQL &= " from"
                    cSQL &= " listini_articoli la, listino l"
                    cSQL &= " where"
                    ' Article and price-list type are numeric ids written into the text. The
                    ' currency goes in as the bound parameter :pIDVALUTA.
                    cSQL &= " la.idarticolo = " & Articolo.IdArticolo.ToString
                    cSQL &= " and "
                    cSQL &= " la.idtipo_listino = " & oTipoListino.IdTipoListino.ToString
                    cSQL &= " and "
                    cSQL &= " la.idvaluta = :pIDVALUTA"
                    cSQL &= " and "
                    cSQL &= " la.idlistino = l.idlistino"

                    ' By default only price rows with IDSTATO 0 whose validity range covers the
                    ' database's current date are considered, and a missing end date means
                    ' open-ended.
                    If AnchePrezziPassatiDisabilitati = False Then

                        cSQL &= " and"
                        cSQL &= " L.IDSTATO = 0 "
                        cSQL &= " and "
                        cSQL &= " ("
                        cSQL &= " (sysdate >= l.inizio_idprezzo and l.fine_idprezzo is null)"
                        cSQL &= " or"
                        cSQL &= " (sysdate >= l.inizio_idprezzo and sysdate <= l.fine_idprezzo)"
                        cSQL &= " )"

                    End If

                    If nPrezzoLordo <> 0 Then
                        cSQL &= " and "
                        ' The decimal comma is swapped for a point so the number reads as a SQL
                        ' literal whatever the culture: 12,50 becomes 12.50.
                        cSQL &= " l.importo = " & nPrezzoLordo.ToString.Replace(",", ".")
                        If Articolo IsNot Nothing AndAlso Articolo.PrezzoVariabile = True Then
                            cSQL &= " and "
                            cSQL &= " prezzo_variabile = 1 "
                        End If
                    End If

                    ' An explicit anagrafica id takes priority over the sender. With neither one,
                    ' rows for any anagrafica can match.
                    If IdAnagraficaPassato >= 0 Then
                        cSQL &= " and "
                        cSQL &= " la.idanagrafica = " & IdAnagraficaPassato.ToString
                    ElseIf Mittente IsNot Nothing Then
                        cSQL &= " and "
                        cSQL &= " la.idanagrafica = " & Mittente.IdAnagrafica.ToString
                    End If

                    oRs = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDVALUTA", Valuta.IdValuta.ToString))

                    ' Only the first returned row is used when several match.
                    If Not oRs.EOF Then
                        oListino = New clsListino(oRs, Connection)
                        RaiseEvent RigaDocumentoUpdated(Me)
                    ElseIf nPrezzoLordo <> 0 Then
                        ' This branch assigns the returned row but raises no update event, unlike
                        ' the branch above.
                        oListino = Articolo.GetCreateIDPrezzoVariabile(nPrezzoLordo, oTipoListino.IdTipoListino, Valuta.IdValuta,
                                                                       Connection)
                    End If

                    ' Lines with no percentage keep their current ValSconto.
                    If PercIdSconto + PercSconto1 + PercSconto2 > 0 Then RicalcValSconto()

                    oRs.Close()

                    bRes = True
                End If
            End If

        Catch ex As Exception
            bRes = False
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' With a stored line, the vendite row is updated only if it exists, and StatoAvanzamento is
    ''' reloaded from the new id. With IdVend of 0 or less, only the in-memory state changes and the
    ''' result is True.
    ''' </summary>
    Public Function UpdateStatoAvanzamento(ByVal NewIdStato As Long) As Boolean
        Dim bRes As Boolean = False

        Try

            If IdVend > 0 Then
                Dim cSQL As String = "select * from vendite where idvend = " & IdVend.ToString
                Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL)

                If Not oRs.EOF Then
                    ' IdVend must be set, because the update is keyed on it.
                    cSQL = "update vendite set idstato_avanzamento = " & NewIdStato.ToString & " where idvend = " & IdVend.ToString
                    Connection.ExecuteNonQuery(cSQL, False)
                    StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(NewIdStato, Connection)
                    bRes = True
                End If

                oRs.Close()
            Else
                StatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(NewIdStato, Connection)
                bRes = True
            End If

        Catch ex As Exception
            bRes = False
        End Try

        Return bRes

    End Function

    ''' <summary>
    ''' Returns True only when the delete reports at least one affected row. The in-memory line is
    ''' left untouched, and an unsaved line with IdVend of 0 or less returns False.
    ''' </summary>
    Public Function EliminaRiga() As Boolean
        Dim bRes As Boolean = False

        Try

            If IdVend > 0 Then
                Dim cSqL As String = "delete from vendite where idvend = " & IdVend.ToString
                bRes = (Connection.ExecuteNonQuery(cSqL, False) > 0)
            End If

        Catch ex As Exception
            bRes = False
        End Try

        Return bRes
    End Function

    ''' <summary>
    ''' Fills the line from the vendite row for nIdVend. Any exception stops the load where it
    ''' happened and is swallowed, so fields after the failing one keep their defaults.
    ''' </summary>
    Private Sub InitRigaDocumento(Optional ByVal oRecordSetVendite As IRecordSet = Nothing)
        Try
            Dim cSQL As String = "select * from vendite where idvend = " & nIdVend.ToString
            Dim oRs As IRecordSet = Nothing

            ' A recordset passed in is used as positioned and is not closed here. A recordset
            ' queried here is closed at the end.
            If oRecordSetVendite IsNot Nothing Then
                oRs = oRecordSetVendite
            Else
                oRs = Connection.ExecuteQuery(cSQL)
            End If

            If Not oRs.EOF Then
                nIdDoc = oRs.Fields("iddoc").Value
                NumRiga = oRs.Fields("num_riga").Value

                oStatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(oRs.Fields("idstato_avanzamento").Value, Connection)

                ' codice articolo
                If clsDocumento.oOptimizeLoadRigheDocumento.ContainsKey(oRs.Fields("idarticolo").Value) = True Then
                    Articolo = New clsArticolo(clsDocumento.oOptimizeLoadRigheDocumento.Item(oRs.Fields("idarticolo").Value), False)
                Else
                    Articolo = New clsArticolo(oRs.Fields("idarticolo").Value, Connection)
                    clsDocumento.oOptimizeLoadRigheDocumento.Add(oRs.Fields("idarticolo").Value, New clsArticolo(Articolo, False))
                End If
                ' The serial id is read only for serializable articles.
                If Articolo.Serializzabile = True Then Articolo.IdSeriale = oRs.Fields("idseriale").Value

                ' Quantity is set before the price row, so its RicalcValSconto runs with no price
                ' row and yields 0. The Listino setter below recomputes it.
                Qta = oRs.Fields("qta").Value
                ' Udm and ScalaUdm are assigned after Articolo on purpose, because the Articolo
                ' setter would overwrite them with the article's own.
                Udm = New clsUDM(oRs.Fields("idudm").Value, Connection)
                ScalaUdm = New clsScalaUDM(Udm, oRs.Fields("scala_udm").Value)
                TipoGiacenza = New clsTipoGiacenza(oRs.Fields("idtipo_giacenza").Value, Connection)
                Causale = New clsCausale(oRs.Fields("idcausale_mag").Value, Connection)

                oMittente = New clsAnagrafica(oRs.Fields("idmitt").Value, Connection)
                dDataUsc = oRs.Fields("data_usc").Value

                oDestinatario = New clsAnagrafica(oRs.Fields("iddest").Value, Connection)
                dDataEnt = oRs.Fields("data_ent").Value

                If Not oRs.Fields("scadenza").IsNull Then dScadenza = oRs.Fields("scadenza").Value

                ' The price row is loaded by id through the setter, which recalculates the
                ' discount with the quantity already in place.
                Listino = New clsListino(CLng(oRs.Fields("idprezzo").Value.ToString), Connection)
                IdOperatore = oRs.Fields("idoperatore").Value
                IdPostazione = oRs.Fields("idpostazione").Value
                If Not oRs.Fields("idgruppo").IsNull Then IdGruppo = oRs.Fields("idgruppo").Value Else IdGruppo = 0
                If Not oRs.Fields("sub_riga").IsNull Then SubRiga = oRs.Fields("sub_riga").Value Else SubRiga = 0
                If Not oRs.Fields("idvend_prec").IsNull Then nIdVendPrec = oRs.Fields("idvend_prec").Value Else nIdVendPrec = 0
                ' Each discount setter below that sees a changed value calls RicalcValSconto. That
                ' call replaces the val_sconto just read, so the stored amount survives only when
                ' idsconto and all three percentages are 0.
                If Not oRs.Fields("val_sconto").IsNull Then ValSconto = oRs.Fields("val_sconto").Value Else ValSconto = 0
                If Not oRs.Fields("idstato").IsNull Then IdStato = oRs.Fields("idstato").Value Else IdStato = 0
                If Not oRs.Fields("idsconto").IsNull Then IdSconto = oRs.Fields("idsconto").Value Else IdSconto = 0
                If Not oRs.Fields("perc_idsconto").IsNull Then PercIdSconto = oRs.Fields("perc_idsconto").Value Else PercIdSconto = 0
                If Not oRs.Fields("prc_sconto1").IsNull Then PercSconto1 = oRs.Fields("prc_sconto1").Value Else PercSconto1 = 0
                If Not oRs.Fields("prc_sconto2").IsNull Then PercSconto2 = oRs.Fields("prc_sconto2").Value Else PercSconto2 = 0
                If Not oRs.Fields("qta_scontata").IsNull Then QtaScontata = oRs.Fields("qta_scontata").Value Else QtaScontata = 0

                'promo
                If Not oRs.Fields("idpromo").IsNull Then IdPromo = oRs.Fields("idpromo").Value Else IdPromo = 0
                If Not oRs.Fields("contatore_promo").IsNull Then ContatorePromo = oRs.Fields("contatore_promo").Value Else ContatorePromo = 0
                If Not oRs.Fields("gruppo_promo").IsNull Then GruppoPromo = oRs.Fields("gruppo_promo").Value Else GruppoPromo = 0

                InitNotaRigaDocumento()
                InitVenditoreVendita()
            End If
            ' Closing only the recordset opened here leaves the caller's recordset usable.
            If oRecordSetVendite Is Nothing Then
                oRs.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitNotaRigaDocumento()
        Try
            ' Note type 2 is used here, not the generic type that SetNota looks up. Failures leave
            ' Nota unchanged.
            Nota = New clsNota("NOTE_VENDITE", "IDVEND", IdVend, 2, Connection)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitVenditoreVendita()
        ' Cleared first, so a missing row, a NULL or non-numeric id, or a query error all leave
        ' the line with no seller.
        Venditore = Nothing
        Try
            Dim cSQL As String = "SELECT * FROM VENDITORI_VENDITE WHERE IDVEND = :pIDVEND"
            Dim oRS As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDVEND", IdVend))
            Dim nIdVenditore As Long = 0
            If Not oRS.EOF AndAlso Not oRS.Fields("idvenditore").IsNull AndAlso Long.TryParse(oRS.Fields("idvenditore").Value.ToString, nIdVenditore) Then
                Venditore = New clsVenditore(nIdVenditore, Connection)
            End If
            oRS.Close()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " Helper Priradex Web "
    ''' <summary>
    ''' The constructor call runs InitListino, with the row's own price-list type when Listino is
    ''' not set. Most fields are then overwritten with objects rebuilt from their ids. QtaScontata,
    ''' Nota, ListFunzioni, RifRigaFiscalizzata, DaStampare, Fiscalizzata and DescFiscale are not
    ''' carried over.
    ''' </summary>
    Public Function Clone() As clsRigaDocumento
        ' The constructor already copies article, currency and price-list type and runs a price
        ' lookup. The lines that follow overwrite its results field by field.
        Dim oRes As New clsRigaDocumento(Me.Articolo, Me.Valuta, If(Me.Listino IsNot Nothing, Me.Listino.TipoListino, oTipoListino), Me.Qta, Me.Connection, 0)

        ' Private fields are written directly, so these assignments raise no events and skip the
        ' setters' side effects, such as the Articolo setter copying Udm and ScalaUdm.
        oRes.oConnection = Me.Connection
        oRes.nIdDoc = Me.IdDoc
        oRes.nIdVend = Me.IdVend
        oRes.nIdVendPrec = Me.IdVendPrec
        oRes.nNumRiga = Me.NumRiga
        oRes.nSubRiga = Me.SubRiga
        oRes.nIdGruppo = Me.IdGruppo
        oRes.nIdStato = Me.IdStato
        oRes.nIdOperatore = Me.IdOperatore
        oRes.nIdPostazione = Me.IdPostazione

        ' Reference objects are rebuilt from their ids through the connection, so the clone does
        ' not share them with the source. A Nothing in the source stays Nothing.
        If Me.StatoAvanzamento IsNot Nothing Then
            oRes.oStatoAvanzamento = New clsStatoAvanzamentoRigaDocumento(Me.StatoAvanzamento.IdStato, Me.Connection)
        Else
            oRes.oStatoAvanzamento = Nothing
        End If

        If Me.Articolo IsNot Nothing Then
            oRes.oArticolo = New clsArticolo(Me.Articolo.IdArticolo, Me.Connection)
        Else
            oRes.oArticolo = Nothing
        End If

        oRes.nQta = Me.Qta
        oRes.NumConfezioni = Me.NumConfezioni

        If Me.Udm IsNot Nothing Then
            oRes.oUdm = New clsUDM(Me.Udm.IdUdm, Me.Connection)
        Else
            oRes.oUdm = Nothing
        End If

        If Me.ScalaUdm IsNot Nothing Then
            ' The unit scale is rebuilt from the unit id and scale value, not taken from the
            ' article.
            oRes.oScalaUdm = New clsScalaUDM(Me.ScalaUdm.IdUdm, Me.ScalaUdm.ScalaUdm, Me.Connection)
        Else
            oRes.oScalaUdm = Nothing
        End If

        If Me.TipoGiacenza IsNot Nothing Then
            oRes.oTipoGiacenza = New clsTipoGiacenza(Me.TipoGiacenza.IdTipoGiacenza, Me.Connection)
        Else
            oRes.oTipoGiacenza = Nothing
        End If

        If Me.Causale IsNot Nothing Then
            oRes.oCausaleMag = New clsCausale(Me.Causale.IdCausale, Me.Connection)
        Else
            oRes.oCausaleMag = Nothing
        End If

        If Me.Mittente IsNot Nothing Then
            oRes.oMittente = New clsAnagrafica(Me.Mittente.IdAnagrafica, Me.Connection)
        Else
            oRes.oMittente = Nothing
        End If

        oRes.dDataUsc = Me.dDataUsc

        If Me.Destinatario IsNot Nothing Then
            oRes.oDestinatario = New clsAnagrafica(Me.Destinatario.IdAnagrafica, Me.Connection)
        Else
            oRes.oDestinatario = Nothing
        End If

        If Me.DestinatarioMerce IsNot Nothing Then
            oRes.oDestinatarioMerce = New clsAnagrafica(Me.DestinatarioMerce.IdAnagrafica, Me.Connection)
        Else
            oRes.oDestinatarioMerce = Nothing
        End If

        oRes.dDataEnt = Me.dDataEnt
        oRes.nIdCategoriaMittente = Me.IdCategoriaMittente
        oRes.nIdCategoriaDestinatario = Me.IdCategoriaDestinatario
        oRes.nIdCategoriaDestinatarioMerce = Me.IdCategoriaDestinatarioMerce
        oRes.dScadenza = Me.dScadenza

        If Me.Valuta IsNot Nothing Then
            oRes.oValuta = New clsValuta(Me.Valuta.IdValuta, Me.Connection)
        Else
            oRes.oValuta = Nothing
        End If

        ' The price-list type is taken only from the price row. Without one, the clone's
        ' oTipoListino ends up Nothing even though the constructor received one, so a later
        ' ChangePrezzoRiga on the clone needs TipoListinoPassed.
        If Me.Listino IsNot Nothing AndAlso Me.Listino.TipoListino IsNot Nothing Then
            oRes.oTipoListino = New clsTipoListino(Me.Listino.TipoListino.IdTipoListino, Me.Connection)
        Else
            oRes.oTipoListino = Nothing
        End If

        ' The price row is reloaded by IdPrezzo, which replaces whatever the constructor's lookup
        ' found.
        If Me.Listino IsNot Nothing Then
            oRes.oListino = New clsListino(Me.Listino.IdPrezzo, Me.Connection)
        Else
            oRes.oListino = Nothing
        End If

        ' These go through the setters, in this order. Each percentage that differs from the fresh
        ' zeros recalculates ValSconto, so the clone's final ValSconto follows the same rules as a
        ' newly loaded row.
        oRes.ValSconto = Me.ValSconto
        oRes.IdSconto = Me.IdSconto
        oRes.PercIdSconto = Me.PercIdSconto
        oRes.PercSconto1 = Me.PercSconto1
        oRes.PercSconto2 = Me.PercSconto2

        ' The seller is duplicated through its own Clone and not reloaded from the database.
        If oVenditore IsNot Nothing Then oRes.oVenditore = oVenditore.Clone()

        oRes.nIdPromo = nIdPromo
        oRes.nGruppoPromo = nGruppoPromo
        oRes.nContatorePromo = nContatorePromo

        oRes.DescPromoRiga = DescPromoRiga


        Return oRes
    End Function

    ''' <summary>
    ''' The only public way to change IdDoc after construction.
    ''' </summary>
    Public Sub SetIdDoc(ByVal nNewIdDoc As Long)
        Me.nIdDoc = nNewIdDoc
    End Sub

    ''' <summary>
    ''' Validates a pickup code made of a four-character prefix, the IdVend digits and one check
    ''' character, and returns the IdVend. Returns 0 when the check character does not match, when
    ''' the input is shorter than five characters, or when a non-digit appears before the check
    ''' character.
    ''' </summary>
    Public Shared Function CheckIdVendRitiro(ByVal cIdRifIdvend As String) As Long
        Dim nRes As Long = 0
        Try
            Dim cPrefix As String = cIdRifIdvend.Substring(0, 4)
            Dim nCF As String = cIdRifIdvend.Substring(cIdRifIdvend.Length - 1, 1)
            Dim nIdVend As String = cIdRifIdvend.Substring(4).Substring(0, cIdRifIdvend.Substring(4).Length - 1)
            Dim nSum As Integer = 0
            Dim i As Integer = 2

            ' Weights 2 to 7 repeat from the rightmost character before the check character, and
            ' the prefix is included. For "0001236" the characters before the check give 3×2 + 2×3
            ' + 1×4 + 0 + 0 + 0 = 16.
            For nI = cIdRifIdvend.Length - 2 To 0 Step -1
                nSum += CDbl(cIdRifIdvend.Substring(nI, 1)) * i
                i += 1
                ' Resetting at 8 makes the weights cycle 2, 3, 4, 5, 6, 7, 2, …
                If i = 8 Then i = 2
            Next

            ' The check is 11 minus the sum mod 11, with 11 written as 0 and 10 as X. For 16: 16
            ' mod 11 = 5, and 11 − 5 = 6.
            Dim nCF_CALC As Object = (11 - (nSum Mod 11)).ToString
            If nCF_CALC = "11" Then
                nCF_CALC = "0"
            ElseIf nCF_CALC = "10" Then
                nCF_CALC = "X"
            End If
            ' When the character matches, the digits between the prefix and the check are parsed:
            ' "0001236" yields 23. When the parse fails, TryParse leaves 0.
            If nCF_CALC = nCF Then
                Long.TryParse(nIdVend, nRes)
            End If


        Catch ex As Exception
            nRes = 0
        End Try
        Return nRes
    End Function

    ''' <summary>
    ''' Appends the check character to a prefix-plus-IdVend string, using the same weighted mod-11
    ''' rule that CheckIdVendRitiro verifies. Returns "" for input shorter than five characters or
    ''' for any non-digit character.
    ''' </summary>
    Public Shared Function CalcIdVendRitiro(ByVal cIdRifIdvend As String) As String
        Dim cRes As String = ""
        Try
            Dim cPrefix As String = cIdRifIdvend.Substring(0, 4)
            Dim nCF As String = cIdRifIdvend.Substring(cIdRifIdvend.Length - 1, 1)
            Dim nIdVend As String = cIdRifIdvend.Substring(4).Substring(0, cIdRifIdvend.Substring(4).Length - 1)
            Dim nSum As Integer = 0
            Dim i As Integer = 2

            ' The loop starts at the last character because the input has no check character yet,
            ' so the weights line up with those in CheckIdVendRitiro.
            For nI = cIdRifIdvend.Length - 1 To 0 Step -1
                nSum += CDbl(cIdRifIdvend.Substring(nI, 1)) * i
                i += 1
                If i = 8 Then i = 2
            Next

            Dim nCF_CALC As Object = (11 - (nSum Mod 11)).ToString
            If nCF_CALC = "11" Then
                nCF_CALC = "0"
            ElseIf nCF_CALC = "10" Then
                nCF_CALC = "X"
            End If

            ' For example, "000123" becomes "0001236", which CheckIdVendRitiro accepts and decodes
            ' to 23.
            cRes = cIdRifIdvend & nCF_CALC

        Catch ex As Exception
            cRes = ""
        End Try
        Return cRes
    End Function

#End Region

#Region "Righe Copied From Documento"
    Private oConnection As IConnection
    Private nIdDoc As Long = 0
    Private nIdVend As Long = 0
    Private nIdVendPrec As Long = 0
    Private nNumRiga As Long = 0
    Private nSubRiga As Long = 0
    Private nIdGruppo As Long = 0
    Private nIdStato As Long = 0
    Private nIdOperatore As Long = 0
    Private nIdPostazione As Long = 0
    Private oStatoAvanzamento As clsStatoAvanzamentoRigaDocumento = Nothing
    Private oArticolo As clsArticolo = Nothing
    Private nQta As Decimal = 0
    Private nNumConfezioni As Decimal = 0
    Private oUdm As clsUDM = Nothing
    Private oScalaUdm As clsScalaUDM = Nothing
    Private oTipoGiacenza As clsTipoGiacenza = Nothing
    Private oCausaleMag As clsCausale = Nothing
    Private oMittente As clsAnagrafica = Nothing
    ''' <summary>
    ''' Nothing for a DateTime is DateTime.MinValue. These dates keep that value until they are
    ''' loaded or assigned.
    ''' </summary>
    Private dDataUsc As DateTime = Nothing
    Private oDestinatario As clsAnagrafica = Nothing
    Private oDestinatarioMerce As clsAnagrafica = Nothing
    Private dDataEnt As DateTime = Nothing
    Private nIdCategoriaMittente As Long = 0
    Private nIdCategoriaDestinatario As Long = 0
    Private nIdCategoriaDestinatarioMerce As Long = 0
    Private dScadenza As DateTime = Nothing
    Private oValuta As clsValuta
    Private oTipoListino As clsTipoListino = Nothing
    Private oListino As clsListino = Nothing
    Private nValSconto As Decimal = 0
    Private nIdSconto As Long = 0
    ''' <summary>
    ''' A Long, so percentages stored through PercIdSconto lose their fractional part, unlike
    ''' PercSconto1 and PercSconto2, which are Decimal.
    ''' </summary>
    Private nIdPercSconto As Long = 0
    Private nPercSconto1 As Decimal = 0
    Private nPercSconto2 As Decimal = 0
    Private lDaStampare As Boolean = False
    Private lFiscalizzata As Boolean = False
    Private cCheckLastDescProd As String = ""
    Private nCheckLastReparto As Integer = 0
    Private oRifRigaFiscalizzata As clsRigaFiscalizzata = Nothing
    Private oNota As clsNota = Nothing
    ''' <summary>
    ''' Created with the instance, so ListFunzioni returns an empty list, not Nothing, until it is
    ''' replaced.
    ''' </summary>
    Private oListFunzioni As New SortedList
    Private oVenditore As clsVenditore = Nothing

    'promo
    Private nIdPromo As Long = 0
    Private nGruppoPromo As Long = 0
    Private nContatorePromo As Long = 0
    Private nQtaScontata As Decimal = 0
    Private cDescPromoRiga As String = ""
#End Region


End Class
End Namespace
