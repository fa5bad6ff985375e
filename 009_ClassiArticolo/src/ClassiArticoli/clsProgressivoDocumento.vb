' Hands out and records per-year progressive numbers for documents. Counters are kept in
' PROGRESSIVI_DOCUMENTI by document type and year, and each document's number, year and reference
' are kept in CONTATORI_DOCUMENTI. InsertRifDocumento takes the next number through
' GetProgressivoDocumento, writes it for the document and, when no reference was supplied, builds
' one with CalcRifDocumento from an optional format. InsertRifDocumentoManuale does the same with
' a number chosen by the caller and moves the stored counter through SetProgressivoDocumento. The
' counter routines open and close their own transaction unless the caller says one is already
' running, and errors become default results instead of exceptions.
Imports Priradex.Data
Imports System.Text

Namespace ClassiArticoli
Public Class clsProgressivoDocumento

#Region "DECLARE"
#End Region
#Region "INIT"

  ''' <summary>
  ''' Only shared members are offered; the private constructor keeps callers from creating
  ''' instances.
  ''' </summary>
  Private Sub New()

  End Sub

#End Region
  ''' <summary>
  ''' Reads one value from PROPRIETA_GENERALI. The default comes back when no row matches, when
  ''' VALORE is null or when anything in the query throws.
  ''' </summary>
  Friend Shared Function GetProprietaGenerale(ByVal Connection As IConnection, _
                                ByVal Proprieta As String, _
                                ByVal DefaultValue As String) As String
    Dim cRet As String = DefaultValue
    Try
      Dim cSql As Object = "SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = :pPROPRIETA"
      Dim oRs As IRecordSet = Connection.ExecuteQuery(cSql, New clsParameters(":pPROPRIETA", Proprieta))
      If oRs.EOF = False Then
        If oRs.Fields("valore").IsNull = False Then
          cRet = oRs.Fields("valore").Value.ToString()
        End If
      End If
      oRs.Close()
    Catch ex As Exception
    End Try
    Return cRet
  End Function
  ''' <summary>
  ''' Predicts the next number without changing it: the stored counter plus one, or 1 when the
  ''' current year has no row or its counter is null or zero. A stored 7 gives 8. A thrown error
  ''' yields 0, the Long default, because nothing else is assigned.
  ''' </summary>
  Public Shared Function GetProgressivoDocumentoReadOnly(ByVal Connection As IConnection, _
                                  ByVal IdTipDoc As Long, _
                                  Optional ByVal IdTipDocOrg As Long = 0) As Long
    Try
      Dim cSql As String = ""
      Dim oRs As priradex.data.IRecordSet = Nothing

      ' Receipt reversals can share the numbering of the original document type. The redirect
      ' happens only for DocumentoScontrinoSTORNO with a positive original type, and only when the
      ' general property is exactly ABILITATO.
      If IdTipDoc = clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO AndAlso IdTipDocOrg > 0 Then
        If GetProprietaGenerale(Connection, "PRINT_PROG_STORNO_STESSO_TIPDOC", "DISABILITATO") = "ABILITATO" Then
          IdTipDoc = IdTipDocOrg
        End If
      End If

      cSql = "select"
      cSql = cSql & " contatore "
      cSql = cSql & " from"
      cSql = cSql & " progressivi_documenti"
      cSql = cSql & " where"
      cSql = cSql & " idtip_doc = " & IdTipDoc.ToString
      cSql = cSql & " and"
      ' The year comes from the database clock (sysdate), and FOR UPDATE locks the matched row in
      ' Oracle until the current transaction ends.
      cSql = cSql & " anno = to_number(to_char(sysdate,'YYYY'))"
      cSql = cSql & " for update"
      oRs = Connection.ExecuteQuery(cSql)
      If oRs.EOF = True OrElse oRs.Fields("contatore").IsNull = True OrElse oRs.Fields("contatore").Value = 0 Then
        GetProgressivoDocumentoReadOnly = 1
      Else
        GetProgressivoDocumentoReadOnly = oRs.Fields("contatore").Value + 1
      End If
      oRs.Close()

    Catch ex As Exception
    End Try
  End Function
  ''' <summary>
  ''' Takes the next number and stores it: an existing row for the type and current year is
  ''' incremented in SQL, otherwise a row is inserted with 1. The result is what ExecuteNonQuery
  ''' returns when asked for the contatore column. With TransactionInProgress False the method
  ''' begins and ends its own transaction and rolls it back on error; with True the caller owns
  ''' commit and rollback. A failure before the number is assigned returns 0, which
  ''' InsertRifDocumento treats as no number.
  ''' </summary>
  Public Shared Function GetProgressivoDocumento(ByVal Connection As IConnection, _
                                  ByVal IdTipDoc As Long, _
                                  Optional ByVal TransactionInProgress As Boolean = False, _
                                  Optional ByVal IdTipDocOrg As Long = 0) As Long
    Try
      Dim cSql As String = ""
      Dim oRs As priradex.data.IRecordSet
      Dim bNewRecord As Boolean = False

      If TransactionInProgress = False Then
        Connection.BeginTransaction()
      End If

      ' Same reversal redirect as in GetProgressivoDocumentoReadOnly, so the prediction and the
      ' real increment work on the same type's counter.
      If IdTipDoc = clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO AndAlso IdTipDocOrg > 0 Then
        If GetProprietaGenerale(Connection, "PRINT_PROG_STORNO_STESSO_TIPDOC", "DISABILITATO") = "ABILITATO" Then
          IdTipDoc = IdTipDocOrg
        End If
      End If
      cSql = "select"
      cSql = cSql & " contatore "
      cSql = cSql & " from"
      cSql = cSql & " progressivi_documenti"
      cSql = cSql & " where"
      cSql = cSql & " idtip_doc = " & IdTipDoc.ToString
      cSql = cSql & " and"
      cSql = cSql & " anno = to_number(to_char(sysdate,'YYYY'))"
      ' Locking the row first makes a concurrent caller on the same type and year wait until this
      ' transaction ends before it can lock the row in turn.
      cSql = cSql & " for update"
      oRs = Connection.ExecuteQuery(cSql)
      If oRs.EOF = True Then
        bNewRecord = True
      End If
      oRs.Close()

      If bNewRecord = True Then
        cSql = "insert into progressivi_documenti"
        cSql = cSql & " ("
        cSql = cSql & " idtip_doc,"
        cSql = cSql & " contatore"
        cSql = cSql & " )"
        cSql = cSql & " values"
        cSql = cSql & " ("
        cSql = cSql & " " & IdTipDoc.ToString & ","
        cSql = cSql & " 1"
        cSql = cSql & " )"
        GetProgressivoDocumento = Connection.ExecuteNonQuery(cSql, "contatore")
      Else
        cSql = "update progressivi_documenti"
        cSql = cSql & " set"
        cSql = cSql & " contatore = contatore + 1"
        cSql = cSql & " where"
        cSql = cSql & " idtip_doc = " & IdTipDoc.ToString
        cSql = cSql & " and"
        cSql = cSql & " anno = to_number(to_char(sysdate,'YYYY'))"
        GetProgressivoDocumento = Connection.ExecuteNonQuery(cSql, "contatore")
      End If

      If TransactionInProgress = False Then
        Connection.EndTransaction()
      End If

    Catch ex As Exception
      If TransactionInProgress = False Then
        Try
          Connection.RollBack()
        Catch
        End Try
      End If
    End Try
  End Function
  ''' <summary>
  ''' Forces the counter for the type and current year to Contatore, inserting the row when it is
  ''' missing. Transaction handling, the reversal redirect and error handling match
  ''' GetProgressivoDocumento, but here the transaction flag is the second parameter and is not
  ''' optional.
  ''' </summary>
  Public Shared Function SetProgressivoDocumento(ByVal Connection As IConnection, _
                                    ByVal TransactionInProgres As Boolean, _
                                    ByVal IdTipDoc As Long, _
                                    ByVal Contatore As Long, _
                                    Optional ByVal IdTipDocOrg As Long = 0) As Long

    Try
      Dim cSql As String = ""
      Dim oRs As priradex.data.IRecordSet
      Dim bNewRecord As Boolean = False

      If TransactionInProgres = False Then
        Connection.BeginTransaction()
      End If

      If IdTipDoc = clsDocumento.DefTipiDocumento.DocumentoScontrinoSTORNO AndAlso IdTipDocOrg > 0 Then
        If GetProprietaGenerale(Connection, "PRINT_PROG_STORNO_STESSO_TIPDOC", "DISABILITATO") = "ABILITATO" Then
          IdTipDoc = IdTipDocOrg
        End If
      End If

      cSql = "select"
      cSql = cSql & " contatore "
      cSql = cSql & " from"
      cSql = cSql & " progressivi_documenti"
      cSql = cSql & " where"
      cSql = cSql & " idtip_doc = " & IdTipDoc.ToString
      cSql = cSql & " and"
      cSql = cSql & " anno = to_number(to_char(sysdate,'YYYY'))"
      cSql = cSql & " for update"
      oRs = Connection.ExecuteQuery(cSql)
      If oRs.EOF = True Then
        bNewRecord = True
      End If
      oRs.Close()

      If bNewRecord = True Then
        cSql = "insert into progressivi_documenti"
        cSql = cSql & " ("
        cSql = cSql & " idtip_doc,"
        cSql = cSql & " contatore"
        cSql = cSql & " )"
        cSql = cSql & " values"
        cSql = cSql & " ("
        cSql = cSql & " " & IdTipDoc.ToString & ","
        cSql = cSql & " " & Contatore.ToString
        cSql = cSql & " )"
        SetProgressivoDocumento = Connection.ExecuteNonQuery(cSql, "contatore")
      Else
        cSql = "update progressivi_documenti"
        cSql = cSql & " set"
        ' The value is written as given, so a smaller Contatore also lowers the stored counter;
        ' InsertRifDocumentoManuale calls this only when the manual number is not behind.
        cSql = cSql & " contatore = " & Contatore.ToString
        cSql = cSql & " where"
        cSql = cSql & " idtip_doc = " & IdTipDoc.ToString
        cSql = cSql & " and"
        cSql = cSql & " anno = to_number(to_char(sysdate,'YYYY'))"
        SetProgressivoDocumento = Connection.ExecuteNonQuery(cSql, "contatore")
      End If


      If TransactionInProgres = False Then
        Connection.EndTransaction()
      End If

    Catch ex As Exception
      If TransactionInProgres = False Then
        Try
          Connection.RollBack()
        Catch
        End Try
      End If
    End Try
  End Function
  ''' <summary>
  ''' Builds a document reference from the format stored for the type in
  ''' PROGRESSIVI_DOCUMENTI_FORMATO. An empty string comes back when that table is absent, when the
  ''' type has no non-null format, when the format is blank or when a query fails.
  ''' </summary>
  Public Shared Function CalcRifDocumento(ByVal Connection As IConnection, _
                                    ByVal IdTipDoc As Long, _
                                    ByVal IdDoc As Long, _
                                    ByVal Anno As Long, _
                                    ByVal Contatore As Long) As String
    CalcRifDocumento = ""
    Try
      Dim cFormato As String = ""
      Dim oSQL As New StringBuilder
      'controllo se è attivata la gestione avanzata, quindi esiste la tabella PROGRESSIVI_DOCUMENTI_FORMATO, ed in tal caso eseguo il codice
      oSQL.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'PROGRESSIVI_DOCUMENTI_FORMATO'")
      Dim oRs As priradex.data.IRecordSet = Connection.ExecuteQuery(oSQL.ToString)
      Dim blnGestioneAvanzata As Boolean = False
      If oRs.EOF = False Then
        blnGestioneAvanzata = True
      End If
      oRs.Close()
      If blnGestioneAvanzata = True Then
        oSQL = New StringBuilder
        oSQL.Append("SELECT FORMATO FROM PROGRESSIVI_DOCUMENTI_FORMATO WHERE IDTIP_DOC = :pIDTIP_DOC AND FORMATO IS NOT NULL")
        oRs = Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDTIP_DOC", IdTipDoc))
        If oRs.EOF = False Then
          cFormato = oRs.Fields("FORMATO").Value.ToString
        End If
        oRs.Close()
        If cFormato.Trim <> "" Then
          'ciclo fra tutti i placeholders generando il riferimento formattato
          Do While cFormato.Contains("{") AndAlso cFormato.Contains("}")
            Dim cTmp As String = cFormato
            If cFormato.Contains("{YY}") Then
              ' {YY} takes the two characters from index 2 of the year, that is, the last two
              ' digits of a four-digit year. A shorter year makes Substring throw, and the whole
              ' reference becomes empty.
              cFormato = cFormato.Replace("{YY}", Anno.ToString.Substring(2, 2))
            ElseIf cFormato.Contains("{YYYY}") Then
              cFormato = cFormato.Replace("{YYYY}", Anno.ToString)
            ElseIf cFormato.Contains("{n}") Then
              cFormato = cFormato.Replace("{n}", Contatore.ToString)
            ElseIf cFormato.Contains("{N") AndAlso cFormato.Contains("N}") Then
              ' A run of N letters between braces pads the counter with zeros to that many digits.
              ' Tracing FT/{NNNN} with counter 42: start index 3, end index 8 (the closing brace),
              ' length 8 - 3 - 1 = 4, pattern 0000, result FT/0042. Only the first such group is
              ' handled per pass.
              Dim nStartIndex As Integer = cFormato.IndexOf("{N")
              Dim nEndIndex As Integer = cFormato.IndexOf("N}") + 1
              Dim nLength As Integer = nEndIndex - nStartIndex - 1
              If nStartIndex = 0 Then
                If nEndIndex = cFormato.Length - 1 Then
                  cFormato = Contatore.ToString("0".PadRight(nLength, "0"))
                Else
                  cFormato = Contatore.ToString("0".PadRight(nLength, "0")) & cFormato.Substring(nEndIndex + 1)
                End If
              Else
                If nEndIndex = cFormato.Length - 1 Then
                  cFormato = cFormato.Substring(0, nStartIndex) & Contatore.ToString("0".PadRight(nLength, "0"))
                Else
                  cFormato = cFormato.Substring(0, nStartIndex) & Contatore.ToString("0".PadRight(nLength, "0")) & cFormato.Substring(nEndIndex + 1)
                End If
              End If
            End If
            If cTmp = cFormato Then
              Exit Do
            End If
          Loop
          Return cFormato
        End If
      End If
    Catch ex As Exception
    End Try
    Return ""
  End Function
  ''' <summary>
  ''' Gives a document its next progressive number and records it. On a positive counter a
  ''' CONTATORI_DOCUMENTI row is inserted and the year comes back through Anno. The reference is the
  ''' non-blank one passed in cRiferimento or, failing that, the one from CalcRifDocumento. A zero
  ''' counter leaves the function without assigning a result, so it returns False; an error during
  ''' the insert or update also returns False.
  ''' </summary>
  Public Shared Function InsertRifDocumento(ByVal Connection As IConnection, ByVal IdTipDoc As Long, ByVal IdDoc As Long, _
    ByRef Anno As Long, ByRef Contatore As Long, ByRef cRiferimento As String, Optional ByVal TransactionInProgess As Boolean = False, _
    Optional ByVal IdTipDocOrg As Long = 0) As Boolean
    'innanzitutto salvo il riferimento eventualmente passato come parametro
    Dim cSaveRiferimento As String = cRiferimento
    cRiferimento = ""
    'eventualmente recupero il riferimento passato come parametro
    If cSaveRiferimento.Trim <> "" Then
      cRiferimento = cSaveRiferimento
    End If

    'recupero il contatore
    Contatore = GetProgressivoDocumento(Connection, IdTipDoc, TransactionInProgess, IdTipDocOrg)

    'inserico il record se contatore>0
    If Contatore > 0 Then
      Try
        Dim cSql As String = ""

        cSql = "insert into contatori_documenti"
        cSql = cSql & " ("
        cSql = cSql & " iddoc,"
        cSql = cSql & " contatore"
        cSql = cSql & " )"
        cSql = cSql & " values"
        cSql = cSql & " ("
        cSql = cSql & " " & IdDoc.ToString & ","
        cSql = cSql & " " & Contatore.ToString
        cSql = cSql & " )"
        ' Anno takes what ExecuteNonQuery returns when asked for the ANNO column; the insert
        ' itself supplies only iddoc and contatore.
        Anno = Connection.ExecuteNonQuery(cSql, "ANNO")

        'eventualmente calcolo il riferimento
        If cSaveRiferimento.Trim = "" Then
          cRiferimento = CalcRifDocumento(Connection, IdTipDoc, IdDoc, Anno, Contatore)
        End If

        If cRiferimento.Trim <> "" Then
          'aggiorno il riferimento del documento
          cSql = "UPDATE CONTATORI_DOCUMENTI SET RIFERIMENTO = :pRIFERIMENTO WHERE IDDOC = :pIDDOC"
          Dim oPar As clsParameters = New clsParameters()
          oPar.Add(":pIDDOC", IdDoc)
          oPar.Add(":pRIFERIMENTO", cRiferimento)
          Connection.ExecuteNonQuery(cSql, oPar)
        End If
        ' Outside a caller's transaction the work is committed here with a plain COMMIT statement.
        If TransactionInProgess = False Then
          Connection.ExecuteNonQuery("COMMIT")
        End If
        Return True
      Catch ex As Exception
        Return False
      End Try
    End If

  End Function
  ''' <summary>
  ''' Records a number chosen by the caller instead of taking the next one. A positive nIdTipDocOrg
  ''' replaces the type outright, without the reversal check, and that type drives the prediction,
  ''' the format and the counter update. The reference is always recomputed, overwriting
  ''' cRiferimento even when empty. A Contatore of 0 or less returns False without writing anything.
  ''' </summary>
  Public Shared Function InsertRifDocumentoManuale(ByVal Connection As IConnection, _
                                                ByVal TransactionInProgres As Boolean, _
                                                ByVal IdTipDoc As Long, _
                                                ByVal IdDoc As Long, _
                                                ByRef Anno As Long, _
                                                ByVal Contatore As Long, _
                                                ByRef cRiferimento As String, _
                                                ByVal nIdTipDocOrg As Long) As Boolean

    If nIdTipDocOrg > 0 Then
      IdTipDoc = nIdTipDocOrg
    End If
    ' Read before the insert, so the comparison below uses the next value as it stood before this
    ' document.
    Dim nContatoreLettoDaTabella As Long = GetProgressivoDocumentoReadOnly(Connection, IdTipDoc, 0)
    If Contatore > 0 Then
      Try
        Dim cSql As String = ""

        cSql = "insert into contatori_documenti"
        cSql = cSql & " ("
        cSql = cSql & " iddoc,"
        cSql = cSql & " contatore"
        cSql = cSql & " )"
        cSql = cSql & " values"
        cSql = cSql & " ("
        cSql = cSql & " " & IdDoc.ToString & ","
        cSql = cSql & " " & Contatore.ToString
        cSql = cSql & " )"
        Anno = Connection.ExecuteNonQuery(cSql, "ANNO")

        cRiferimento = CalcRifDocumento(Connection, IdTipDoc, IdDoc, Anno, Contatore)
        If cRiferimento.Trim <> "" Then
          'aggiorno il riferimento del documento
          cSql = "UPDATE CONTATORI_DOCUMENTI SET RIFERIMENTO = :pRIFERIMENTO WHERE IDDOC = :pIDDOC"
          Dim oPar As clsParameters = New clsParameters()
          oPar.Add(":pIDDOC", IdDoc)
          oPar.Add(":pRIFERIMENTO", cRiferimento)
          Connection.ExecuteNonQuery(cSql, oPar)
        End If
        ' The stored counter is raised only when the manual one is at or beyond the next value. With
        ' stored 10 (read 11), a manual 15 sets it to 15 and a manual 8 leaves it unchanged.
        If nContatoreLettoDaTabella <= Contatore Then
          'aggiorno il progressivo nella tabella PROGRESSIVI_DOCUMENTI
          SetProgressivoDocumento(Connection, TransactionInProgres, IdTipDoc, Contatore, 0)
        End If

        If TransactionInProgres = False Then
          Connection.ExecuteNonQuery("COMMIT")
        End If
        Return True
      Catch ex As Exception
        Return False
      End Try
    End If
  End Function
  ''' <summary>
  ''' Reads back the year, number and reference stored for a document. Returns True only when a row
  ''' exists with both anno and contatore set; otherwise Anno and Contatore keep the caller's
  ''' values. The reference stays empty on a miss or a null RIFERIMENTO.
  ''' </summary>
  Public Shared Function RecoverAnnoProgressivoDocumento(ByVal Connection As IConnection, _
                                                 ByVal IdTipDoc As Long, _
                                                 ByVal IdDoc As Long, _
                                                 ByRef Anno As Long, _
                                                 ByRef Contatore As Long, _
                                                 ByRef cRifDocumento As String) As Boolean
    RecoverAnnoProgressivoDocumento = False
    cRifDocumento = ""

    Try
      Dim cSql As String = ""
      Dim oRs As priradex.data.IRecordSet = Nothing

      cSql = "select * from contatori_documenti where "
      cSql = cSql & " iddoc = " & IdDoc.ToString

      oRs = Connection.ExecuteQuery(cSql)
      RecoverAnnoProgressivoDocumento = Not oRs.EOF

      If RecoverAnnoProgressivoDocumento = True Then

        RecoverAnnoProgressivoDocumento = False
        If oRs.Fields("anno").IsNull = False AndAlso oRs.Fields("contatore").IsNull = False Then

          RecoverAnnoProgressivoDocumento = True

          Anno = oRs.Fields("anno").Value
          Contatore = oRs.Fields("contatore").Value

          If oRs.Fields("RIFERIMENTO").IsNull = False Then
            cRifDocumento = oRs.Fields("RIFERIMENTO").Value.ToString
          End If

        End If

      End If

      oRs.Close()

    Catch ex As Exception
    End Try

  End Function

End Class
End Namespace
