' Describes one progress state of a document line (its id, description and linked document type),
' loaded from STATO_AVANZAMENTO. The constructor first looks for an already built copy in
' clsSingletonCollection under STATO_AVANZAMENTO_RIGA_DOCUMENTO and the id. On a miss it loads the
' row with InitStato and stores a shallow copy there, so each id is read from the database once.
' InitDatabaseStatoAvanzamento fills the table from the enum, using GetDescrStatoAvanzamento and
' GetTipDoc for the text and type. GetTipoDocumento builds the linked type only when first asked
' for.
Imports Priradex.Data

Namespace ClassiArticoli
<Serializable()> _
Public Class clsStatoAvanzamentoRigaDocumento

#Region " MEMBERS "

  Private nIdStato As Long = 0
  Private cDescr As String = ""
  Private oConnection As IConnection
  Private nIdTipDoc As Long = 0
  Private oTipDoc As clsTipoDocumento = Nothing

#End Region
#Region " INITIALIZATION "
  Public Sub New(ByVal IdStato As Long, _
                 ByVal Connection As IConnection)
    Dim oStato As clsStatoAvanzamentoRigaDocumento = Nothing
    Try
      ' A lookup that throws is treated as a miss.
      oStato = clsSingletonCollection.Objects("STATO_AVANZAMENTO_RIGA_DOCUMENTO", IdStato.ToString)
    Catch ex As Exception
    End Try
    If oStato Is Nothing Then
      nIdStato = IdStato
      oConnection = Connection
      InitStato()
      ' MemberwiseClone stores a shallow copy, so the cached state shares this instance's
      ' connection object, while later changes to this instance's own fields do not reach the
      ' cache.
      clsSingletonCollection.Objects("STATO_AVANZAMENTO_RIGA_DOCUMENTO", IdStato.ToString) = Me.MemberwiseClone
    Else
      ' On a hit the Connection argument is not used: the copy keeps the connection of the first
      ' construction. Setting IdTipoDocumento also clears any loaded type.
      nIdStato = oStato.IdStato
      oConnection = oStato.Connection
      cDescr = oStato.cDescr
      IdTipoDocumento = oStato.IdTipoDocumento
    End If
  End Sub
