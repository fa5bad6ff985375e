' Builds the allowed combinations of variant articles for one category and article pair, and
' rewrites them into COMBINAZIONI_VARIANTI. Shared SortedList buffers hold each variant's category
' and the combinations already computed for a set of variant ids, and these buffers persist for
' the life of the process. The constructors fill the category buffer.
' CheckCreateCombinazioniVariantiSingolo reads the global enable flag, loads the variants, filters
' the candidate strings from clsSymbNumber.GetList by a per-category count limit, then deletes and
' re-inserts the table rows.
Imports System.Collections.Generic
Imports Priradex.Data
Imports ClassiInterfaccia.ClassiWEB

Namespace ClassiArticoli
Public Class clsItemVarianteCombinazioni

  Public IdCategoria As Long
  Public IdVariante As Long

  ''' <summary>
  ''' Keyed by variant id with the category id as value. Entries are only added here and never
  ''' replaced.
  ''' </summary>
  Public Shared BufferCategorieDelleVarianti As New SortedList
  Public Shared BufferCombinazioni As New SortedList

  Public Sub New()

  End Sub

  ''' <summary>
  ''' A cache hit skips the database entirely.
  ''' </summary>
  Public Sub New(ByVal IdVariante As Long, ByVal oConncetion As IConnection)
    Me.IdVariante = IdVariante
    IdCategoria = 0

    If BufferCategorieDelleVarianti.ContainsKey(IdVariante) = True Then
      IdCategoria = CLng(BufferCategorieDelleVarianti(IdVariante))
    Else
      Try
        Dim cSQL As String

        cSQL = "select IDCATEGORIA from ARTICOLI where IDARTICOLO = :pIDARTICOLO"
        Dim oRS As IRecordSet
        oRS = oConncetion.ExecuteQuery(cSQL, New clsParameters(":pIDARTICOLO", IdVariante))
        If oRS.EOF = False AndAlso oRS.Fields("idcategoria").IsNull = False Then
          IdCategoria = CLng(oRS.Fields("idcategoria").Value)
        End If
        ' A category of 0 is cached when no row or a null is found. If the query throws, nothing
        ' is cached and IdCategoria stays 0.
        BufferCategorieDelleVarianti.Add(Me.IdVariante, IdCategoria)
        oRS.Close()
      Catch ex As Exception

      End Try
    End If
  End Sub

  ''' <summary>
  ''' Seeds the cache without overwriting an existing entry, so the first category recorded for a
  ''' variant wins.
  ''' </summary>
  Public Sub New(ByVal IdVariante As Long, ByVal IdCategoria As Long)
    Me.IdVariante = IdVariante
    Me.IdCategoria = IdCategoria

    If BufferCategorieDelleVarianti.ContainsKey(IdVariante) = False Then
      BufferCategorieDelleVarianti.Add(Me.IdVariante, Me.IdCategoria)
    End If
  End Sub

  ''' <summary>
  ''' Returns True only for the exact value ABILITATO, and False on a missing row, a null value or
  ''' any error.
  ''' </summary>
  Public Shared Function CheckCreaCombinazioniVarianti(ByVal oConnection As IConnection) As Boolean
    CheckCreaCombinazioniVarianti = False

    Try
      Dim cSQL As String

      cSQL = "select valore from proprieta_generali where proprieta = 'CREA_COMB_VARIANTI'"

      Dim oRS As IRecordSet
      oRS = oConnection.ExecuteQuery(cSQL)
      If oRS.EOF = False AndAlso oRS.Fields("valore").IsNull = False Then
        CheckCreaCombinazioniVarianti = (oRS.Fields("valore").Value.ToString = "ABILITATO")
      End If
      oRS.Close()
    Catch ex As Exception
      CheckCreaCombinazioniVarianti = False
    End Try
  End Function

  ''' <summary>
  ''' Returns an empty list when the flag is disabled. Any exception also stops the work silently
  ''' and returns whatever has been built so far.
  ''' </summary>
  Public Shared Function CheckCreateCombinazioniVariantiSingolo(ByVal oConnection As IConnection, ByVal IdCategoria As Long, ByVal IdArticolo As Long) As SortedList

    Dim SL_Result As New SortedList
    Dim SL As New SortedList
    Dim IdMaxVarianteInCombinazione As Long = 0
    Dim IdMaxQtaTotaleCombinazione As Long = 0

    If CheckCreaCombinazioniVarianti(oConnection) = True Then

      Try
        Dim cSorgenteVarianti As String
        Dim cSQL As String
        Dim cBufferStringKey As String
        Dim SLBufferVarianti As SortedList

        cSQL = "select AV.IDVARIANTE, A.IDCATEGORIA" & _
                   " from ARTICOLI_VARIANTI AV, ARTICOLI A" & _
                   " where NVL(AV.IDCATEGORIA, 0) = :pIDCATEGORIA AND NVL(AV.IDARTICOLO, 0) = :pIDARTICOLO and NVL(AV.IDVARIANTE, 0) > 0 and AV.IDVARIANTE = A.IDARTICOLO" & _
                   " order by AV.IDVARIANTE"
        Dim oRS As IRecordSet
        Dim oPars As New clsParameters
        oPars.Add(":pIDCATEGORIA", IdCategoria)
        oPars.Add(":pIDARTICOLO", IdArticolo)
        oRS = oConnection.ExecuteQuery(cSQL, oPars)

        With oRS
          Do Until .EOF
            ' Variants are keyed 0, 1, 2 in IDVARIANTE order, and these keys are what the alphabet
            ' positions later index into.
            SL.Add(SL.Count, New clsItemVarianteCombinazioni(Long.Parse(.Fields("idvariante").Value.ToString), Long.Parse(.Fields("idcategoria").Value.ToString)))
            .MoveNext()
          Loop
          .Close()

          Dim cPrefix_IdVariante As String = ""
          Dim oItemVariante As clsItemVarianteCombinazioni
          For Each Item As DictionaryEntry In SL
            oItemVariante = CType(Item.Value, clsItemVarianteCombinazioni)

            ' Example: variants 12 and 34 give the key _12_34.
            cPrefix_IdVariante = cPrefix_IdVariante & "_" & oItemVariante.IdVariante.ToString.Trim
          Next

          ' The cache key depends only on the variant ids. Two category and article pairs with the
          ' same variants reuse one result, even if their quantity limits differ.
          If BufferCombinazioni.ContainsKey(cPrefix_IdVariante) = True Then
            SL_Result = CType(BufferCombinazioni(cPrefix_IdVariante), SortedList)
          Else

            cSQL = "select nvl(QTA_MINIMA, 0) as QTA_MINIMA, nvl(QTA_MASSIMA, 0) as QTA_MASSIMA" & _
                   " from MOD_ARTICOLO_VARIANTI_VENDITA" & _
                   " where NVL(IDCATEGORIA, 0) = :pIDCATEGORIA AND NVL(IDARTICOLO, 0) = :pIDARTICOLO"
            oPars = New clsParameters()
            oPars.Add(":pIDCATEGORIA", IdCategoria)
            oPars.Add(":pIDARTICOLO", IdArticolo)
            oRS = oConnection.ExecuteQuery(cSQL, oPars)
            If oRS.EOF = False Then
              ' QTA_MINIMA is used as the maximum number of variants allowed from one category in
              ' a combination. QTA_MASSIMA is passed to GetList as its size argument.
              IdMaxVarianteInCombinazione = CLng(oRS.Fields("qta_minima").Value)
              IdMaxQtaTotaleCombinazione = CLng(oRS.Fields("qta_massima").Value)
            End If
            oRS.Close()

            ' With no limits row, or a zero QTA_MASSIMA, no combinations are produced, and an
            ' empty list is cached.
            If SL.Count > 0 AndAlso IdMaxQtaTotaleCombinazione > 0 Then
              Dim SN_SorgenteVarianti As clsSymbNumber
              ' Each variant gets one symbol by position. More than 36 variants makes Substring
              ' throw, so no table rows are touched.
              cSorgenteVarianti = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789".Substring(0, SL.Count)
              SN_SorgenteVarianti = New clsSymbNumber(cSorgenteVarianti)

              For Each Item As DictionaryEntry In clsSymbNumber.GetList(SN_SorgenteVarianti, CInt(IdMaxQtaTotaleCombinazione), True, True)
                cBufferStringKey = Item.Value.ToString
                SLBufferVarianti = New SortedList()
                Dim lItemOk As Boolean = True
                For Each ItemKey As Char In cBufferStringKey
                  ' The position of the character in Alpha is used as the key into SL, which
                  ' relies on Alpha keeping the order of cSorgenteVarianti.
                  Dim IdVariante As Integer = SN_SorgenteVarianti.Alpha.IndexOfValue(ItemKey.ToString)
                  oItemVariante = CType(SL(IdVariante), clsItemVarianteCombinazioni)
                  If SLBufferVarianti.ContainsKey(oItemVariante.IdCategoria) = False Then
                    SLBufferVarianti.Add(oItemVariante.IdCategoria, 1)
                  Else
                    SLBufferVarianti(oItemVariante.IdCategoria) = CLng(SLBufferVarianti(oItemVariante.IdCategoria)) + 1
                  End If

                  ' Example: with QTA_MINIMA 1, a candidate naming two variants of category 5
                  ' reaches a count of 2 and is rejected.
                  If SLBufferVarianti(oItemVariante.IdCategoria) > IdMaxVarianteInCombinazione Then
                    lItemOk = False
                    Exit For
                  End If
                Next

                If lItemOk = True Then
                  ' Accepted combinations are numbered from 1. Each one holds its variants keyed
                  ' from 1 in the order of the candidate string.
                  SL_Result.Add(SL_Result.Count + 1, New SortedList())
                  For Each ItemKey As Char In cBufferStringKey
                    Dim IdVariante As Integer = SN_SorgenteVarianti.Alpha.IndexOfValue(ItemKey.ToString)
                    oItemVariante = CType(SL(IdVariante), clsItemVarianteCombinazioni)
                    CType(SL_Result(SL_Result.Count), SortedList).Add(CType(SL_Result(SL_Result.Count), SortedList).Count + 1, oItemVariante)
                  Next
                End If
              Next
            End If

            BufferCombinazioni.Add(cPrefix_IdVariante, SL_Result)
          End If

          '----------------------------------------
          ' Popolo tabella delle combinazioni
          '----------------------------------------
          cSQL = "delete from COMBINAZIONI_VARIANTI where NVL(IDCATEGORIA, 0) = :pIDCATEGORIA AND NVL(IDARTICOLO, 0) = :pIDARTICOLO"
          oPars = New clsParameters()
          oPars.Add(":pIDCATEGORIA", IdCategoria)
          oPars.Add(":pIDARTICOLO", IdArticolo)
          ' The delete runs even when the result is empty, so existing rows for the pair are
          ' cleared in that case too.
          oConnection.ExecuteNonQuery(cSQL, oPars, False)


          If SL_Result.Count > 0 Then
            For Each Item As DictionaryEntry In SL_Result
              Dim IdCombinazione As Long = CLng(Item.Key)
              For Each ItemVariante As DictionaryEntry In CType(Item.Value, SortedList)
                Dim oItem As clsItemVarianteCombinazioni = CType(ItemVariante.Value, clsItemVarianteCombinazioni)
                cSQL = "insert into  COMBINAZIONI_VARIANTI (IDCATEGORIA, IDARTICOLO, IDCOMBINAZIONE, IDVARIANTE) values (:pIDCATEGORIA, :pIDARTICOLO, :pIDCOMBINAZIONE, :pIDVARIANTE)"
                oPars = New clsParameters()
                oPars.Add(":pIDCATEGORIA", IdCategoria)
                oPars.Add(":pIDARTICOLO", IdArticolo)
                oPars.Add(":pIDCOMBINAZIONE", IdCombinazione)
                oPars.Add(":pIDVARIANTE", oItem.IdVariante)
                oConnection.ExecuteNonQuery(cSQL, oPars, False)
              Next
            Next
          End If

        End With

      Catch ex As Exception

      End Try

    End If

    ' Returns the same cached SortedList instance that BufferCombinazioni holds, so changes made
    ' by a caller alter the cached result.
    Return SL_Result


  End Function

End Class
End Namespace
