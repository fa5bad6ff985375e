' Loads a discount model from the database and checks whether its discount and its properties are
' satisfied. GetModello reads the model header from NOMI_MODELLI_SCONTI and attaches a
' clsCodiceSconto built from its IDSCONTO. It then fills ListaProprieta from MODELLI_SCONTI joined
' to NOMI_PROPRIETA_SCONTI, keyed by ORDINE. Property values are not loaded, so CheckProprieta can
' only pass mandatory properties once their Value has been assigned; when the check fails it
' leaves ProprietaNonValida pointing at a blank property. The shared CheckViewInfoSconti and
' CreateView keep the pivot view V_INFO_SCONTI_DOC in step with the property catalogue.
Imports Priradex.Data
Imports System.Text
Namespace ClassiArticoli
Public Class clsInfoScontoMODELLO
    Private nIdModello As Long = 0
    Private cDescr As String = ""
    Private nIdSconto As Long = 0
    ''' <summary>
    ''' Discount code applied by the model. Percentuale, DescSconto, IdSconto and both IsValido
    ''' overloads read through it, and give 0, an empty string or False when it is Nothing.
    ''' </summary>
    Private oCodiceSconto As clsCodiceSconto = Nothing
    ''' <summary>
    ''' Model properties keyed by the ORDINE value from MODELLI_SCONTI. GetModello adds to this
    ''' instance, while the setter replaces the whole set.
    ''' </summary>
    Private oListaProprieta As New Dictionary(Of Long, clsInfoScontoPROPRIETA)
    ''' <summary>
    ''' Written only by CheckProprieta, which resets it at the start of every call. It keeps the
    ''' first blank property found, and only when the check fails.
    ''' </summary>
    Public ProprietaNonValida As clsInfoScontoPROPRIETA = Nothing
    Public Property IdModello() As Long
        Get
            Return nIdModello
        End Get
        Set(ByVal value As Long)
            nIdModello = value
        End Set
    End Property
    Public Property Descr() As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property
    Public Property ListaProprieta() As Dictionary(Of Long, clsInfoScontoPROPRIETA)
        Get
            Return oListaProprieta
        End Get
        Set(ByVal value As Dictionary(Of Long, clsInfoScontoPROPRIETA))
            oListaProprieta = value
        End Set
    End Property
    Public Property CodiceSconto() As clsCodiceSconto
        Get
            Return oCodiceSconto
        End Get
        Set(ByVal value As clsCodiceSconto)
            oCodiceSconto = value
        End Set
    End Property
    Public ReadOnly Property Percentuale() As Decimal
        Get
            If Not oCodiceSconto Is Nothing Then
                Return oCodiceSconto.Perc
            Else
                ' Nothing converted to Decimal is 0, so a model without a discount code reports 0
                ' percent rather than no value.
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property DescSconto() As String
        Get
            If Not oCodiceSconto Is Nothing Then
                Return oCodiceSconto.Descr
            Else
                Return ""
            End If
        End Get
    End Property
    Public ReadOnly Property IdSconto() As Long
        Get
            If Not oCodiceSconto Is Nothing Then
                Return oCodiceSconto.IdSconto
            Else
                Return 0
            End If
        End Get
    End Property
    '###################################################################################################################################################################################################################
    '
    '
    'FUNZIONE PER VERIFICARE LA VALIDITA' DELLO SCONTO IN UNA DETERMINATA DATA
    '
    '
    '###################################################################################################################################################################################################################
    Public Function IsValido(ByVal Connection As IConnection) As Boolean
        Dim bRet As Boolean = False
        '-------------------------------------------
        'VERIFICO SE LO SCONTO E' ATTIVO
        '-------------------------------------------
        If Not oCodiceSconto Is Nothing Then
            ' False when no discount code is attached; otherwise the result is whatever the code's
            ' own check against the connection returns.
            bRet = oCodiceSconto.IsValido(Connection)
        End If
        Return bRet
    End Function
    Public Function IsValido(ByVal dSysdate As Date) As Boolean
        Dim bRet As Boolean = False
        '-------------------------------------------
        'VERIFICO SE LO SCONTO E' ATTIVO
        '-------------------------------------------
        If Not oCodiceSconto Is Nothing Then
            ' Same rule as the connection overload, but the code is checked against the given
            ' date.
            bRet = oCodiceSconto.IsValido(dSysdate)
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Returns Nothing when the model id is not found or the header query fails. Errors are
    ''' swallowed, and if the property query fails after the header was read, Nothing is returned
    ''' as well.
    ''' </summary>
    Public Shared Function GetModello(ByVal Connection As IConnection, ByVal IdModello As Long) As clsInfoScontoMODELLO
        Dim oRet As clsInfoScontoMODELLO = Nothing
        Try
            Dim rstModelli As IRecordSet = Nothing
            Dim sql As System.Text.StringBuilder = Nothing
            '-------------------------------------------
            'RECUPERO I DATI DI TESTATA DEL MODELLO
            '-------------------------------------------
            sql = New StringBuilder
            sql.Append("SELECT * FROM NOMI_MODELLI_SCONTI WHERE IDMODELLO = :pIDMODELLO")
            ' The id is bound as the :pIDMODELLO parameter rather than concatenated into the text.
            rstModelli = Connection.ExecuteQuery(sql.ToString, New clsParameters(":pIDMODELLO", IdModello))
            If Not rstModelli.EOF Then
                oRet = New clsInfoScontoMODELLO
                oRet.IdModello = IdModello
                ' DESCR and IDSCONTO may be null in the header. A null IDSCONTO leaves
                ' CodiceSconto Nothing, so Percentuale gives 0 and IsValido gives False.
                If Not rstModelli.Fields("descr").IsNull Then
                    oRet.Descr = rstModelli.Fields("descr").Value.ToString
                End If
                If Not rstModelli.Fields("idsconto").IsNull Then
                    oRet.CodiceSconto = New clsCodiceSconto(rstModelli.Fields("idsconto").Value, Connection)
                End If
            End If
            ' The header recordset is closed before the same variable is reused for the property
            ' query.
            rstModelli.Close()
            'SE L'ESECUZIONE HA AVUTO SUCCESSO, RECUPERO LE PROPRIETA' DEL MODELLO
            'E VALORIZZO L'ELENCO DI CLSINFOSCONTOPROPRIETA DEL MODELLO DATO
            If Not oRet Is Nothing Then
                sql = New StringBuilder
                ' Because of the inner join, a MODELLI_SCONTI row whose IDPROPRIETA has no
                ' catalogue entry is not loaded. ORDER BY ORDINE adds the properties in ascending
                ' ORDINE order.
                sql.Append("SELECT MODELLI_SCONTI.ORDINE, MODELLI_SCONTI.IDPROPRIETA, MODELLI_SCONTI.OBBLIGATORIO, NOMI_PROPRIETA_SCONTI.NOME_CAMPO, NOMI_PROPRIETA_SCONTI.DESCR, NOMI_PROPRIETA_SCONTI.IDTIPO_DATO FROM MODELLI_SCONTI, NOMI_PROPRIETA_SCONTI WHERE MODELLI_SCONTI.IDMODELLO = :pIDMODELLO AND MODELLI_SCONTI.IDPROPRIETA = NOMI_PROPRIETA_SCONTI.IDPROPRIETA ORDER BY MODELLI_SCONTI.ORDINE")
                rstModelli = Connection.ExecuteQuery(sql.ToString, New clsParameters(":pIDMODELLO", IdModello))
                While Not rstModelli.EOF
                    ' Value is not read here, so every loaded property starts with an empty
                    ' StringValue. A mandatory one therefore fails CheckProprieta until a value is
                    ' assigned.
                    Dim oInfoScontoPROPRIETA As New clsInfoScontoPROPRIETA
                    oInfoScontoPROPRIETA.IdProprieta = rstModelli.Fields("idproprieta").Value
                    ' OBBLIGATORIO is copied as stored. CheckProprieta treats 1 as mandatory, 2 as
                    ' optional and any other value as not checked.
                    oInfoScontoPROPRIETA.Obbligatorio = rstModelli.Fields("obbligatorio").Value
                    oInfoScontoPROPRIETA.Descr = rstModelli.Fields("descr").Value.ToString
                    oInfoScontoPROPRIETA.NomeCampo = rstModelli.Fields("nome_campo").Value.ToString
                    ' The type id is cast to the clsTipoDato.DefTipoDato enum. The resulting
                    ' TipoDato is what StringValue later uses to format the value.
                    oInfoScontoPROPRIETA.TipoDato = New clsTipoDato(CType(rstModelli.Fields("idtipo_dato").Value, clsTipoDato.DefTipoDato), Connection)
                    ' ORDINE is the dictionary key, so two rows with the same ORDINE make Add
                    ' throw. The error is swallowed and no model is returned.
                    oRet.ListaProprieta.Add(Long.Parse(rstModelli.Fields("ordine").Value.ToString), oInfoScontoPROPRIETA)
                    rstModelli.MoveNext()
                End While
                rstModelli.Close()
            End If
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function
    ''' <summary>
    ''' Returns True when every mandatory property (Obbligatorio = 1) has a non-blank StringValue
    ''' and, if the model has optional ones (Obbligatorio = 2), at least one of those is non-blank
    ''' too. An empty or Nothing list always passes. Example: mandatory A='X', optional C blank,
    ''' optional D='5' gives 1&gt;=1 And (2=0 Or 1&gt;0), so True. Blanking D as well gives False
    ''' with ProprietaNonValida = C.
    ''' </summary>
    Public Function CheckProprieta() As Boolean
        Dim bRet As Boolean = False
        '--------------------------------------------------------
        'AZZERO LA PROPRIETA' NON VALIDA
        '--------------------------------------------------------
        ProprietaNonValida = Nothing
        '------------------------------------
        'ESEGUO TUTTI I CONTROLLI
        '------------------------------------
        If Not ListaProprieta Is Nothing AndAlso ListaProprieta.Count > 0 Then
            'ALMENO UNA PROPRIETA' E' STATA TROVATA
            'LA RISPOSTA E' POSITIVA, A MENO CHE LA VERIFICA DEL VALORE
            'DI OGNI SINGOLA PROPRIETA' NON FALLISCA
            bRet = True
            '---------------------------------
            'REQUISITI
            '---------------------------------
            Dim nRequisitiObbligatoriRichiesti As Long = 0
            ' Counters of mandatory properties required and filled and of optional properties
            ' required and filled. The verdict after the loop is computed from these counters
            ' alone.
            Dim nRequisitiObbligatoriSoddisfatti As Long = 0
            Dim nRequisitiSoddisfatti As Long = 0
            Dim nRequisitiRichiesti As Long = 0
            '----------------------------------
            'CONTROLLO OGNI SINGOLA PROPRIETA'
            '----------------------------------
            For Each oInfoScontoPROPRIETA As KeyValuePair(Of Long, clsInfoScontoPROPRIETA) In ListaProprieta
                '-----------------------------------------
                'SE LA PROPRIETA' E' OBBLIGATORIA:
                '-----------------------------------------
                If oInfoScontoPROPRIETA.Value.Obbligatorio = 1 Then
                    '-------------------------------------------
                    'INCREMENTO LA RICHIESTA DI PROPRIETA' OBBLIGATORIE
                    '-------------------------------------------
                    nRequisitiObbligatoriRichiesti += 1
                    '-------------------------------------------
                    'VALORIZZO LA RISPOSTA
                    '-------------------------------------------
                    bRet = oInfoScontoPROPRIETA.Value.StringValue.Trim <> ""
                    '----------------------------------------------
                    'SE LA PROPRIETA' E' VALORIZZATA, LA CONSIDERO
                    '----------------------------------------------
                    If (oInfoScontoPROPRIETA.Value.StringValue.Trim <> "") Then
                        'INCREMENTO LA RICHIESTA DI PROPRIETA' OBBLIGATORIE SODDISFATTE
                        nRequisitiObbligatoriSoddisfatti += 1
                    Else
                        'ALTRIMENTI, LA REGISTRO COME PROPRIETA' NON VALIDA
                        If ProprietaNonValida Is Nothing Then
                            ' Only the first blank property met is recorded, mandatory or
                            ' optional. On failure it may therefore name an optional property even
                            ' when the rule that failed was the mandatory one.
                            ProprietaNonValida = oInfoScontoPROPRIETA.Value
                        End If
                    End If
                    '-----------------------------------------
                    'ALTRIMENTI, PER LE PROPRIETA' OPZIONALI:
                    '-----------------------------------------
                ElseIf oInfoScontoPROPRIETA.Value.Obbligatorio = 2 Then
                    '-------------------------------------------
                    'INCREMENTO LA RICHIESTA DI PROPRIETA' OPZIONALI
                    '-------------------------------------------
                    nRequisitiRichiesti += 1
                    '-----------------------------------------------------------------
                    'SE LA PROPRIETA' E' VALORIZZATA, LA CONSIDERO
                    '-----------------------------------------------------------------
                    If (oInfoScontoPROPRIETA.Value.StringValue.Trim <> "") Then
                        'INCREMENTO LA RICHIESTA DI PROPRIETA' OPZIONALI SODDISFATTE
                        nRequisitiSoddisfatti += 1
                        '---------------------------------------
                        'ALTRIMENTI, LA REGISTRO COME NON VALIDA
                        '---------------------------------------
                    Else
                        If ProprietaNonValida Is Nothing Then
                            ProprietaNonValida = oInfoScontoPROPRIETA.Value
                        End If
                    End If
                End If
            Next
            '------------------------------------------------
            'VERIFICO SE SONO RIUSCITO A SODDISFARE
            'TUTTI I REQUISITI OBBLIGATORI E, SE CI SONO
            'REQUISITI OPZIONALI, ALMENO UNO DI ESSI
            '----------------------------------------------------------------------------
            bRet = ((nRequisitiObbligatoriSoddisfatti >= nRequisitiObbligatoriRichiesti) And (nRequisitiRichiesti = 0 Or nRequisitiSoddisfatti > 0))
            '--------------------------------------------------
            'SE OTTENGO UN RISULTATO POSITIVO
            'RIMUOVO LA ProprietaNonValida
            '--------------------------------------------------
            If bRet Then
                ' A pass clears the recorded property, because a blank optional property is
                ' allowed once another optional one is filled.
                ProprietaNonValida = Nothing
            End If
        Else
            'NESSUNA PROPRIETA' DA VERIFICARE
            bRet = True
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Returns the ids of the models whose header points at the given discount, in ascending id
    ''' order. It returns Nothing when there are none or when the query throws.
    ''' </summary>
    Public Shared Function GetModelliPerIdSconto(ByVal Connection As IConnection, ByVal IdSconto As Long) As Long()
        Dim aRet() As Long = Nothing
        Try
            Dim rstModelli As IRecordSet = Nothing
            '-------------------------------------------
            'CREO LO SCHEMA SQL PER RECUPERARE I MODELLI
            'DI SCONTO ASSOCIATI ALL'IDSCONTO DATO
            '-------------------------------------------
            Dim sql As New StringBuilder
            sql.Append("SELECT IDMODELLO FROM NOMI_MODELLI_SCONTI WHERE IDSCONTO = :pIDSCONTO ORDER BY IDMODELLO")
            '-------------------------------------------
            'ESEGUO IL RECORDSET COD DATI PER IDSCONTO 
            'DATO
            '-------------------------------------------
            rstModelli = Connection.ExecuteQuery(sql.ToString, New clsParameters(":pIDSCONTO", IdSconto))
            ' The array is sized from RecordCount with upper bound RecordCount - 1. For example,
            ' three matching rows give ReDim aRet(2), and the loop fills indices 0 to 2.
            If Not rstModelli.EOF Then
                '-----------------------------------------------
                'INIZIALIZZO L'ARRAY PER LA REGISTRAZIONE 
                'DEI MODELLI ESISTENTI PER IL CODICE SCONTO DATO
                '-----------------------------------------------
                ReDim aRet(Convert.ToInt32((rstModelli.RecordCount - 1)))
                '------------------------------------------------------
                'REGISTRO I MODELLI TROVATI NELL'ARRAY DA RITORNARE
                '------------------------------------------------------
                Dim z As Integer = 0
                While Not rstModelli.EOF
                    aRet(z) = CLng(rstModelli.Fields("idmodello").Value)
                    z += 1
                    rstModelli.MoveNext()
                End While

            End If
            ' An exception raised after the array was allocated returns it with the slots not yet
            ' read left at 0.
            rstModelli.Close()
        Catch ex As Exception
        End Try
        Return aRet
    End Function
    ''' <summary>
    ''' Rebuilds V_INFO_SCONTI_DOC through CreateView when the view is missing from the current
    ''' schema or is not newer than the latest insert or update in the property catalogue. Every
    ''' error is swallowed, so a failed check leaves the view as it is.
    ''' </summary>
    Public Shared Sub CheckViewInfoSconti(ByVal Connection As IConnection)
        Try
            Dim bRifaiVista As Boolean = False
            Dim sql As New System.Text.StringBuilder
            ' Oracle's USER_OBJECTS gives the view's creation time and last DDL time. GREATEST
            ' takes the later of the two as the view's age.
            sql.Append("select greatest(created, last_ddl_time) as data_vista from user_objects where object_type = 'VIEW' AND OBJECT_NAME = 'V_INFO_SCONTI_DOC'")
            Dim rst As IRecordSet = Connection.ExecuteQuery(sql.ToString)
            If rst.EOF Then
                bRifaiVista = True
                rst.Close()
            Else
                Dim dVista As Date = rst.Fields("data_vista").Value
                rst.Close()
                sql = New System.Text.StringBuilder
                ' Takes the latest DATA_INS or DATA_AGG over all property rows. A null result
                ' leaves the view untouched.
                sql.Append("SELECT MAX(GREATEST(DATA_INS,DATA_AGG)) AS DATA_PROPRIETA FROM NOMI_PROPRIETA_SCONTI")
                rst = Connection.ExecuteQuery(sql.ToString)
                If Not rst.EOF Then
                    If Not rst.Fields("data_proprieta").IsNull Then
                        ' The <= comparison also rebuilds on a tie. A view last altered at 10:00
                        ' is rebuilt when a property changed at 10:00 or later.
                        If dVista <= rst.Fields("data_proprieta").Value Then
                            bRifaiVista = True
                        End If
                    End If
                End If
                rst.Close()
            End If
            If bRifaiVista Then CreateView(Connection)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Regenerates V_INFO_SCONTI_DOC as a pivot of the current and historical discount info rows,
    ''' with one column per catalogue property named after its NOME_CAMPO.
    ''' </summary>
    Public Shared Function CreateView(ByVal Connection As IConnection) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim sql As String = ""
            Dim sqlPivot As String = ""
            Dim sb As New StringBuilder
            ' Errors while reading the catalogue or running the DDL are caught here. bRet below
            ' therefore becomes True even when the view was not replaced.
            Try
                sql = ""
                sqlPivot = ""
                sb = New StringBuilder
                sb.Append("SELECT IDPROPRIETA, NOME_CAMPO, IDTIPO_DATO FROM NOMI_PROPRIETA_SCONTI ORDER BY IDPROPRIETA")
                Dim rstPROP As IRecordSet = Connection.ExecuteQuery(sb.ToString)
                While Not rstPROP.EOF
                    Dim sNomeCampo As String = rstPROP.Fields("nome_campo").Value.ToString
                    Dim sNomeCampoView As String = sNomeCampo
                    ' Type ids 20 to 29, 30 and 32 wrap the column in IS_NUMBER, IS_DATA or
                    ' IS_DATAORA under the same alias. Any other type exposes the pivoted value
                    ' unchanged.
                    If (rstPROP.Fields("idtipo_dato").Value >= 20 And rstPROP.Fields("idtipo_dato").Value < 30) Then
                        sNomeCampoView = "IS_NUMBER(" & sNomeCampo & ") AS " & sNomeCampo
                    ElseIf (rstPROP.Fields("idtipo_dato").Value = 30) Then
                        sNomeCampoView = "IS_DATA(" & sNomeCampo & ") AS " & sNomeCampo
                    ElseIf (rstPROP.Fields("idtipo_dato").Value = 32) Then
                        sNomeCampoView = "IS_DATAORA(" & sNomeCampo & ") AS " & sNomeCampo
                    End If
                    ' The first property starts both the select list and the pivot list, so later
                    ' ones can be appended after a leading comma.
                    If sql.Trim = "" Then
                        sql = "CREATE OR REPLACE VIEW V_INFO_SCONTI_DOC AS SELECT IDDOC, IDSCONTO, " & sNomeCampoView
                        sqlPivot = rstPROP.Fields("idproprieta").Value.ToString & " AS " & sNomeCampo
                    Else
                        sql &= ", " & sNomeCampoView
                        sqlPivot &= ", " & rstPROP.Fields("idproprieta").Value.ToString & " AS " & sNomeCampo
                    End If
                    rstPROP.MoveNext()
                End While
                rstPROP.Close()
                If sql.Trim <> "" Then
                    ' Example: properties 5 COLORE (type 10) and 7 PESO (type 21) give SELECT
                    ' IDDOC, IDSCONTO, COLORE, IS_NUMBER(PESO) AS PESO ... PIVOT (MIN(VALORE) FOR
                    ' IDPROPRIETA IN (5 AS COLORE, 7 AS PESO)). Rows are grouped by IDDOC and
                    ' IDSCONTO, and MIN picks a single value when a document has several for one
                    ' property.
                    sql &= " FROM (SELECT IDDOC, IDSCONTO, IDPROPRIETA, VALORE FROM INFO_SCONTI_DOC UNION ALL " & _
                                                    "SELECT IDDOC, IDSCONTO, IDPROPRIETA, VALORE FROM STORICO_INFO_SCONTI_DOC) " & _
                                                    "PIVOT (MIN(VALORE) FOR IDPROPRIETA IN (" & sqlPivot & ")) ORDER BY IDDOC"
                    Connection.ExecuteNonQuery(sql, False)
                Else
                    ' With an empty catalogue the view still exists, listing only IDDOC from both
                    ' tables, so CheckViewInfoSconti finds it on the next call.
                    sql = "CREATE OR REPLACE VIEW V_INFO_SCONTI_DOC AS SELECT IDDOC FROM INFO_SCONTI_DOC UNION ALL SELECT IDDOC FROM STORICO_INFO_SCONTI_DOC"
                    Connection.ExecuteNonQuery(sql, False)
                End If
            Catch ex As Exception

            End Try
            bRet = True
        Catch ex As Exception
        End Try
        Return bRet
    End Function
End Class
End Namespace
