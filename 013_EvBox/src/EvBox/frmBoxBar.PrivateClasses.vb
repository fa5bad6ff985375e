' Holds helper classes for the box bar form, each of which works on its own. clsRichiestaCinema
' inserts a cinema request row in a transaction as soon as it is constructed, and UpdateStatus
' later sets its status on the same table. Its Init methods read sale data from the cinema
' connection into private fields, and GetDescriptionIdVend, GetDescriptionBse, Totalevendita,
' IsBorsellino and IdTransactionVenditaCinema return those fields, so an Init call must come
' first. clsBoxGiacenzaComponente adds up ordered and requested quantities for a component and for
' each of its parent articles. clsItemRigaListaPromo copies a document line for a promotion and
' rescales its variant sub-rows to the new quantity.
Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Classi private"

    Partial Private Class clsRichiestaCinema
        ''' <summary>
        ''' Set from the key returned by the insert. It stays 0 when the insert failed, and
        ''' UpdateStatus then does nothing.
        ''' </summary>
        Dim nIdRichiesta As Long = 0
        Dim nIdPostazione As Long = 0
        Dim nIdOperatore As Long = 0
        Dim nIdDoc As Long = 0
        ''' <summary>
        ''' Only the first constructor sets this. The subscription constructor forces it to 0.
        ''' InitDescriptionIdVend passes it to SetLastIdCalendRichiesta to get hall, date and title.
        ''' </summary>
        Dim nIdCalend As Long = 0
        Dim cTitoloSaved As String = ""         'Titolo del film
        Dim cSalaSave As String = ""			'N° e Descrizione SALA (es.: "Sala 4")
        Dim cDataOraSaved As String = ""        'Data proiezione e Ora inizio Proiezione
        Dim cCartaSaved As String = ""          'Serial number della tessera
        Dim cNumProgSaved As String = ""        'Numero progressivo della tessera
        Dim cSigilloSave As String = ""			'numero Sigillo
        Dim cTipoBigliettoSaved As String = ""  'Descrizione del tipo biglietto
        Dim cIdpostoSave As String = ""		    'Identificativo Posto
        ''' <summary>
        ''' Filled by InitDescriptionIdVend or InitDescriptionBse. ResetDescriptions does not clear
        ''' it, so it keeps the previous value until one of them assigns it again.
        ''' </summary>
        Dim nTotalevendita As Decimal = 0
        Dim nIdVend As Long = 0
        ''' <summary>
        ''' True only when the last InitDescriptionIdVend read a payment mode of BORSELLINO.
        ''' </summary>
        Dim lBorsellino As Boolean = False
        ''' <summary>
        ''' Set from TRANSACTION.IDTRANSACTION by InitDescriptionIdVend, or from
        ''' NCR_BSE_saTESSERE.idtransaction by InitDescriptionBse. It is 0 when not found.
        ''' </summary>
        Dim nIdTransactionVenditaCinema As Long = 0
        ''' <summary>
        ''' Either "Inizializzazione" or "Ricarica", chosen by InitDescriptionBse from the init
        ''' column. Empty otherwise.
        ''' </summary>
        Dim cDescriptionBSE As String = ""

        ''' <summary>
        ''' Ticket request. It clears the subscription flag and inserts into RICHIESTE_CINEMA at
        ''' once, so creating the object writes to the database.
        ''' </summary>
        Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal nIdVend As Long, ByVal IdPostazione As Long, ByVal IdOperatore As Long, ByVal IdDoc As Long, ByVal IdCalend As Long)
            oConnection = Connection
            Me.nIdVend = nIdVend
            nIdPostazione = IdPostazione
            nIdOperatore = IdOperatore
            nIdDoc = IdDoc
            nIdCalend = IdCalend
            lAbbonamento = False
            InsertRichiesta()
        End Sub

        ''' <summary>
        ''' Takes no calendar id. IsAbbonamento picks both the insert table here and the update
        ''' table in UpdateStatus, so the two always match for one instance.
        ''' </summary>
        Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal nIdVend As Long, ByVal IdPostazione As Long, ByVal IdOperatore As Long, ByVal IdDoc As Long, ByVal IsAbbonamento As Boolean)
            oConnection = Connection
            Me.nIdVend = nIdVend
            nIdPostazione = IdPostazione
            nIdOperatore = IdOperatore
            nIdDoc = IdDoc
            nIdCalend = 0
            lAbbonamento = IsAbbonamento
            If lAbbonamento = False Then
                InsertRichiesta()
            Else
                InsertRichiestaAbbonamento()
            End If
        End Sub

        ''' <summary>
        ''' Declared without a type, so it returns Object holding the Boolean. Its value reflects
        ''' only the most recent InitDescriptionIdVend.
        ''' </summary>
        Public ReadOnly Property IsBorsellino()
            Get
                Return lBorsellino
            End Get
        End Property

        ''' <summary>
        ''' Opens a transaction on oConnection and inserts one row with QTA fixed to 1. The value
        ''' ExecuteNonQuery returns when given the column name IDRICHIESTA becomes the request id.
        ''' Any exception resets the id to 0 and rolls back without rethrowing, so callers can only
        ''' detect failure through IdRichiesta being 0.
        ''' </summary>
        Private Sub InsertRichiesta()
            Try
                oConnection.BeginTransaction()
                Dim StrQuery As String = "insert into RICHIESTE_CINEMA (IDPOSTAZIONE, IDOPERATORE, QTA, IDVEND_CINEMA, IDDOC) values (" & nIdPostazione.ToString & "," & nIdOperatore.ToString & ",1," & nIdVend.ToString & "," & nIdDoc.ToString & ")"
                nIdRichiesta = Convert.ToInt64(oConnection.ExecuteNonQuery(StrQuery, "IDRICHIESTA", False))
                oConnection.EndTransaction()
            Catch ex As Exception
                nIdRichiesta = 0
                oConnection.RollBack()
            End Try
        End Sub

        ''' <summary>
        ''' Same steps as InsertRichiesta but on RICHIESTE_CINEMA_ABB. Failure likewise leaves
        ''' IdRichiesta at 0.
        ''' </summary>
        Private Sub InsertRichiestaAbbonamento()
            Try
                oConnection.BeginTransaction()
                Dim StrQuery As String = "insert into RICHIESTE_CINEMA_ABB (IDPOSTAZIONE, IDOPERATORE, QTA, IDVEND_CINEMA, IDDOC) values (" & nIdPostazione.ToString & "," & nIdOperatore.ToString & ",1," & nIdVend.ToString & "," & nIdDoc.ToString & ")"
                nIdRichiesta = Convert.ToInt64(oConnection.ExecuteNonQuery(StrQuery, "IDRICHIESTA", False))
                oConnection.EndTransaction()
            Catch ex As Exception
                nIdRichiesta = 0
                oConnection.RollBack()
            End Try
        End Sub

        ''' <summary>
        ''' 0 means no request row was created.
        ''' </summary>
        Public ReadOnly Property IdRichiesta() As Long
            Get
                Return nIdRichiesta
            End Get
        End Property
        Public ReadOnly Property IdOperatore() As Long
            Get
                Return nIdOperatore
            End Get
        End Property
        Public ReadOnly Property IdVend() As Long
            Get
                Return nIdVend
            End Get
        End Property
        Public ReadOnly Property IdPostazione() As Long
            Get
                Return nIdPostazione
            End Get
        End Property
        Public ReadOnly Property IdDoc() As Long
            Get
                Return nIdDoc
            End Get
        End Property

        ''' <summary>
        ''' Sale total from the last Init call. InitDescriptionIdVend sets it to 0 when the payment
        ''' mode is RATEO.
        ''' </summary>
        Public ReadOnly Property Totalevendita() As Decimal
            Get
                Return nTotalevendita
            End Get
        End Property
        Public ReadOnly Property IdTransactionVenditaCinema() As Long
            Get
                Return nIdTransactionVenditaCinema
            End Get
        End Property

        ''' <summary>
        ''' Reads the first SMART_TESSERE row for IdVend. Descrizione comes from the query's literal
        ''' 'ABBONAMENTO'. Prezzo is the sum of the two amount columns, for example 7.50 + 1.00
        ''' gives 8.50. It returns True whenever a row exists, even if a column is null, in which
        ''' case the matching ByRef argument keeps the caller's value. Any exception returns False.
        ''' </summary>
        Public Shared Function GetDescriptionPriceIdVendAbbonamento(ByVal Connection As Priradex.Data.IConnection, ByVal IdVend As Long, ByRef Descrizione As String, ByRef Prezzo As Decimal) As Boolean
            Dim lRet As Boolean = False
            Try
                Dim cQuery As String = ""

                ' Oracle DECODE mapping for the payment mode: null NOMEPRE becomes CASH and
                ' 'BANCOMAT' stays BANCOMAT. Otherwise the first three characters decide: TKH
                ' gives RATEO, TKX or TKJ give CREDITCARD, and anything else gives CASH.
                cQuery = "select " & _
                            " decode(ST.NOMEPRE,null,'CASH','BANCOMAT','BANCOMAT',decode(substr(ST.NOMEPRE,1,3),'TKH','RATEO','TKX','CREDITCARD','TKJ','CREDITCARD','CASH')) as MOD_PAG, 'ABBONAMENTO' AS DESCR, ST.CORRISPETTIVOTITOLO + ST.CORRISPETTIVOPREVENDITA as TOTALE " & _
                       "FROM " & _
                            "SMART_TESSERE ST WHERE ST.IDVEND = " & IdVend.ToString

                Dim oRecord As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                If Not oRecord.EOF Then
                    lRet = True
                    If Not oRecord.Fields("descr").IsNull Then
                        Descrizione = oRecord.Fields("descr").Value.ToString
                    End If
                    If Not oRecord.Fields("totale").IsNull Then
                        Prezzo = CDec(oRecord.Fields("totale").Value.ToString)
                    End If
                End If
                oRecord.Close()
            Catch ex As Exception
                lRet = False
            End Try
            Return lRet
        End Function

        Public Shared Function GetDescriptionPriceIdVend(ByVal Connection As Priradex.Data.IConnection, ByVal IdVend As Long, ByRef Descrizione As String, ByRef Prezzo As Decimal, ByRef lBorsellino As Boolean, ByRef lRateo As Boolean) As Boolean
            Dim lRet As Boolean = False
            ' Flags are cleared before the Try, so every failure path returns them False.
            lBorsellino = False
            lRateo = False
            Try
                Dim cQuery As String = ""

                ' USER_TABLES lists the tables of the connected schema. A row here means
                ' TIPOBIGL_BORSELLINO exists, and the later query may join it.
                cQuery = "select " & _
                                    "TABLE_NAME" & _
                               " from" & _
                                    " USER_TABLES" & _
                               " where" & _
                                   " TABLE_NAME = 'TIPOBIGL_BORSELLINO'"

                Dim oRecord As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQuery)
                If oRecord.EOF Then
                    cQuery = "select " & _
                                    " decode(V.NOMEPRE,null,'CASH','BANCOMAT','BANCOMAT',decode(substr(V.NOMEPRE,1,3),'TKH','RATEO','TKX','CREDITCARD','TKJ','CREDITCARD','CASH')) as MOD_PAG, T.DESCR, B.PREZZO_LORDO + decode(V.TIPO,'K',B.DIR_INTERNET,'I',B.DIR_INTERNET,'P',B.DIR_PREN,'C',B.DIR_PREN,B.DIR_PREV) as TOTALE" & _
                               " from " & _
                                    " VENDITE V, BIGLIETTO B, TIPO_BIGLIETTO T" & _
                               " where " & _
                                     " V.IDVEND = " & IdVend.ToString & _
                               " and " & _
                                   " B.IDTIPOBIGL = T.IDTIPOBIGL" & _
                               " and " & _
                                   " V.IDBIGLIETTO = B.IDBIGLIETTO"
                Else
                    ' The (+) outer join keeps ticket types that have no TIPOBIGL_BORSELLINO row;
                    ' their mode is decoded from NOMEPRE as before. A type that does have a row
                    ' becomes BORSELLINO whatever NOMEPRE holds.
                    cQuery = "select " & _
                                    " decode(BT.IDTIPOBIGL,null,decode(V.NOMEPRE,null,'CASH','BANCOMAT','BANCOMAT',decode(substr(V.NOMEPRE,1,3),'TKH','RATEO','TKX','CREDITCARD','TKJ','CREDITCARD','CASH')),'BORSELLINO') as MOD_PAG, T.DESCR, B.PREZZO_LORDO + decode(V.TIPO,'K',B.DIR_INTERNET,'I',B.DIR_INTERNET,'P',B.DIR_PREN,'C',B.DIR_PREN,B.DIR_PREV) as TOTALE" & _
                               " from " & _
                                    " VENDITE V, BIGLIETTO B, TIPO_BIGLIETTO T, TIPOBIGL_BORSELLINO BT" & _
                               " where " & _
                                     " V.IDVEND = " & IdVend.ToString & _
                               " and " & _
                                   " B.IDTIPOBIGL = T.IDTIPOBIGL" & _
                               " and " & _
                                   " V.IDBIGLIETTO = B.IDBIGLIETTO" & _
                               " and " & _
                                   " T.IDTIPOBIGL = BT.IDTIPOBIGL(+) "
                End If
                ' Closes the table-check recordset before the same variable is reused for the sale
                ' query.
                oRecord.Close()
                oRecord = Connection.ExecuteQuery(cQuery)
                ' Only the first returned row is read.
                If Not oRecord.EOF Then
                    lRet = True
                    If Not oRecord.Fields("descr").IsNull Then
                        Descrizione = oRecord.Fields("descr").Value.ToString
                    End If
                    ' Every branch sets Prezzo to the full TOTALE; the branches differ only in
                    ' which flag they raise. If TOTALE is null, Prezzo is left untouched and both
                    ' flags stay False, even when a row was found.
                    If Not oRecord.Fields("totale").IsNull Then
                        If Not oRecord.Fields("mod_pag").IsNull Then
                            If oRecord.Fields("mod_pag").Value.ToString = "RATEO" Then
                                Prezzo = CDec(oRecord.Fields("totale").Value.ToString)
                                lRateo = True
                            ElseIf oRecord.Fields("mod_pag").Value.ToString = "BORSELLINO" Then
                                lBorsellino = True
                                Prezzo = CDec(oRecord.Fields("totale").Value.ToString)
                            Else
                                Prezzo = CDec(oRecord.Fields("totale").Value.ToString)
                            End If
                        Else
                            Prezzo = CDec(oRecord.Fields("totale").Value.ToString)
                        End If

                    End If
                End If
                oRecord.Close()
            Catch ex As Exception
                lRet = False
            End Try
            Return lRet
        End Function

        ''' <summary>
        ''' Clears the printable fields, the borsellino flag and the transaction id, so a failed
        ''' Init leaves no text from an earlier sale. nTotalevendita is not among them.
        ''' </summary>
        Private Sub ResetDescriptions()
            cTitoloSaved = ""
            cSalaSave = ""
            cDataOraSaved = ""
            cCartaSaved = ""
            cNumProgSaved = ""
            cSigilloSave = ""
            cTipoBigliettoSaved = ""
            cIdpostoSave = ""
            lBorsellino = False
            nIdTransactionVenditaCinema = 0
            cDescriptionBSE = ""
        End Sub

        ''' <summary>
        ''' Gets a cinema connection from GetConnessioneCinema and returns False if it is Nothing.
        ''' It then reads the NCR_BSE_saTESSERE row for IdVend. Success needs a row whose four
        ''' columns are all non-null. Exceptions are swallowed and bRet is returned as it stood.
        ''' </summary>
        Public Function InitDescriptionBse() As Boolean
            Dim bRet As Boolean = False
            Dim cQuery As String = ""
            ResetDescriptions()

            Try
                Dim Connection As Priradex.Data.IConnection = GetConnessioneCinema(cQuery, "")
                If Not Connection Is Nothing Then

                    Dim StrQuery As String = ""
                    Dim oRecord As Priradex.Data.IRecordSet = Nothing

                    StrQuery = "select idtransaction, idsessione, importo, init from NCR_BSE_saTESSERE where idvend = " & IdVend.ToString
                    oRecord = Connection.ExecuteQuery(StrQuery)

                    ' AndAlso short-circuits, so Fields is never read once EOF is True.
                    bRet = Not oRecord.EOF AndAlso Not oRecord.Fields("idtransaction").IsNull AndAlso Not oRecord.Fields("idsessione").IsNull AndAlso Not oRecord.Fields("importo").IsNull AndAlso Not oRecord.Fields("init").IsNull
                    If bRet Then
                        nIdTransactionVenditaCinema = Long.Parse(oRecord.Fields("idtransaction").Value.ToString)
                        nTotalevendita = CDec(oRecord.Fields("importo").Value)
                        ' Only the exact text "01" means initialization; any other init value,
                        ' including "1", is treated as a recharge.
                        If oRecord.Fields("init").Value.ToString = "01" Then
                            cDescriptionBSE = "Inizializzazione"
                        Else
                            cDescriptionBSE = "Ricarica"
                        End If
                    End If
                    oRecord.Close()
                End If
            Catch ex As Exception
            End Try
            Return bRet
        End Function

        ''' <summary>
        ''' First asks SetLastIdCalendRichiesta for hall, date/time and title through ByRef
        ''' variables and saves them for printing. For a ticket, all three must be non-blank before
        ''' any sale query runs. For a subscription they are not checked. Any exception, or a
        ''' missing connection, returns False.
        ''' </summary>
        Public Function InitDescriptionIdVend() As Boolean
            Dim bRet As Boolean = False
            ResetDescriptions()
            Dim cQuery As String = ""
            Try
                Dim Connection As Priradex.Data.IConnection = GetConnessioneCinema(cQuery, "")
                If Not Connection Is Nothing Then
                    Dim StrQuery As String = ""
                    Dim oRecord As Priradex.Data.IRecordSet = Nothing
                    Dim Sala As String = ""
                    Dim DataProiezione As String = ""
                    Dim Titolo As String = ""
                    SetLastIdCalendRichiesta(nIdCalend, Sala, DataProiezione, Titolo)
                    cTitoloSaved = Titolo
                    cSalaSave = Sala
                    cDataOraSaved = DataProiezione
                    If lAbbonamento = False Then
                        bRet = Sala.Trim <> "" AndAlso DataProiezione.Trim <> "" AndAlso Titolo.Trim <> ""
                    Else
                        bRet = True
                    End If
                    If bRet Then
                        If lAbbonamento = False Then
                            ' Same existence check as in GetDescriptionPriceIdVend. It decides
                            ' whether TIPOBIGL_BORSELLINO can be joined.
                            StrQuery = "select" & _
                                    " TABLE_NAME" & _
                               " from" & _
                                    " USER_TABLES" & _
                               " where" & _
                                   " TABLE_NAME = 'TIPOBIGL_BORSELLINO'"

                            oRecord = Connection.ExecuteQuery(StrQuery)
                            If oRecord.EOF Then
                                StrQuery = " SELECT"
                                StrQuery &= " decode(V.NOMEPRE,null,'CASH','BANCOMAT','BANCOMAT',decode(substr(V.NOMEPRE,1,3),'TKH','RATEO','TKX','CREDITCARD','TKJ','CREDITCARD','CASH')) as MOD_PAG,"
                                ' The multiplier is 0 when TASTO starts with 'T' and 1 otherwise.
                                ' With PREZZO_LORDO 8 and DIR_PREV 1, a 'T' key gives TOTALE 0 and
                                ' any other key gives 9.
                                StrQuery &= " decode(SUBSTR(T.TASTO,1,1),'T',0,1) * (B.PREZZO_LORDO + DECODE(V.TIPO,'P',B.DIR_PREN,'C',B.DIR_PREN,'K',B.DIR_INTERNET,'I',B.DIR_INTERNET,B.DIR_PREV)) AS TOTALE,"
                                StrQuery &= " V.IDPOSTO,"
                                StrQuery &= " T.DESCR AS TIPO_BIGLIETTO,"
                                StrQuery &= " SV.SERIAL_NUMBER,"
                                StrQuery &= " SV.NUM_PROG, "
                                StrQuery &= " SV.SIGILLO"
                                StrQuery &= " FROM"
                                StrQuery &= " VENDITE V, BIGLIETTO B, TIPO_BIGLIETTO T, SMART_VENDITE SV"
                                StrQuery &= " WHERE"
                                StrQuery &= " V.IDVEND = " & IdVend.ToString
                                StrQuery &= " AND"
                                StrQuery &= " SV.IDVEND = " & IdVend.ToString
                                StrQuery &= " AND"
                                StrQuery &= " V.IDBIGLIETTO = B.IDBIGLIETTO"
                                StrQuery &= " AND"
                                StrQuery &= " B.IDTIPOBIGL = T.IDTIPOBIGL"
                            Else
                                StrQuery = " SELECT"
                                StrQuery &= " decode(BT.IDTIPOBIGL,null,decode(V.NOMEPRE,null,'CASH','BANCOMAT','BANCOMAT',decode(substr(V.NOMEPRE,1,3),'TKH','RATEO','TKX','CREDITCARD','TKJ','CREDITCARD','CASH')),'BORSELLINO') as MOD_PAG,"
                                ' Ticket types listed in TIPOBIGL_BORSELLINO always get multiplier
                                ' 1, even when TASTO starts with 'T'. Only unlisted types fall
                                ' back to the TASTO test.
                                StrQuery &= " decode(BT.IDTIPOBIGL,null,decode(SUBSTR(T.TASTO,1,1),'T',0,1),1) * (B.PREZZO_LORDO + DECODE(V.TIPO,'P',B.DIR_PREN,'C',B.DIR_PREN,'K',B.DIR_INTERNET,'I',B.DIR_INTERNET,B.DIR_PREV)) AS TOTALE,"
                                StrQuery &= " V.IDPOSTO,"
                                StrQuery &= " T.DESCR AS TIPO_BIGLIETTO,"
                                StrQuery &= " SV.SERIAL_NUMBER,"
                                StrQuery &= " SV.NUM_PROG, "
                                StrQuery &= " SV.SIGILLO"
                                StrQuery &= " FROM"
                                StrQuery &= " VENDITE V, BIGLIETTO B, TIPO_BIGLIETTO T, SMART_VENDITE SV, TIPOBIGL_BORSELLINO BT"
                                StrQuery &= " WHERE"
                                StrQuery &= " V.IDVEND = " & IdVend.ToString
                                StrQuery &= " AND"
                                StrQuery &= " SV.IDVEND = " & IdVend.ToString
                                StrQuery &= " AND"
                                StrQuery &= " V.IDBIGLIETTO = B.IDBIGLIETTO"
                                StrQuery &= " AND"
                                StrQuery &= " B.IDTIPOBIGL = T.IDTIPOBIGL"
                                StrQuery &= " AND"
                                StrQuery &= " T.IDTIPOBIGL = BT.IDTIPOBIGL(+) "
                            End If
                            ' Closes the table-check recordset; the sale query opens a new one
                            ' below.
                            oRecord.Close()
                        Else
                            ' The subscription query has no ticket-type or seat columns. Those two
                            ' fields get fixed values after the read instead.
                            StrQuery = "select  decode(ST.NOMEPRE,null,'CASH','BANCOMAT','BANCOMAT',decode(substr(ST.NOMEPRE,1,3),'TKH','RATEO','TKX','CREDITCARD','TKJ','CREDITCARD','CASH')) as MOD_PAG, ST.CORRISPETTIVOTITOLO + ST.CORRISPETTIVOPREVENDITA as TOTALE, SV.SERIAL_NUMBER, SV.NUM_PROG,  SV.SIGILLO FROM SMART_TESSERE ST, SMART_VENDITE SV WHERE ST.IDVEND = " & IdVend.ToString & " AND  SV.IDVEND = " & IdVend.ToString
                        End If
                        oRecord = Connection.ExecuteQuery(StrQuery)
                        ' bRet now depends only on whether the sale query found a row, replacing
                        ' the earlier blank-field check.
                        bRet = Not oRecord.EOF
                        If bRet Then
                            If lAbbonamento = False Then
                                If Not oRecord.Fields("tipo_biglietto").IsNull Then
                                    cTipoBigliettoSaved = oRecord.Fields("tipo_biglietto").Value.ToString
                                End If
                                If Not oRecord.Fields("idposto").IsNull Then
                                    cIdpostoSave = oRecord.Fields("idposto").Value.ToString
                                End If
                            Else
                                ' Literal text shown on the attachment in place of a ticket type
                                ' for subscriptions.
                                cTipoBigliettoSaved = "ABBONAMENTO"
                                cIdpostoSave = ""
                            End If
                            If Not oRecord.Fields("serial_number").IsNull Then
                                cCartaSaved = oRecord.Fields("serial_number").Value.ToString
                            End If
                            If Not oRecord.Fields("sigillo").IsNull Then
                                cSigilloSave = oRecord.Fields("sigillo").Value.ToString
                            End If
                            If Not oRecord.Fields("num_prog").IsNull Then
                                ' NUM_PROG is reformatted to eight zero-padded digits, so 123
                                ' becomes "00000123". A value Long.Parse cannot read throws, and
                                ' the outer Catch then returns False.
                                cNumProgSaved = Long.Parse(oRecord.Fields("num_prog").Value.ToString).ToString("00000000")
                            End If
                            ' A null TOTALE leaves nTotalevendita unchanged. Otherwise RATEO gives
                            ' 0, BORSELLINO raises the flag and keeps the total, and any other or
                            ' null mode keeps the total. The comparisons and assignments from
                            ' Value rely on late binding and implicit conversion.
                            If Not oRecord.Fields("totale").IsNull Then
                                If oRecord.Fields("mod_pag").IsNull Then
                                    nTotalevendita = oRecord.Fields("totale").Value
                                ElseIf oRecord.Fields("mod_pag").Value = "RATEO" Then
                                    nTotalevendita = 0
                                ElseIf oRecord.Fields("mod_pag").Value = "BORSELLINO" Then
                                    lBorsellino = True
                                    nTotalevendita = oRecord.Fields("totale").Value
                                Else
                                    nTotalevendita = oRecord.Fields("totale").Value
                                End If
                            End If
                        End If
                        oRecord.Close()
                        ' Uses its own Try, so a failed transaction lookup only zeroes
                        ' nIdTransactionVenditaCinema and leaves bRet as set by the sale query.
                        Try
                            StrQuery = "select IDTRANSACTION from TRANSACTION where IDVEND = " & IdVend.ToString
                            oRecord = Connection.ExecuteQuery(StrQuery)
                            If Not oRecord.EOF AndAlso Not oRecord.Fields("idtransaction").IsNull Then
                                nIdTransactionVenditaCinema = Long.Parse(oRecord.Fields("idtransaction").Value.ToString)
                            End If
                            oRecord.Close()
                        Catch ex As Exception
                            nIdTransactionVenditaCinema = 0
                        End Try
                    End If
                Else
                    bRet = False
                End If
            Catch ex As Exception
                bRet = False
            End Try
            Return bRet
        End Function

        ''' <summary>
        ''' Builds the eight attachment lines. Each key is the list's Count before the Add, giving
        ''' keys 0 to 7 in insertion order. It reads only the saved fields, so without a successful
        ''' Init the lines carry empty values.
        ''' </summary>
        Public Function GetDescriptionIdVend() As SortedList
            Dim resultRowsAllegatiBiglietti As New SortedList
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, "ALLEGATO AL BIGLIETTO")
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, "Sigillo " & cSigilloSave)
            ' Titles over 32 characters become the first 30 plus "..". A 40-character title prints
            ' as 32 characters, and a 31- or 32-character title prints whole.
            If cTitoloSaved.Length > 32 Then
                resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, cTitoloSaved.Substring(0, 30) + "..")
            Else
                resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, cTitoloSaved)
            End If
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, cDataOraSaved & " Sala " & cSalaSave)
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, cTipoBigliettoSaved & " posto " & cIdpostoSave)
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, "Carta " & cCartaSaved & " Prog. " & cNumProgSaved)
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, "DA ESIBIRE CONTESTUALMENTE")
            resultRowsAllegatiBiglietti.Add(resultRowsAllegatiBiglietti.Count, "VENDITA ACCESSORIA")
            Return resultRowsAllegatiBiglietti
        End Function

        ''' <summary>
        ''' Empty unless the last InitDescriptionBse found a complete row.
        ''' </summary>
        Public Function GetDescriptionBse() As String
            Return cDescriptionBSE
        End Function

        Public ReadOnly Property GetDescTipoBiglietto As String
            Get
                Return cTipoBigliettoSaved
            End Get
        End Property

        ''' <summary>
        ''' Does nothing and returns False when no request row exists. Otherwise it sets STATO and
        ''' IDDOC on the table matching the request type, inside a transaction. It returns True
        ''' after commit, or rolls back and returns False on error. The nIdDoc field is not changed,
        ''' so the IdDoc property still returns the constructor value.
        ''' </summary>
        Public Function UpdateStatus(ByVal Stato As Long, ByVal IdDoc As Long) As Boolean
            Dim Ret As Boolean = False
            If nIdRichiesta > 0 Then
                Try
                    oConnection.BeginTransaction()
                    Dim StrQuery As String = ""
                    If nIdRichiesta > 0 Then
                        If lAbbonamento = False Then
                            StrQuery = "update RICHIESTE_CINEMA set STATO = " & Stato.ToString & ", IDDOC = " & IdDoc.ToString & " where IDRICHIESTA = " & nIdRichiesta.ToString
                        Else
                            StrQuery = "update RICHIESTE_CINEMA_ABB set STATO = " & Stato.ToString & ", IDDOC = " & IdDoc.ToString & " where IDRICHIESTA = " & nIdRichiesta.ToString
                        End If
                        oConnection.ExecuteNonQuery(StrQuery, False)
                    End If
                    oConnection.EndTransaction()
                    Ret = True
                Catch ex As Exception
                    oConnection.RollBack()
                    Ret = False
                End Try
            End If
            Return Ret
        End Function

        ''' <summary>
        ''' Uses a bound parameter for the id and returns an Object holding a Boolean. The result is
        ''' True when at least one RICHIESTE_CINEMA row has that idvend_cinema. An exception yields
        ''' False.
        ''' </summary>
        Public Shared Function CheckExistRichiestaCinemaIdVend(ByVal nIdVendCinema As Long, ByVal Connection As Priradex.Data.IConnection)
            Dim lRet As Boolean = False
            Try
                Dim strSQL As String = "select idvend_cinema from richieste_cinema where idvend_cinema = :pIDVEND_CINEMA"
                Dim oRecord As Priradex.Data.IRecordSet = Connection.ExecuteQuery(strSQL, New Priradex.Data.clsParameters(":pIDVEND_CINEMA", nIdVendCinema))
                lRet = Not oRecord.EOF
                oRecord.Close()
            Catch ex As Exception
            End Try
            Return lRet
        End Function

        ''' <summary>
        ''' Same check against RICHIESTE_CINEMA_ABB.
        ''' </summary>
        Public Shared Function CheckExistRichiestaCinemaIdVendAbbonamento(ByVal nIdVendCinema As Long, ByVal Connection As Priradex.Data.IConnection)
            Dim lRet As Boolean = False
            Try
                Dim strSQL As String = "select idvend_cinema from richieste_cinema_abb where idvend_cinema = :pIDVEND_CINEMA"
                Dim oRecord As Priradex.Data.IRecordSet = Connection.ExecuteQuery(strSQL, New Priradex.Data.clsParameters(":pIDVEND_CINEMA", nIdVendCinema))
                lRet = Not oRecord.EOF
                oRecord.Close()
            Catch ex As Exception
            End Try
            Return lRet
        End Function

    End Class

    ''' <summary>
    ''' QtaGiacenza is assigned from outside. QtaResidua subtracts ordered and requested quantities
    ''' from it, so stock 10, ordered 3 and requested 2 leave 5.
    ''' </summary>
    Private Class clsBoxGiacenzaComponente
        Public Componente As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Public QtaGiacenza As Decimal = 0
        Public QtaOrdinata As Decimal = 0
        Public QtaRichiesta As Decimal = 0
        ''' <summary>
        ''' Keyed by the parent's IdArticolo. Each value is a clsBoxGiacenzaComponente holding only
        ''' the quantities counted for that parent.
        ''' </summary>
        Public ListaArticoliPadre As Collections.SortedList = New Collections.SortedList

        ''' <summary>
        ''' SortedList.Clone is shallow, so the entries start out shared with the previous list.
        ''' AggiungiQta replaces an entry instead of changing it, which leaves the list this one was
        ''' cloned from unchanged.
        ''' </summary>
        Public Sub New(ByVal oComponente As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal ListaArticoliPadrePrecedente As System.Collections.SortedList)
            Componente = oComponente
            If ListaArticoliPadrePrecedente IsNot Nothing Then
                ListaArticoliPadre = CType(ListaArticoliPadrePrecedente.Clone, System.Collections.SortedList)
            End If
        End Sub

        ''' <summary>
        ''' Adds the quantities to this component's totals. When a parent is given, the parent's
        ''' entry receives the same amounts: for example, an entry at 2 ordered and 1 requested plus
        ''' 3 and 0 becomes 5 and 1. The nested calls pass Nothing as parent, so the recursion stops
        ''' after one level.
        ''' </summary>
        Public Sub AggiungiQta(ByVal nQtaOrdinata As Decimal, ByVal nQtaRichiesta As Decimal, ByVal oArticoloPadre As ClassiArticolo.ClassiArticoli.clsArticolo)
            QtaOrdinata += nQtaOrdinata
            QtaRichiesta += nQtaRichiesta
            If oArticoloPadre IsNot Nothing Then
                Dim oArticoloPadrePrecedente As clsBoxGiacenzaComponente = Nothing
                Dim oArticoloPadreNuovo As clsBoxGiacenzaComponente
                If ListaArticoliPadre.ContainsKey(oArticoloPadre.IdArticolo) = False Then
                    oArticoloPadreNuovo = New clsBoxGiacenzaComponente(oArticoloPadre, Nothing)
                    oArticoloPadreNuovo.AggiungiQta(nQtaOrdinata, nQtaRichiesta, Nothing)
                    ListaArticoliPadre.Add(oArticoloPadre.IdArticolo, oArticoloPadreNuovo)
                Else
                    ' The new entry is built from the old one's totals plus the new amounts, then
                    ' swapped in through Remove and Add. The old object, which a cloned list may
                    ' also hold, is never modified.
                    oArticoloPadrePrecedente = CType(ListaArticoliPadre.Item(oArticoloPadre.IdArticolo), clsBoxGiacenzaComponente)
                    oArticoloPadreNuovo = New clsBoxGiacenzaComponente(oArticoloPadre, Nothing)
                    oArticoloPadreNuovo.AggiungiQta(oArticoloPadrePrecedente.QtaOrdinata, oArticoloPadrePrecedente.QtaRichiesta, Nothing)
                    oArticoloPadreNuovo.AggiungiQta(nQtaOrdinata, nQtaRichiesta, Nothing)
                    ListaArticoliPadre.Remove(oArticoloPadre.IdArticolo)
                    ListaArticoliPadre.Add(oArticoloPadre.IdArticolo, oArticoloPadreNuovo)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Sums QtaOrdinata over all parent entries. It is 0 when there are none.
        ''' </summary>
        Public ReadOnly Property GetQtaOrdinataPadre() As Decimal
            Get
                GetQtaOrdinataPadre = 0
                If ListaArticoliPadre IsNot Nothing AndAlso ListaArticoliPadre.Count > 0 Then
                    For Each DizEntry In ListaArticoliPadre
                        Dim oArticoloPadre As clsBoxGiacenzaComponente = CType(CType(DizEntry, System.Collections.DictionaryEntry).Value, clsBoxGiacenzaComponente)
                        GetQtaOrdinataPadre += oArticoloPadre.QtaOrdinata
                    Next
                End If
            End Get
        End Property

        ''' <summary>
        ''' Sums QtaRichiesta over all parent entries. It is 0 when there are none.
        ''' </summary>
        Public ReadOnly Property GetQtaRichiestaPadre() As Decimal
            Get
                GetQtaRichiestaPadre = 0
                If ListaArticoliPadre IsNot Nothing AndAlso ListaArticoliPadre.Count > 0 Then
                    For Each DizEntry In ListaArticoliPadre
                        Dim oArticoloPadre As clsBoxGiacenzaComponente = CType(CType(DizEntry, System.Collections.DictionaryEntry).Value, clsBoxGiacenzaComponente)
                        GetQtaRichiestaPadre += oArticoloPadre.QtaRichiesta
                    Next
                End If
            End Get
        End Property

        ''' <summary>
        ''' Declared without a type, so it returns Object wrapping the Decimal result.
        ''' </summary>
        Public ReadOnly Property QtaResidua()
            Get
                Return QtaGiacenza - QtaOrdinata - QtaRichiesta
            End Get
        End Property
    End Class

    Private Class clsItemRigaListaPromo
        Public RigaPrincipale As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
        Public RigheVarianti As SortedDictionary(Of Long, ClassiArticolo.ClassiArticoli.clsRigaDocumento)

        ''' <summary>
        ''' Leaves RigheVarianti as Nothing; callers using this constructor must not enumerate it
        ''' before assigning it.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Works on clones, so the source document's rows keep their quantities and promotion data.
        ''' ListFunzioni is replaced with its own Clone so the copy does not hold the source's list
        ''' object.
        ''' </summary>
        Public Sub New(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oRigaPrincipale As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal nIdPromo As Long, ByVal nContatorePromo As Long, ByVal nGruppoPromo As Long, ByVal nQta As Decimal, ByVal nIdSconto As Long, ByVal nPercIdSconto As Long, ByVal nQtaScontata As Decimal, ByVal nValSconto As Decimal)
            'Appoggio temporaneo la riga principale della promo
            RigaPrincipale = oRigaPrincipale.Clone
            RigaPrincipale.ListFunzioni = oRigaPrincipale.ListFunzioni.Clone
            'Aggiorno la qta della riga principale, la promo e lo sconto
            Dim nQtaOld As Decimal = RigaPrincipale.Qta
            RigaPrincipale.Qta = nQta
            RigaPrincipale.IdPromo = nIdPromo
            RigaPrincipale.ContatorePromo = nContatorePromo
            RigaPrincipale.GruppoPromo = nGruppoPromo
            RigaPrincipale.IdSconto = nIdSconto
            RigaPrincipale.PercIdSconto = nPercIdSconto
            RigaPrincipale.QtaScontata = nQtaScontata
            RigaPrincipale.ValSconto = nValSconto
            'Gestione delle righe variante
            RigheVarianti = New SortedDictionary(Of Long, ClassiArticolo.ClassiArticoli.clsRigaDocumento)
            For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocumento.Righe
                ' A variant is any sub-row (SubRiga above 0) with the same IdGruppo and NumRiga as
                ' the main row. They are keyed by SubRiga, and a repeated SubRiga makes
                ' SortedDictionary.Add throw.
                If oRigaDocumento.SubRiga > 0 AndAlso oRigaDocumento.IdGruppo = RigaPrincipale.IdGruppo AndAlso oRigaDocumento.NumRiga = RigaPrincipale.NumRiga Then
                    Dim oRigaVariante As ClassiArticolo.ClassiArticoli.clsRigaDocumento = oRigaDocumento.Clone
                    ' Keeps each variant in proportion to the main row. Main 4, variant 8 and new
                    ' quantity 2 give 8 / 4 * 2 = 4. A main row whose original quantity is 0 makes
                    ' this Decimal division throw DivideByZeroException.
                    Dim nQtaVar As Decimal = (oRigaDocumento.Qta / nQtaOld) * RigaPrincipale.Qta
                    oRigaVariante.Qta = nQtaVar
                    RigheVarianti.Add(oRigaDocumento.SubRiga, oRigaVariante)
                End If
            Next
        End Sub
    End Class

    Partial Private Class clsExternRow
        Public ExtendedDescriptions() As String
    End Class
#End Region

End Class
End Namespace
