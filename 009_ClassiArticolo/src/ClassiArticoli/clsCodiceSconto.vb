' Represents one discount code row from codici_sconto and computes the discount amount for a
' document line. The connection constructor first looks in the shared CODICI_SCONTO collection,
' and loads from the database only on a miss through InitCodiceSconto. The calculation overloads
' take a price list either directly or by resolving it from the article, then cap the percentage
' with limits read from the article and the price list. A code works in quantity mode when
' QtaScontata is positive and in percentage mode otherwise.
Imports Priradex.Data

Namespace ClassiArticoli
''' <summary>
''' Discount code. The first instance that loads an id without error is shared through
''' clsSingletonCollection, and later instances copy its fields.
''' </summary>
Public Class clsCodiceSconto

  Private nIdSconto As Long = 0
  Private cDescr As String = ""
  Private nPerc As Decimal = 0
  Private lFlagRighe As Boolean = False
  ''' <summary>
  ''' Nothing here is Date.MinValue and means the bound is open; IsValido compares against Nothing
  ''' to detect that.
  ''' </summary>
  Private dInizioValidita As Date = Nothing
  Private dFineValidita As Date = Nothing
  Private cIdEvoDiscount As String = 0
  Private nQtaMin As Decimal = 0
  Private nQtaScontata As Decimal = 0
  ''' <summary>
  ''' Set only by InitCodiceSconto, and only after its query and Close both complete; it decides
  ''' whether the instance is cached.
  ''' </summary>
  Private lCaricato As Boolean = False

  Public Sub New()

  End Sub

  Public Overrides Function ToString() As String
    Return cDescr
  End Function

  Public Sub New(ByVal IdSconto As Long, ByVal Connection As IConnection)
    ' Must be set before InitCodiceSconto, which binds Me.IdSconto as the query parameter.
    Me.IdSconto = IdSconto

    Dim oCodSconto As clsCodiceSconto = Nothing
    ' Any exception from the lookup is swallowed and handled the same as a cache miss.
    Try
      oCodSconto = CType(clsSingletonCollection.Objects("CODICI_SCONTO", IdSconto.ToString), clsCodiceSconto)
    Catch ex As Exception

    End Try

    If oCodSconto Is Nothing = True Then
      Me.InitCodiceSconto(Connection)

      ' The instance itself is stored, not a copy. It is stored only when the query completed,
      ' and later edits to it reach every later constructor.
      If Me.lCaricato = True Then
        clsSingletonCollection.Objects("CODICI_SCONTO", IdSconto.ToString) = Me
      End If
    Else
      ' IdSconto was already set from the argument, so only the data fields are copied from the
      ' cached instance.
      Me.cDescr = oCodSconto.cDescr
      Me.nPerc = oCodSconto.nPerc
      Me.lFlagRighe = oCodSconto.lFlagRighe
      Me.dInizioValidita = oCodSconto.dInizioValidita
      Me.dFineValidita = oCodSconto.dFineValidita
      Me.cIdEvoDiscount = oCodSconto.cIdEvoDiscount
      Me.nQtaMin = oCodSconto.nQtaMin
      Me.nQtaScontata = oCodSconto.nQtaScontata
    End If

  End Sub

  ''' <summary>
  ''' Every error is swallowed. A failed query leaves the default field values and lCaricato False,
  ''' so the next constructor for the same id queries again.
  ''' </summary>
  Private Sub InitCodiceSconto(ByVal Connection As IConnection)
    Try
      Dim cSQL As String
      cSQL = "select descr, perc, nvl(flag_righe, 0) as flag_righe, inizio_validita, fine_validita, id_evo_discount, qta_min, qta_scontata" & _
             " from codici_sconto where idsconto = :pIDSCONTO"
      Dim oRS As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDSCONTO", Me.IdSconto))
      ' With no matching row the fields keep their defaults, yet lCaricato still becomes True, so
      ' an unknown id is cached with empty values.
      If oRS.EOF = False Then
        If oRS.Fields("descr").IsNull = False Then
          Me.Descr = oRS.Fields("descr").Value.ToString
        End If
        If oRS.Fields("perc").IsNull = False Then
          Me.Perc = CDec(oRS.Fields("perc").Value)
        End If
        If oRS.Fields("flag_righe").IsNull = False Then
          ' The query maps a null to 0 through nvl, so only a stored 1 gives True.
          Me.FlagRighe = (oRS.Fields("flag_righe").Value = 1)
        End If
        ' Each group has its own Try, so a failed conversion here still lets the quantity and id
        ' fields load.
        Try
          If oRS.Fields("inizio_validita").IsNull = False Then
            Me.dInizioValidita = CDate(oRS.Fields("inizio_validita").Value)
          Else
            Me.dInizioValidita = Nothing
          End If
          If oRS.Fields("fine_validita").IsNull = False Then
            Me.dFineValidita = CDate(oRS.Fields("fine_validita").Value)
          Else
            Me.dFineValidita = Nothing
          End If
        Catch ex As Exception
        End Try
        Try
          If oRS.Fields("id_evo_discount").IsNull = False Then
            Me.cIdEvoDiscount = oRS.Fields("id_evo_discount").Value.ToString
          Else
            Me.cIdEvoDiscount = ""
          End If
        Catch ex As Exception
        End Try
        Try
          If oRS.Fields("qta_min").IsNull = False Then
            Me.nQtaMin = CDec(oRS.Fields("qta_min").Value)
          Else
            Me.nQtaMin = 0
          End If
          If oRS.Fields("qta_scontata").IsNull = False Then
            Me.nQtaScontata = CDec(oRS.Fields("qta_scontata").Value)
          Else
            Me.nQtaScontata = 0
          End If
        Catch ex As Exception
        End Try
      End If
      oRS.Close()
      Me.lCaricato = True
    Catch ex As Exception
    End Try
  End Sub

  Public Sub New(ByVal IdSconto As Long, ByVal Descr As String, ByVal Perc As Decimal, ByVal FlagRighe As Boolean)
    Me.IdSconto = IdSconto
    Me.Descr = Descr
    Me.Perc = Perc
    Me.FlagRighe = FlagRighe
  End Sub

  ''' <summary>
  ''' The copy is built with the parameterless constructor, so it is not stored in the shared
  ''' collection, and edits to it do not reach the cached instance.
  ''' </summary>
  Public Function Clone() As clsCodiceSconto
    Return New clsCodiceSconto() With {.IdSconto = Me.IdSconto, .Descr = Me.Descr, .Perc = Me.Perc, .FlagRighe = Me.FlagRighe,
                                       .dInizioValidita = Me.dInizioValidita, .dFineValidita = Me.dFineValidita,
                                       .cIdEvoDiscount = Me.cIdEvoDiscount, .nQtaMin = Me.nQtaMin, .nQtaScontata = Me.nQtaScontata}
  End Function

  Public Property IdSconto() As Long
    Get
      Return Me.nIdSconto
    End Get
    Set(ByVal value As Long)
      Me.nIdSconto = value
    End Set
  End Property

  Public Property Descr() As String
    Get
      Return Me.cDescr
    End Get
    Set(ByVal value As String)
      Me.cDescr = value
    End Set
  End Property

  Public Property Perc() As Decimal
    Get
      Return Me.nPerc
    End Get
    Set(ByVal value As Decimal)
      Me.nPerc = value
    End Set
  End Property

  Public Property FlagRighe() As Boolean
    Get
      Return Me.lFlagRighe
    End Get
    Set(ByVal value As Boolean)
      Me.lFlagRighe = value
    End Set
  End Property

  Public Property InizioValidita() As Date
    Get
      Return Me.dInizioValidita
    End Get
    Set(ByVal value As Date)
      Me.dInizioValidita = value
    End Set
  End Property

  Public Property FineValidita() As Date
    Get
      Return Me.dFineValidita
    End Get
    Set(ByVal value As Date)
      Me.dFineValidita = value
    End Set
  End Property

  ''' <summary>
  ''' Takes the current time from the database server's sysdate, not the local clock. Any failure,
  ''' or an empty result, returns False.
  ''' </summary>
  Public Function IsValido(ByVal Connection As IConnection) As Boolean
    IsValido = False
    Try
      Dim oRecordSet As IRecordSet
      oRecordSet = Connection.ExecuteQuery("select sysdate as data_ora from dual")
      If oRecordSet.EOF = False Then
        IsValido = IsValido(CDate(oRecordSet.Fields("data_ora").Value))
      End If
      oRecordSet.Close()
    Catch ex As Exception
    End Try
  End Function

  ''' <summary>
  ''' With both bounds open the code is always valid. With only an end bound, the start comparison
  ''' against MinValue is always true. For example, an end of March 31 accepts March 31 at 00:00 but
  ''' rejects any later time that day.
  ''' </summary>
  Public Function IsValido(ByVal dSysdate As Date) As Boolean
    IsValido = False
    If Me.dInizioValidita = Nothing AndAlso Me.dFineValidita = Nothing Then
      IsValido = True
    ElseIf Me.dFineValidita = Nothing Then
      IsValido = (dSysdate >= dInizioValidita)
    Else
      IsValido = (dSysdate >= dInizioValidita AndAlso dSysdate <= dFineValidita)
    End If
  End Function

  Public Property QtaMin() As Decimal
    Get
      Return Me.nQtaMin
    End Get
    Set(ByVal value As Decimal)
      Me.nQtaMin = value
    End Set
  End Property

  Public Property QtaScontata() As Decimal
    Get
      Return Me.nQtaScontata
    End Get
    Set(ByVal value As Decimal)
      Me.nQtaScontata = value
    End Set
  End Property

  Public Property IdEvoDiscount() As String
    Get
      Return Me.cIdEvoDiscount
    End Get
    Set(ByVal value As String)
      Me.cIdEvoDiscount = value
    End Set
  End Property

  ''' <summary>
  ''' A positive QtaScontata selects quantity mode in all calculation methods. Any other value
  ''' selects percentage mode.
  ''' </summary>
  Public ReadOnly Property IsScontoInQuantita
    Get
      Return (Me.nQtaScontata > 0)
    End Get
  End Property

  ''' <summary>
  ''' Resolves the price list through the article's default indexed property, then delegates. A
  ''' failure there returns 0 and leaves nMaxPercentualeApplicabile at 0.
  ''' </summary>
  Public Function CalcTotaleScontoRigaDocumento(ByVal oArticolo As clsArticolo,
                                        ByVal IdTipolistino As Long, ByVal IdValuta As String,
                                        ByVal nQta As Decimal,
                                        ByRef nMaxPercentualeApplicabile As Decimal,
                                        ByVal lConsideraScontoApplicabile As Boolean) As Decimal
    CalcTotaleScontoRigaDocumento = 0
    nMaxPercentualeApplicabile = 0

    Try

      Dim oListino As clsListino = oArticolo(IdTipolistino, IdValuta, 0, Nothing)
      CalcTotaleScontoRigaDocumento = Me.CalcTotaleScontoRigaDocumento(oArticolo, oListino, nQta,
                                                                       nMaxPercentualeApplicabile,
                                                                       lConsideraScontoApplicabile)
    Catch ex As Exception
      CalcTotaleScontoRigaDocumento = 0
    End Try

  End Function

  ''' <summary>
  ''' The ByRef nMaxPercentualeApplicabile is reset to 0 first. It receives the capped percentage
  ''' only when a branch reaches it, so callers see 0 on any early exit or exception.
  ''' </summary>
  Public Function CalcTotaleScontoRigaDocumento(ByVal oArticolo As clsArticolo,
                                        ByVal oListino As clsListino, ByVal nQta As Decimal,
                                        ByRef nMaxPercentualeApplicabile As Decimal,
                                        ByVal lConsideraScontoApplicabile As Boolean) As Decimal
    CalcTotaleScontoRigaDocumento = 0
    nMaxPercentualeApplicabile = 0

    Try
      Dim nPercAppoggio As Decimal = oArticolo.GetPercFlagIdSconto(Me.IdSconto)
      ' When the article returns -2 for this code, the discount is computed only if
      ' lConsideraScontoApplicabile is set. In that case the percentage comes from GetPercIdSconto
      ' instead of GetPercMaxIdSconto.
      If nPercAppoggio <> -2 OrElse lConsideraScontoApplicabile = True Then
        If IsScontoInQuantita = True Then
          ' A QtaMin of zero makes the division throw, and the Catch below turns that into 0.
          If Me.QtaMin <= nQta AndAlso Me.QtaScontata > 0 AndAlso Math.Truncate(nQta / Me.QtaMin) > 0 Then
            Dim nMoltQta As Decimal = Math.Truncate(nQta / Me.QtaMin)
            If nMoltQta > 0 Then
              Dim nPerc As Decimal = oArticolo.GetPercMaxIdSconto(Me.IdSconto)
              If nPercAppoggio = -2 Then
                If lConsideraScontoApplicabile = True Then
                  nPerc = oArticolo.GetPercIdSconto(Me.IdSconto)
                End If
              End If
              Dim nPercMaxListinoConsentitaSuFullPrice As Decimal = oListino.GetMaxPercScontoListinoArticolo()
              nPerc = Math.Min(nPerc, nPercMaxListinoConsentitaSuFullPrice)
              ' Example: QtaMin 3, QtaScontata 1, nQta 7, Lordo 10, capped percentage 20. nMoltQta
              ' is 2, so nImporto is 20 and nImportoSconto is 10*7/100*20 = 14. The smaller value,
              ' 14, is returned without rounding.
              Dim nImporto As Decimal = oListino.Lordo * Me.QtaScontata * nMoltQta
              nMaxPercentualeApplicabile = nPerc
              If nPerc < 100 Then
                Dim nImportoSconto As Decimal = oListino.Lordo * nQta / 100 * nPerc
                If nImporto > nImportoSconto Then
                  CalcTotaleScontoRigaDocumento = nImportoSconto
                Else
                  CalcTotaleScontoRigaDocumento = nImporto
                End If
              Else
                CalcTotaleScontoRigaDocumento = nImporto
              End If
            End If
          End If
        Else
          ' Percentage mode. Both the article limit and the price-list maximum cap the percentage,
          ' and the code's own Perc is then capped by that result.
          Dim nPerc As Decimal = oArticolo.GetPercMaxIdSconto(Me.IdSconto)
          If nPercAppoggio = -2 Then
            If lConsideraScontoApplicabile = True Then
              nPerc = oArticolo.GetPercIdSconto(Me.IdSconto)
            End If
          End If
          Dim nPercMaxListinoConsentitaSuFullPrice As Decimal = oListino.GetMaxPercScontoListinoArticolo()
          nPerc = Math.Min(nPerc, nPercMaxListinoConsentitaSuFullPrice)
          nMaxPercentualeApplicabile = nPerc
          If nPerc > 0 Then
            ' Example: Lordo 10, nQta 3, Perc 15, capped nPerc 10 gives 10*3/100*10 = 3, rounded
            ' to the price list's Arrotondamento decimals.
            CalcTotaleScontoRigaDocumento = Math.Round(oListino.Lordo * nQta / 100 * Math.Min(Me.Perc, nPerc), CInt(oListino.Arrotondamento))
          End If
        End If
      End If
    Catch ex As Exception
      CalcTotaleScontoRigaDocumento = 0
    End Try

  End Function

  Public Function CalcTotaleScontoRigaDocumentoOverArticolo(ByVal oArticolo As clsArticolo,
                                        ByVal IdTipolistino As Long, ByVal IdValuta As String,
                                        ByVal nQta As Decimal) As Decimal
    CalcTotaleScontoRigaDocumentoOverArticolo = 0

    Try

      Dim oListino As clsListino = oArticolo(IdTipolistino, IdValuta, 0, Nothing)
      CalcTotaleScontoRigaDocumentoOverArticolo = Me.CalcTotaleScontoRigaDocumentoOverArticolo(oArticolo, oListino, nQta)
    Catch ex As Exception
      CalcTotaleScontoRigaDocumentoOverArticolo = 0
    End Try

  End Function

  ''' <summary>
  ''' Applies the code's own Perc or QtaScontata without any limit from the article or the price
  ''' list, and rounds in both modes. Any exception returns 0.
  ''' </summary>
  Public Function CalcTotaleScontoRigaDocumentoOverArticolo(ByVal oArticolo As clsArticolo,
                                        ByVal oListino As clsListino, ByVal nQta As Decimal) As Decimal
    CalcTotaleScontoRigaDocumentoOverArticolo = 0

    Try
      If IsScontoInQuantita = True Then
        If Me.QtaMin <= nQta AndAlso Me.QtaScontata > 0 AndAlso Math.Truncate(nQta / Me.QtaMin) > 0 Then
          Dim nMoltQta As Decimal = Math.Truncate(nQta / Me.QtaMin)
          If nMoltQta > 0 Then
            CalcTotaleScontoRigaDocumentoOverArticolo = Math.Round(oListino.Lordo * Me.QtaScontata * nMoltQta, CInt(oListino.Arrotondamento))
          End If
        End If
      Else
        CalcTotaleScontoRigaDocumentoOverArticolo = Math.Round(oListino.Lordo * nQta / 100 * Me.Perc, CInt(oListino.Arrotondamento))
      End If
    Catch ex As Exception
      CalcTotaleScontoRigaDocumentoOverArticolo = 0
    End Try

  End Function

  ''' <summary>
  ''' Example: QtaMin 3, QtaScontata 1, nQta 7 gives 2 free units. This method has no Try, so a
  ''' QtaMin of zero with a non-negative nQta throws to the caller.
  ''' </summary>
  Public Function CalcQtaScontataTotale(ByVal nQta As Decimal) As Decimal
    CalcQtaScontataTotale = 0

    If IsScontoInQuantita AndAlso Me.QtaMin <= nQta AndAlso Me.QtaScontata > 0 AndAlso Math.Truncate(nQta / Me.QtaMin) > 0 Then
      Dim nMoltQta As Decimal = Math.Truncate(nQta / Me.QtaMin)
      Return (Me.QtaScontata * nMoltQta)
    End If

  End Function

End Class
End Namespace