#End Region
#Region " PROPERTY "
  Public Property Connection() As IConnection
    Get
      Return oConnection
    End Get
    Set(ByVal Value As IConnection)
      oConnection = Value
    End Set
  End Property

  ''' <summary>
  ''' Fills the description and document type for nIdStato, opening the connection first when it is
  ''' not open. A missing row or null columns leave the current values (empty text and type 0 for a
  ''' new instance), and errors are swallowed.
  ''' </summary>
  Public Sub InitStato()
    Try
      If Connection Is Nothing = False Then
        If Connection.State <> ConnectionState.Open Then Connection.Open()
        If Connection.State = ConnectionState.Open Then
          Dim cSql As String
          Dim oRs As IRecordSet
          cSql = "select * from stato_avanzamento where idstato = " & nIdStato.ToString
          oRs = oConnection.ExecuteQuery(cSql)
          If oRs.EOF = False Then
            If oRs.Fields("descr").IsNull = False Then
              cDescr = oRs.Fields("descr").Value.ToString
            End If
            If oRs.Fields("idtip_doc").IsNull = False Then
              IdTipoDocumento = oRs.Fields("idtip_doc").Value
            End If
          End If
          oRs.Close()
        End If
      End If
    Catch ex As Exception
    End Try
  End Sub
  Public Shared Sub InitDatabaseStatoAvanzamento(ByVal Connection As IConnection)
    Try
      If Connection Is Nothing = False Then
        If Connection.State <> ConnectionState.Open Then Connection.Open()
        If Connection.State = ConnectionState.Open Then
          Dim cSql As String
          Dim oRs As IRecordSet
          Dim cDescr As String = ""
          Dim nIdTipDoc As Long = 0
          'aggiorno lo StatoAvanzamento
          For Each nStato As clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In [Enum].GetValues(GetType(clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine))
            cSql = "select * from stato_avanzamento where idstato = " & CStr(nStato)
            oRs = Connection.ExecuteQuery(cSql)
            cDescr = clsStatoAvanzamentoRigaDocumento.GetDescrStatoAvanzamento(nStato)
            nIdTipDoc = clsStatoAvanzamentoRigaDocumento.GetTipDoc(nStato)
            If oRs.EOF = False Then
              ' An existing description is kept and only a null one is filled, while idtip_doc is
              ' overwritten whenever it differs from GetTipDoc; each change is committed at once.
              If oRs.Fields("descr").IsNull Then
                cSql = "update stato_avanzamento set descr = '" & cDescr.Replace("'", "''") & "'" & " where idstato = " & CStr(nStato)
                Connection.ExecuteNonQuery(cSql, False)
                Connection.ExecuteNonQuery("commit", False)
              End If
              If oRs.Fields("idtip_doc").IsNull OrElse oRs.Fields("idtip_doc").Value <> nIdTipDoc Then
                cSql = "update stato_avanzamento set idtip_doc = " & CStr(nIdTipDoc) & " where idstato = " & CStr(nStato)
                Connection.ExecuteNonQuery(cSql, False)
                Connection.ExecuteNonQuery("commit", False)
              End If
            Else
              ' Single quotes are doubled to keep the text a valid SQL literal. States above 26
              ' are inserted with an empty description and type 0, because the two helpers have no
              ' case for them.
              cSql = "insert into stato_avanzamento (idstato, descr, idtip_doc) " & "values(" & CStr(nStato) & ",'" & cDescr.Replace("'", "''") & "'," & CStr(nIdTipDoc) & ")"
              Connection.ExecuteNonQuery(cSql, False)
              Connection.ExecuteNonQuery("commit", False)
            End If
            oRs.Close()
          Next
        End If
      End If
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' The values are the idstato keys of STATO_AVANZAMENTO. Several names share one value, and
  ''' Select Case and comparisons work on the value, so any alias behaves like the state it equals.
  ''' </summary>
  Public Enum DefStatiAvanzamentoRigaOrdine As Long
    Undefined = 0
    InSospeso = 14
    InOrdine = 15
    InProduzione = 16
    Pronto = 18
    Consegnato = 20
    Eliminato = 21
    InFatturazione = 22
    Fatturato = 24
    NonFatturato = 26
    ' Names the other parts (013 014) use for the states above.
    None = Undefined
    STANDARD = Undefined
    IN_SOSPESO = InSospeso
    StatoInSospeso = InSospeso
    IN_ORDINE = InOrdine
    StatoInOrdine = InOrdine
    ORDINATO = InOrdine
    ORDINATA = InOrdine
    IN_PRODUZIONE = InProduzione
    StatoInProduzione = InProduzione
    RIO_PRONTO = Pronto
    rigaPronta = Pronto
    StatoDaConsegnare = Pronto
    IN_CONSEGNA = Pronto
    CONSEGNATA = Consegnato
    EVASO = Consegnato
    ANNULLATO = Eliminato
    rigaAnnullata = Eliminato
    RIO_ELIMINATO = Eliminato
    ' States of their own that only the other parts name.
    PARZIALMENTE_IN_PRODUZIONE = 30
    PARZIALMENTE_CONSEGNATO = 31
    CONSEGNATA_PARTE = 31
    PARZ_EVASO = 31
    Parziale = 31
    CONSEGNATA_TUTTO_NEGATIVO = 32
    IN_DOCUMENTO_FINALE = 34
    GIACENZA_DA_ASSEGNARE = 35
    INSERTING_BY_CASSA = 36
    Importato_da_sito = 37
    ORDINE_A_CARICO = 38
    Ordine_provvisorio = 39
    PRENOTATO = 40
    PRESA_IN_CARICO = 41
    Pagato = 42
    QUADRATI_CHIUSI = 43
    Riportato_in_archivio_ed_eliminato = 44
    STAMPA_SCONTRINO = 45
    STORNATO = 46
    Stampato = 47
    StampatoInAttesaDiEvasione = 48
    TAVOLI_COPERTI = 49
    TICKET_STAMPATO = 50
    VIA_ALIMENTI = 51
    WAIT = 52
    WAIT_PAY = 53
    WAIT_PICK = 54
    rigaImpegnata = 55
    CONTO = 56
  End Enum

  ''' <summary>
  ''' Only the ten base states from 0 to 26 have a text; every other value gives an empty string.
  ''' </summary>
  Public Shared Function GetDescrStatoAvanzamento(ByVal IdStato As DefStatiAvanzamentoRigaOrdine) As String
    Dim cDescrStato As String = ""
    Select Case IdStato
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Undefined
        cDescrStato = "NORMALE"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.NonFatturato
        cDescrStato = "NON FATTURATO"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso
        cDescrStato = "IN SOSPESO"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
        cDescrStato = "IN ORDINE"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InProduzione
        cDescrStato = "IN PRODUZIONE"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pronto
        cDescrStato = "PRONTO"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
        cDescrStato = "CONSEGNATO"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato
        cDescrStato = "ELIMINATO"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InFatturazione
        cDescrStato = "IN FATTURAZIONE"
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Fatturato
        cDescrStato = "FATTURATO"
    End Select
    Return cDescrStato
  End Function
  ''' <summary>
  ''' Every base state except Undefined maps to the DDT type; Undefined and all other values give 0.
  ''' The CStr result is turned back into a Long on assignment.
  ''' </summary>
  Public Shared Function GetTipDoc(ByVal IdStato As DefStatiAvanzamentoRigaOrdine) As Long
    Dim idtipdoc As Long = 0
    Select Case IdStato
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Undefined
        idtipdoc = 0
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.NonFatturato
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InSospeso
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InOrdine
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InProduzione
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Pronto
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Eliminato
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InFatturazione
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
      Case clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Fatturato
        idtipdoc = CStr(clsDocumento.DefTipiDocumento.DDT)
    End Select
    Return idtipdoc
  End Function
  ''' <summary>
  ''' Setting the type clears the cached clsTipoDocumento so that GetTipoDocumento builds the new
  ''' one.
  ''' </summary>
  Public Property IdTipoDocumento() As Long
    Get
      Return nIdTipDoc
    End Get
    Set(ByVal Value As Long)
      nIdTipDoc = Value
      oTipDoc = Nothing
    End Set
  End Property
  ''' <summary>
  ''' Creates the linked type on the first call and reuses it afterwards. Nothing comes back when
  ''' the id is 0 or less, when there is no connection or it cannot be opened, or when construction
  ''' throws.
  ''' </summary>
  Public Function GetTipoDocumento() As clsTipoDocumento
    Try
      If IdTipoDocumento > 0 Then
        If oTipDoc Is Nothing Then
          If Connection Is Nothing = False Then
            If Connection.State <> ConnectionState.Open Then Connection.Open()
            If Connection.State = ConnectionState.Open Then
              oTipDoc = New clsTipoDocumento(IdTipoDocumento, Connection)
              Return oTipDoc
            End If
          End If
        Else
          Return oTipDoc
        End If
      End If
    Catch ex As Exception
    End Try
    Return Nothing
  End Function
  Public Property IdStato() As Long
    Get
      Return nIdStato
    End Get
    Set(ByVal Value As Long)
      nIdStato = Value
    End Set
  End Property
  Public Property Descr() As String
    Get
      Return cDescr
    End Get
    Set(ByVal Value As String)
      cDescr = Value
    End Set
  End Property

#End Region
End Class
End Namespace
