' Holds a document's header data in memory (parties, payment terms, dates, shipping fields, lines,
' due dates, notes and cards) and exposes it through properties over private fields. The two
' constructors that take an id set the connection and then call InitDocumento. The connection-only
' constructor does not call it. The Connection setter opens the connection, and AddNota,
' UpdateStatoDocumento and the IdPostazione setter all rely on it having been assigned first. The
' payment properties walk Scadenze and each scadenza's Pagamenti, while the events notify
' subscribers of line, total, card and session changes.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.Utility
Imports System.Drawing

Imports Priradex.Data

Namespace ClassiArticoli

<Serializable()> _
Partial Public Class clsDocumento

#Region "Events"

    Public Event RigaDocumentoAdded As RigaDocumentoAddedEventHandler
    Public Event RigaDocumentoUpdated As RigaDocumentoUpdatedEventHandler
    Public Event RigaDocumentoRemove As RigaDocumentoRemoveEventHandler
    Public Event TotaleDocumentoChanged As TotaleDocumentoChangedEventHandler

    Public Event RigheDocumentoCleared As RigheDocumentoClearedEventHandler


    ''' <summary>
    ''' Questo evento è scatenato quando le cards del documento cambiano
    ''' </summary>
    Public Event CardsChanged As CardsChangedEventHandler

    Public Event SESSION_ID_GIACENZA_Changed As SESSION_ID_GIACENZA_ChangedEventHandler


#End Region


#Region "Object Property"

    ''' <summary>
    ''' Assigned through the Connection property so that it gets opened. UpdateStatoDocumento and
    ''' the IdPostazione setter read this field directly, so they need a connection set by a
    ''' constructor or by the property.
    ''' </summary>
    Dim oConnection As IConnection
    ''' <summary>
    ''' Stays 0 for a document built with the connection-only constructor. IdDoc is read-only, so
    ''' here the id can only come from a constructor.
    ''' </summary>
    Dim nIdDoc As Int64 = 0
    Dim oTipoDocumento As ClassiArticoli.clsTipoDocumento = Nothing
    Dim oModPag As ClassiArticoli.clsModPag = Nothing
    Dim oCondPag As ClassiArticoli.clsCondPag = Nothing
    ''' <summary>
    ''' Date fields initialised to Nothing hold Date.MinValue rather than a null, so an unset date
    ''' has to be tested against that value.
    ''' </summary>
    Dim dDataIns As Date = Nothing
    Dim dDataAgg As Date = Nothing
    Dim oMittente As ClassiArticoli.clsAnagrafica
    Dim oDestinatario As ClassiArticoli.clsAnagrafica
    Dim oDestinatarioMerce As ClassiArticoli.clsAnagrafica
    Dim oVettore As ClassiArticoli.clsAnagrafica
    Dim oBanca As ClassiArticoli.clsAnagrafica
    Dim oTipoGiacenza As ClassiArticoli.clsTipoGiacenza
    Dim oCausaleDocumento As ClassiArticoli.clsCausale
    Dim oValuta As ClassiArticoli.clsValuta
    Dim nIdPostazione As Int64 = 0
    Dim nIdOperatore As Int64 = 0
    Dim nIdZona As Int64 = 0
    Dim nIdDocPrec As Int64 = 0

    Dim oRighe As Collection = New Collection
    ''' <summary>
    ''' VB Collection objects are 1-based and untyped. The payment properties cast every item of
    ''' Scadenze to clsScadenza, so any other item type makes them throw InvalidCastException.
    ''' </summary>
    Dim oScadenze As Collection = New Collection

    Dim nIdSessione As Int64 = 0
    Dim nIdTransaction As Int64 = 0

    Dim oRigheToRemove As Collection = New Collection

    Dim nContatore As Int64 = 0
    Dim nAnno As Int64 = 0

    Dim oTipiListinoDefault As Collection = New Collection
    Dim nIdTipoListinoDefault As Int64 = 0

    ''' <summary>
    ''' New documents start active, and all three constructors set this value again explicitly.
    ''' </summary>
    Dim nIdStato As DefStatoDocumento = DefStatoDocumento.StatoDocumentoAttivo


    Dim nPercSconto As Decimal = 0
    Dim nValSconto As Decimal = 0

    Dim oNote As Collection = New Collection


    Dim oCards As clsCardsDocumento = New clsCardsDocumento

    '******************** Possibili Dati di Testata Aggiuntivi ******************
    Dim dDataDocumento As Date = Nothing
    Dim cRifDocumento As String = ""

    Dim nNumColli As Int64 = 0
    Dim cPorto As String = ""
    Dim cAspettoEsteriore As String = ""

    Dim dDataSpedizione As Date = Nothing
    Dim dDataConsegna As Date = Nothing

    Dim cTackId As String = ""
    Dim cBarCodeRiferimento As String = ""

    Dim dDataInsManuale As Date = Nothing
    Dim lDataInsManuale As Boolean = False

    Private oAliquotaIvaApplicata As clsIVA = Nothing

    Private oListTransFiscaliPag As New List(Of clsPagamento) 'Lista delle movimentazioni relative ai pagamenti associate al documento

    Private _qtaProposedMultiQta As Decimal = 0

    Private oImageFirma As Image = Nothing

    Private lSplitPayment as Boolean = false

    Private _sESSION_ID_GIACENZA as String = ""

    Private nIdCatMitt As Long = 6
    Private nIdCatDest As Long = 6
    Private nIdCatDestMerce As Long = 6

#End Region

#Region "Public Property"

    ''' <summary>
    ''' Shared, so one dictionary serves every clsDocumento in the process rather than one per
    ''' document, and its entries persist across documents.
    ''' </summary>
    Friend Shared oOptimizeLoadRigheDocumento As New Dictionary(Of Long, clsArticolo)


    Property Note() As Collection
        Get
            Return oNote
        End Get
        Set(ByVal value As Collection)
            oNote = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the note to the in-memory Note collection. The optional connection replaces the
    ''' document's own for both the type lookup and the clsNota constructor. Any exception makes the
    ''' function return False, and no note is added.
    ''' </summary>
    Public Function AddNota(ByVal IdTipoNota As Long, ByVal Value As String, Optional ByVal oConnection As IConnection = Nothing) As Boolean

        Dim lRet As Boolean = True

        Try

            ' Zero means use the generic note type. If the lookup finds nothing or fails, it
            ' yields 0 again and the note is still created with type 0.
            If IdTipoNota = 0 Then
                'cerco un tipo di nota generica
                IdTipoNota = GetIdTipoNotaGenerica(IIf(oConnection Is Nothing, Connection, oConnection))
            End If


            ' The note is bound to the current IdDoc, which is 0 for a document made with the
            ' connection-only constructor.
            Dim oNota As New clsNota("NOTE_DOCUMENTI", "IDDOC", IdDoc, IdTipoNota, IIf(oConnection Is Nothing, Connection, oConnection))

            oNota.AddText(Value)

            Note.Add(oNota)


        Catch ex As Exception
            lRet = False
        End Try

        Return lRet

    End Function

    Private Function GetIdTipoNotaGenerica(oConnection As IConnection) As Int64

        Dim lRet As Int64 = 0

        Try

            ' MIN makes duplicate descriptions harmless: if ids 4 and 9 both match, 4 is used.
            ' With no match, MIN returns one NULL row, which the IsNull check turns into 0.
            Dim cSQL As String = "select MIN(IDTIPO) as IDTIPO from TIPO_NOTE_DOCUMENTI where DESCR = 'Nota Documento'"

            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)

            If Not oRs.EOF Then
                If Not oRs.Fields("idtipo").IsNull Then lRet = oRs.Fields("idtipo").Value
            End If

            oRs.Close()

        Catch ex As Exception
            ' Query errors also map to 0, so callers cannot tell a missing type from a failed
            ' lookup.
            lRet = 0
        End Try

        Return lRet

    End Function

    Property Scadenze() As Collection
        Get
            Return oScadenze
        End Get
        Set(ByVal value As Collection)
            oScadenze = value
        End Set
    End Property


    ''' <summary>
    ''' Counts payments across all due dates. For example, two scadenze holding 1 and 3 payments
    ''' give 4, and a scadenza whose Pagamenti is Nothing counts as 0.
    ''' </summary>
    ReadOnly Property CountPagamenti() As Int64
        Get

            Dim lRet As Int64 = 0

            If Not Scadenze Is Nothing Then

                For Each oScad As clsScadenza In Scadenze

                    If Not oScad.Pagamenti Is Nothing Then
                        lRet += oScad.Pagamenti.Count
                    End If

                Next

            End If

            Return lRet

        End Get
    End Property

    ''' <summary>
    ''' True once any payment's ModPag reports IsACredito. Payments without a ModPag are skipped.
    ''' </summary>
    ReadOnly Property ExistPagamentoCredito() As Boolean
        Get

            Dim lRet As Boolean = False

            If Not Scadenze Is Nothing Then

                For Each oScad As clsScadenza In Scadenze

                    If Not oScad.Pagamenti Is Nothing Then

                        For Each oPag As clsPagamento In oScad.Pagamenti

                            If Not oPag.ModPag Is Nothing AndAlso oPag.ModPag.IsACredito Then
                                lRet = True
                                ' Exit For leaves only the inner loop. The outer loop still visits
                                ' the remaining scadenze, but lRet is never set back to False.
                                Exit For
                            End If

                        Next

                    End If

                Next

            End If

            Return lRet

        End Get
    End Property

    ''' <summary>
    ''' Same scan as ExistPagamentoCredito, but testing IsCash instead.
    ''' </summary>
    ReadOnly Property ExistPagamentCONTANTI() As Boolean
        Get

            Dim lRet As Boolean = False

            If Not Scadenze Is Nothing Then

                For Each oScad As clsScadenza In Scadenze

                    If Not oScad.Pagamenti Is Nothing Then

                        For Each oPag As clsPagamento In oScad.Pagamenti

                            If Not oPag.ModPag Is Nothing AndAlso oPag.ModPag.IsCash Then
                                lRet = True
                                Exit For
                            End If

                        Next

                    End If

                Next

            End If

            Return lRet

        End Get
    End Property



    Sub New(ByVal IdDoc As Int64, ByVal Connection As IConnection)

        MyBase.New()

        Me.nIdDoc = IdDoc
        ' Connection is assigned before InitDocumento, so the setter has already opened it and
        ' InitDocumento runs with both the id and the connection in place.
        Me.Connection = Connection

        nIdStato = DefStatoDocumento.StatoDocumentoAttivo

        Call InitDocumento()

    End Sub

    Sub New(ByVal IdDoc As Int64, ByVal Connection As IConnection, ByVal oDelegateRigaDocumentoAdded As [Delegate])

        MyBase.New()

        Me.nIdDoc = IdDoc
        Me.Connection = Connection

        nIdStato = DefStatoDocumento.StatoDocumentoAttivo

        If oDelegateRigaDocumentoAdded IsNot Nothing Then

            ' CType throws if the delegate is not a RigaDocumentoAddedEventHandler, which aborts
            ' construction before initialization. The handler is attached before InitDocumento, so
            ' it already receives any RigaDocumentoAdded raised during it.
            AddHandler RigaDocumentoAdded, CType(oDelegateRigaDocumentoAdded, RigaDocumentoAddedEventHandler)

        End If

        Call InitDocumento()

    End Sub

    ''' <summary>
    ''' dichiarazione di un clsDocumento senza inizializzazione su DB
    ''' </summary>
    Sub New(ByVal Connection As IConnection)

        MyBase.New()

        ' InitDocumento is not called here, so nothing is loaded and IdDoc remains 0.
        Me.Connection = Connection

        nIdStato = DefStatoDocumento.StatoDocumentoAttivo


    End Sub

    Property Connection As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
            ' A connection that is not open is opened immediately. Assigning Nothing just clears
            ' the field.
            If oConnection IsNot Nothing Then
                If oConnection.State <> ConnectionState.Open Then oConnection.Open()
            End If
        End Set
    End Property

    ReadOnly Property IdDoc() As Int64
        Get
            Return nIdDoc
        End Get
    End Property

    Property TipoDocumento() As ClassiArticoli.clsTipoDocumento
        Get
            Return oTipoDocumento
        End Get
        Set(ByVal value As ClassiArticoli.clsTipoDocumento)
            oTipoDocumento = value
        End Set
    End Property

    ''' <summary>
    ''' With Commit True, the method owns the transaction: it begins it, ends it, or rolls it back
    ''' itself. With False, the update runs inside the caller's transaction and nothing is rolled
    ''' back here. StatoDocumento changes in memory only after the update and any owned transaction
    ''' end succeed, so on a False return it keeps its old value.
    ''' </summary>
    Public Function UpdateStatoDocumento(ByVal IdStato As DefStatoDocumento, ByVal Commit As Boolean) As Boolean

        Dim lRet As Boolean = False

        Try

            If Commit = True Then Call oConnection.BeginTransaction()

            ' Both values are numbers turned into text. For example, a state with value 2 and
            ' IdDoc 15 give "update documenti set idstato = 2 where iddoc = 15".
            Dim cSql As String = "update documenti set idstato = " & CLng(IdStato) & " where iddoc = " & IdDoc.ToString
            oConnection.ExecuteNonQuery(cSql, False)

            If Commit = True Then Call oConnection.EndTransaction()

            StatoDocumento = IdStato

            lRet = True

        Catch ex As Exception
            lRet = False
            If Commit = True Then Call oConnection.RollBack()
        End Try

        Return lRet

    End Function

    Public Property Cards As ClassiArticoli.clsCardsDocumento
        Get
            Return oCards
        End Get
        Set(value As ClassiArticoli.clsCardsDocumento)
            ' The setter raises CardsChanged even when the new value is Nothing, whereas
            ' InvokeCardChanged raises it only for a non-Nothing object.
            oCards = value
            RaiseEvent CardsChanged(oCards)
        End Set
    End Property

    Public Sub InvokeCardChanged()

        ' Exceptions thrown by CardsChanged handlers are swallowed, so a failing subscriber does
        ' not propagate to the caller of InvokeCardChanged.
        Try
            If oCards Is Nothing = False Then
                RaiseEvent CardsChanged(oCards)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Property StatoDocumento() As DefStatoDocumento
        Get
            Return nIdStato
        End Get
        Set(ByVal value As DefStatoDocumento)
            ' Only the field changes. Unlike UpdateStatoDocumento, nothing is written to the
            ' database.
            nIdStato = value
        End Set
    End Property


    ''' <summary>
    ''' Modalità di pagamento predefinita sul documento
    ''' </summary>
    Public Property ModPag() As clsModPag
        Get
            Return oModPag
        End Get
        Set(value As clsModPag)
            oModPag = value
        End Set
    End Property


    ''' <summary>
    ''' Condizioni di pagamento collegata al cliente con cui si è generato il documento: Default Documento
    ''' </summary>
    Public Property CondizioniDiPagamento() As ClassiArticolo.ClassiArticoli.clsCondPag
        Get
            Return oCondPag
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsCondPag)
            oCondPag = value
        End Set
    End Property

    Property IdPostazione() As Int64
        Get
            Return nIdPostazione
        End Get
        Set(ByVal value As Int64)
            ' Both paths change IdZona. An id of 0 or less, or no connection, resets the zone to
            ' 0. A missing row or a NULL IDZONA keeps the previous zone. A query error is
            ' swallowed here and also resets the zone to 0.
            nIdPostazione = value
            Try
                'recupero anche la zona della postazione di lavoro che me la ritrovo subito pronta
                If nIdPostazione > 0 AndAlso oConnection IsNot Nothing Then
                    Dim cSQL As String = "select IDZONA from POSTAZIONI where IDPOSTAZIONE = :pIDPOSTAZIONE"
                    Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL, New Priradex.Data.clsParameters(":pIDPOSTAZIONE", nIdPostazione))
                    If Not oRs.EOF Then
                        If Not oRs.Fields("idzona").IsNull Then nIdZona = oRs.Fields("idzona").Value
                    End If
                    oRs.Close()
                Else
                    nIdZona = 0
                End If
            Catch ex As Exception
                nIdZona = 0
            End Try

        End Set
    End Property

    Property IdZona() As Int64
        Get
            Return nIdZona
        End Get
        Set(ByVal value As Int64)
            ' Overrides the zone derived from the workstation. A later IdPostazione assignment may
            ' replace it again.
            nIdZona = value
        End Set
    End Property

    Property IdDocPrec() As Int64
        Get
            Return nIdDocPrec
        End Get
        Set(ByVal value As Int64)
            nIdDocPrec = value
        End Set
    End Property

    Property IdOperatore() As Int64
        Get
            Return nIdOperatore
        End Get
        Set(ByVal value As Int64)
            nIdOperatore = value
        End Set
    End Property

    ''' <summary>
    ''' Valore di sconto applicato a livello di Documento
    ''' </summary>
    Property ValSconto() As Decimal
        Get
            Return nValSconto
        End Get
        Set(ByVal value As Decimal)
            ' A positive amount clears the percentage discount so the two are not both in effect.
            ' Zero or a negative amount leaves the percentage as it was. For example, setting 5
            ' while the percentage is 10 leaves a percentage of 0 and an amount of 5.
            If value > 0 Then
                nPercSconto = 0
            End If
            nValSconto = value
        End Set
    End Property

    Property DataDocumento() As Date
        Get
            Return dDataDocumento
        End Get
        Set(ByVal value As Date)
            dDataDocumento = value
        End Set
    End Property

    Property Riferimento() As String
        Get
            Return cRifDocumento
        End Get
        Set(ByVal value As String)
            cRifDocumento = value
        End Set
    End Property

    Property NumColli() As Int64
        Get
            Return nNumColli
        End Get
        Set(ByVal value As Int64)
            nNumColli = value
        End Set
    End Property

    Property Porto() As String
        Get
            Return cPorto
        End Get
        Set(ByVal value As String)
            cPorto = value
        End Set
    End Property

    Property AspettoEsteriore() As String
        Get
            Return cAspettoEsteriore
        End Get
        Set(ByVal value As String)
            cAspettoEsteriore = value
        End Set
    End Property

    Property DataConsegna() As Date
        Get
            Return dDataConsegna
        End Get
        Set(ByVal value As Date)
            dDataConsegna = value
        End Set
    End Property

    Property DataSpedizione() As Date
        Get
            Return dDataSpedizione
        End Get
        Set(ByVal value As Date)
            dDataSpedizione = value
        End Set
    End Property

    Property TrackId() As String
        Get
            Return cTackId
        End Get
        Set(ByVal value As String)
            cTackId = value
        End Set
    End Property

    Property BarCodeRiferimento() As String
        Get
            Return cBarCodeRiferimento
        End Get
        Set(ByVal value As String)
            cBarCodeRiferimento = value
        End Set
    End Property

    Property ImageFirma As Image
        Get
            Return oImageFirma
        End Get
        Set(value As Image)
            oImageFirma = value
        End Set
    End Property

    Property SplitPayment As Boolean
        Get
            Return lSplitPayment
        End Get
        Set(value As Boolean)
            Dim bModificato As Boolean = False
            ' TotaleDocumentoChanged is raised only on an actual change, such as False to True.
            ' Assigning the same value twice notifies subscribers only once.
            If lSplitPayment <> value Then bModificato = True
            lSplitPayment = value
            If bModificato Then
                RaiseEvent TotaleDocumentoChanged(Me)
            End If
        End Set
    End Property

#End Region

End Class

End Namespace
