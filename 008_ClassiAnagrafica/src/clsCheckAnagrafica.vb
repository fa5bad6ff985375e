' Collects the identity, address and email fields of one anagrafica record into public fields.
' They can come from explicit values, from a clsAnagrafica object, or from a database row read by
' id. Valid, Diff and Reference are meant to hold a check's result, but the code shown leaves them
' at their defaults. Two shared helpers work on a document instead: one runs the
' P_EF_EXPORT_DOCUMENTO stored procedure and returns its output id, the other sets STATO_DOCUMENTO
' on the document's EXP_EF_DOCUMENTI row. All three shared methods swallow exceptions and return
' Nothing, 0 or False.
Imports Priradex.Data

Public Class clsCheckAnagrafica

    ''' <summary>
    ''' Integer values written to STATO_DOCUMENTO by ExpEFDocumentoSetStato; for example DEFINITIVO
    ''' stores 20 and ANNULLATO stores -20.
    ''' </summary>
    Public Enum defEF_Stato_Documento
        INSERITO = 0
        DEFINITIVO = 20
        CANCELLATO = -10
        ANNULLATO = -20
    End Enum

    Public IdAnagrafica As Long = 0
    Public IdNazione As String = ""
    Public Nome As String = ""
    Public Cognome As String = ""
    Public CodiceFiscale As String = ""
    Public RagioneSociale As String = ""
    Public PartitaIva As String = ""
    Public Indirizzo As String = ""
    Public Civico As String = ""
    Public Localita As String = ""
    Public Cap As String = ""
    Public Provincia As String = ""
    ''' <summary>
    ''' Only the explicit-value constructor sets Codice; the clsAnagrafica constructor and
    ''' GetCheckanagraficaFromId always leave it "".
    ''' </summary>
    Public Codice As String = ""    'SDI
    Public Email As String = ""

    'Risultato Check
    Public Valid As Boolean = False
    ''' <summary>
    ''' Created empty for each instance; nothing in this class adds to Diff or Reference.
    ''' </summary>
    Public Diff As New List(Of String)
    Public Reference As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Arguments are copied as given, with no trimming or null replacement, so a Nothing argument
    ''' stays Nothing.
    ''' </summary>
    Public Sub New(ByVal idAnagrafica As Long, _
                    ByVal idNazione As String, _
                    ByVal nome As String, _
                    ByVal cognome As String, _
                    ByVal codiceFiscale As String, _
                    ByVal ragioneSociale As String, _
                    ByVal partitaIva As String, _
                    ByVal indirizzo As String, _
                    ByVal civico As String, _
                    ByVal localita As String, _
                    ByVal cap As String, _
                    ByVal provincia As String, _
                    ByVal codice As String, _
                    ByVal email As String)

        Me.IdAnagrafica = idAnagrafica
        Me.IdNazione = idNazione
        Me.Nome = nome
        Me.Cognome = cognome
        Me.CodiceFiscale = codiceFiscale
        Me.RagioneSociale = ragioneSociale
        Me.PartitaIva = partitaIva
        Me.Indirizzo = indirizzo
        Me.Civico = civico
        Me.Localita = localita
        Me.Cap = cap
        Me.Provincia = provincia
        Me.Codice = codice
        Me.Email = email

    End Sub

    ''' <summary>
    ''' Maps members whose names differ (IdNaz, CodFisc, RagSoc, Prov). A Nothing argument throws at
    ''' the first read, which is outside the Try.
    ''' </summary>
    Public Sub New(ByVal oAnagrafica As ClassiArticolo.ClassiArticoli.clsAnagrafica)
        Me.IdAnagrafica = oAnagrafica.IdAnagrafica
        Me.IdNazione = oAnagrafica.IdNaz
        Me.Nome = oAnagrafica.Nome
        Me.Cognome = oAnagrafica.Cognome
        Me.CodiceFiscale = oAnagrafica.CodFisc
        Me.RagioneSociale = oAnagrafica.RagSoc
        Me.PartitaIva = oAnagrafica.PartitaIVA
        Me.Indirizzo = oAnagrafica.Indirizzo
        Me.Civico = oAnagrafica.Civico
        Me.Localita = oAnagrafica.Localita
        Me.Cap = oAnagrafica.Cap
        Me.Provincia = oAnagrafica.Prov
        Me.Codice = ""
        ' Email is read through its Address member; a Nothing email or any exception while reading
        ' it gives "".
        Try
            If oAnagrafica.Email Is Nothing Then
                Me.Email = ""
            Else
                Me.Email = oAnagrafica.Email.Address
            End If
        Catch ex As Exception
            Me.Email = ""
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when no row matches or any step throws. The id is passed as the bind
    ''' parameter :pIDANAGRAFICA rather than formatted into the text.
    ''' </summary>
    Public Shared Function GetCheckanagraficaFromId(ByVal Connection As IConnection, ByVal IdAnagrafica As Long) As clsCheckAnagrafica
        Dim obj As clsCheckAnagrafica = Nothing

        Dim sb As New System.Text.StringBuilder
        Try
            sb.Append(" SELECT")
            sb.Append(" IDANAGRAFICA,")
            sb.Append(" IDNAZ,")
            sb.Append(" PARTITA_IVA,")
            sb.Append(" RAG_SOC,")
            sb.Append(" COD_FISC,")
            sb.Append(" NOME,")
            sb.Append(" COGNOME,")
            sb.Append(" INDIRIZZO,")
            sb.Append(" CIVICO,")
            sb.Append(" LOCALITA,")
            sb.Append(" CAP,")
            sb.Append(" PROV, ")
            sb.Append(" EMAIL ")
            sb.Append(" FROM ")
            sb.Append(" ANAGRAFICA")
            sb.Append(" WHERE IDANAGRAFICA = :pIDANAGRAFICA")

            Dim oRecordset As IRecordSet
            oRecordset = Connection.ExecuteQuery(sb.ToString, _
                                                 New clsParameters(":pIDANAGRAFICA", IdAnagrafica))
            If Not oRecordset.EOF Then
                ' Each IIf maps a null column to ""; IIf evaluates both branches, so the Value
                ' read runs for every column, null or not.
                obj = New clsCheckAnagrafica(IdAnagrafica, _
                                             IIf(oRecordset.Fields("IDNAZ").IsNull, "", oRecordset.Fields("IDNAZ").Value.ToString), _
                                             IIf(oRecordset.Fields("NOME").IsNull, "", oRecordset.Fields("NOME").Value.ToString), _
                                             IIf(oRecordset.Fields("COGNOME").IsNull, "", oRecordset.Fields("COGNOME").Value.ToString), _
                                             IIf(oRecordset.Fields("COD_FISC").IsNull, "", oRecordset.Fields("COD_FISC").Value.ToString), _
                                             IIf(oRecordset.Fields("RAG_SOC").IsNull, "", oRecordset.Fields("RAG_SOC").Value.ToString), _
                                             IIf(oRecordset.Fields("PARTITA_IVA").IsNull, "", oRecordset.Fields("PARTITA_IVA").Value.ToString), _
                                             IIf(oRecordset.Fields("INDIRIZZO").IsNull, "", oRecordset.Fields("INDIRIZZO").Value.ToString), _
                                             IIf(oRecordset.Fields("CIVICO").IsNull, "", oRecordset.Fields("CIVICO").Value.ToString), _
                                             IIf(oRecordset.Fields("LOCALITA").IsNull, "", oRecordset.Fields("LOCALITA").Value.ToString), _
                                             IIf(oRecordset.Fields("CAP").IsNull, "", oRecordset.Fields("CAP").Value.ToString), _
                                             IIf(oRecordset.Fields("PROV").IsNull, "", oRecordset.Fields("PROV").Value.ToString), _
                                             "", _
                                             IIf(oRecordset.Fields("EMAIL").IsNull, "", oRecordset.Fields("EMAIL").Value.ToString))
            End If
            ' The recordset is closed inside the Try, so an exception before this point skips the
            ' close and the method returns Nothing.
            oRecordset.Close()

        Catch ex As Exception

        End Try
        Return obj
    End Function


    ''' <summary>
    ''' Runs the stored procedure with IdDoc as input and returns the nIdExp output as a Long; for
    ''' example, an output of 15 returns 15.
    ''' </summary>
    Public Shared Function ExpEFDocumento(ByVal Connection As IConnection, ByVal IdDoc As Long) As Long
        Dim ret As Long = 0
        Try
            Dim params As New clsParameters
            Dim parIdDoc As New clsParameter("parIDDOC", IdDoc, ParameterDirection.Input)
            params.Add(parIdDoc)
            ' The output parameter starts at 0 and gets its Output direction after it is built.
            Dim parIdExp As New clsParameter("nIdExp", Long.Parse("0"))
            parIdExp.Direction = ParameterDirection.Output
            params.Add(parIdExp)

            Dim sb As New System.Text.StringBuilder
            sb.Append("P_EF_EXPORT_DOCUMENTO")
            Dim nret As Decimal = Connection.ExecuteNonQuery(sb.ToString, params, IConnectionCommand.StoredProcedure, False)
            ' The output is read only after the procedure returns and is parsed from its string
            ' form; a failure in the call or the parse leaves ret at 0.
            ret = Long.Parse(parIdExp.Value.ToString)

        Catch ex As Exception
            ex.ToString()
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Works in two steps: it finds the document's IDEXP in V_LEXP_EF_DOCUMENTI, then updates the
    ''' single EXP_EF_DOCUMENTI row keyed by both IDDOC and IDEXP. It returns True only if exactly
    ''' one row changed.
    ''' </summary>
    Public Shared Function ExpEFDocumentoSetStato(ByVal Connection As IConnection, ByVal IdDoc As Long, _
                                           ByVal IdStato As defEF_Stato_Documento) As Boolean
        Dim ret As Boolean = False
        Try
            Dim sb As System.Text.StringBuilder = Nothing
            Dim params As clsParameters = Nothing

            Dim oRec As IRecordSet = Nothing
            Dim IdExp As Long = 0

            'recupero idexp
            params = New clsParameters(":pIDDOC", IdDoc)
            sb = New System.Text.StringBuilder("SELECT IDEXP FROM V_LEXP_EF_DOCUMENTI WHERE IDDOC = :pIDDOC")
            oRec = Connection.ExecuteQuery(sb.ToString, params)
            ' Only the first row is read; no row or a null IDEXP leaves IdExp at 0.
            If Not oRec.EOF Then
                If Not oRec.Fields("IDEXP").IsNull Then
                    IdExp = oRec.Fields("IDEXP").Value
                End If
            End If
            oRec.Close()

            ' With IdExp at 0 no update runs and the result stays False.
            If IdExp > 0 Then
                params = New clsParameters
                params.Add(":pIDDOC", IdDoc)
                params.Add(":pIDEXP", IdExp)
                ' The enum is stored as its integer value; for example, CANCELLATO is passed as
                ' -10.
                params.Add(":pSTATO_DOCUMENTO", CInt(IdStato))
                sb = New System.Text.StringBuilder("UPDATE EXP_EF_DOCUMENTI SET STATO_DOCUMENTO = :pSTATO_DOCUMENTO WHERE IDDOC = :pIDDOC AND IDEXP = :pIDEXP")
                ' The affected-row count is converted through its string to a Long and compared
                ' with 1, so 0 rows or 2 or more rows give False.
                ret = CLng(Connection.ExecuteNonQuery(sb.ToString, params, False).ToString) = 1
            End If

        Catch ex As Exception

        End Try
        ' Also False when any step throws, because the Catch is empty.
        Return ret

    End Function

End Class
