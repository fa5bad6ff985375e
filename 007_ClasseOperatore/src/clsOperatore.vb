' Loads one operator's account row, badge codes, PIN and current till session from the database
' when the object is built, and offers shared helpers that probe for optional tables and read
' password-policy parameters. The constructor stores the connection and id, then LoadOperatore
' sets the concession, evolution and policy flags and uses them with the current database user to
' pick one of five SELECT shapes. It fills the fields, runs the group, operation and code loaders,
' and ends with GetActualState, which sets Stato and the till ids. ChangeEnableDisable and
' SetPasswordExpired write back through the same connection and repeat the change over
' DBLINK_EVOLUTION when either evolution flag is set.
Imports Priradex.Data


<Serializable()>
Partial Public Class clsOperatore
    ''' <summary>
    ''' Set only by the constructor and concatenated into every per-operator query below.
    ''' </summary>
    Private nIdOperatore As Long = 0
    Private cLogin As String = ""
    Private cPassword As String = ""
    Private cPIN As String = ""
    Private cNome As String = ""
    Private cCognome As String = ""
    Private cTelefono As String = ""
    Private cEMail As String = ""
    Private dLoginTime As Date
    Private dLogoutTime As Date
    Private nIdSessione As Long = 0
    ''' <summary>
    ''' These three concession fields stay empty unless ConcessionEnabled is true when the operator
    ''' is loaded, because only the concession query returns their columns.
    ''' </summary>
    Private cCodiceCONCESSION As String = ""
    Private cLoginCONCESSION As String = ""
    Private cPasswordCONCESSION As String = ""
    Private oConnection As IConnection


    ''' <summary>
    ''' The flags from here to nGGAvvisoChangePassword are computed once in LoadOperatore, before
    ''' the SELECT is built, and they decide which query shape is used.
    ''' </summary>
    Private lConcessionEnabled As Boolean = False
    Private lConcessionNcr As Boolean = False
    Private lPolicy As Boolean = False
    Private nGGScadenzaPassword As Long = 0
    Private nGGAvvisoChangePassword As Long = 0
    Private lEvolutionEnabled As Boolean = False
    Private lEvolution_USERS_Enabled As Boolean = False

    Private oGruppi As New Collection
    Public Operazioni As New Collection


    ''' <summary>
    ''' Reset to False at the end of LoadOperatore, so values just read from the database do not
    ''' count as pending changes.
    ''' </summary>
    Private lNeedToSave As Boolean = False
    Private lOperazioniUpdated As Boolean = False
    Private lGruppiUpdated As Boolean = False

    Public LastErrorSave As String = ""


    ''' <summary>
    ''' Till ids are filled by GetActualState from the session type; 0 means no till of that kind.
    ''' </summary>
    Private nIdCassaBoxOffice As Long = 0
    Private nIdCassaConcession As Long = 0

    Private nCashValue As Double = 0
    Private nVirtualValue As Double = 0
    Private nRateiValue As Double = 0
    Private nIngressiValue As Long = 0
    ''' <summary>
    ''' Keyed by Long: 1 holds the bar code, 2 the magnetic stripe, and 3 and 4 hold memory streams
    ''' over the oggetto bytes.
    ''' </summary>
    Private oListaCodici As New SortedList

    ''' <summary>
    ''' GetActualState declares a local with this same name, so it changes the state only through
    ''' the Stato property.
    ''' </summary>
    Private nStato As TypeStatoOperatore = TypeStatoOperatore.Empty
    Public Image As System.Drawing.Image
    Private lPasswordChanged As Boolean = False

    Public Event ValidChanged As ValidChangedEventHandler
    Public Event StatoChanged As StatoChangedEventHandler
    Public Event ValueChanged As ValueChangedEventHandler

    ''' <summary>
    ''' Session fields are reset before LoadOperatore runs, because GetActualState overwrites them
    ''' only when a non-null session value exists. The Boolean from LoadOperatore is discarded, so
    ''' an unknown id still gives an object whose strings are all empty.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal pIdOperatore As Long)
        oConnection = Connection
        nIdOperatore = pIdOperatore
        Stato = TypeStatoOperatore.Empty
        nIdCassaBoxOffice = 0
        nIdCassaConcession = 0
        dLoginTime = Date.MinValue
        dLogoutTime = Date.MinValue
        nIdSessione = 0
        LoadOperatore()
    End Sub

    Public Overrides Function ToString() As String
        Return Descrizione
    End Function

    ''' <summary>
    ''' Builds one SELECT for the operator id, copies the first row into the fields, and then loads
    ''' related data. Every exception is swallowed and leaves the fields as far as they were filled.
    ''' </summary>
    Private Function LoadOperatore() As Boolean
        Dim cSql As String = ""
        Dim rstTemp As IRecordSet
        Dim lRet As Boolean = False
        Try

            ' If Open fails to reach the Open state, the check below skips all the work and the
            ' function returns False.
            If oConnection.State <> ConnectionState.Open Then
                oConnection.Open()
            End If

            If oConnection.State = ConnectionState.Open Then

                ' These flags must be set before the branch below, which tests ConcessionEnabled
                ' and PolicyEnabled to choose the query.
                lConcessionEnabled = VerifyConcessionEnabled()
                lConcessionNcr = VerifyConcessionEnabled_NCR()

                lEvolutionEnabled = VerifyEvolutionEnabled()
                lEvolution_USERS_Enabled = Verify_USERS_EvolutionEnabled()
                Call InitPolicy()

                If Me.ConcessionEnabled Then

                    cSql = "select "
                    cSql = cSql & " idoperatore,"
                    cSql = cSql & " login,"
                    cSql = cSql & " password,"
                    cSql = cSql & " nome,"
                    cSql = cSql & " cognome,"
                    cSql = cSql & " telefono,"
                    cSql = cSql & " email,"
                    ' A null fine gives ABILITATO. When fine is at or before now, greatest returns
                    ' sysdate and the operator is DISABILITATO. When fine lies in the future, the
                    ' operator is still ABILITATO.
                    cSql = cSql & " decode(fine,null,'ABILITATO',decode(greatest(sysdate,fine),sysdate,'DISABILITATO','ABILITATO')) as stato_operatore,"
                    cSql = cSql & " codice_concession,"
                    cSql = cSql & " login_concession,"
                    cSql = cSql & " password_concession"
                    cSql = cSql & " from ("
                    cSql = cSql & " select"
                    cSql = cSql & " idoperatore,"
                    cSql = cSql & " nvl(login,'') as login,"
                    cSql = cSql & " nvl(password,'') as password,"
                    ' Both the placeholder 'NONE' and null become an empty string, so callers
                    ' never see the placeholder.
                    cSql = cSql & " decode(nome,'NONE','',null,'',nome) as nome,"
                    cSql = cSql & " decode(cognome,'NONE','',null,'',cognome) as cognome,"
                    cSql = cSql & " decode(telefono,'NONE','',null,'',telefono) as telefono,"
                    cSql = cSql & " decode(email,'NONE','',null,'',email) as email,"
                    ' fine is taken from the operatori table through a correlated subquery on the
                    ' same id.
                    cSql = cSql & " (select o.fine from operatori o where o.idoperatore = v_operatori_all.idoperatore) as fine,"
                    cSql = cSql & " nvl(codice_concession,'') as codice_concession,"
                    cSql = cSql & " nvl(login_concession,'') as login_concession,"
                    cSql = cSql & " nvl(password_concession,'') as password_concession"
                    cSql = cSql & " from v_operatori_all where idoperatore = " & Me.IdOperatore.ToString()
                    cSql = cSql & " )"

                ElseIf Me.PolicyEnabled Then

                    ' Both CINEMA branches judge the state by the FINE date; the other branches
                    ' judge it by IDSTATO_RIGA.
                    If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then

                        cSql = "select "
                        cSql = cSql & " o.idoperatore,"
                        cSql = cSql & " nvl(o.login,'') as login,"
                        cSql = cSql & " nvl(pwd.password,'') as password,"
                        cSql = cSql & " decode(o.nome,'NONE','',null,'',nome) as nome,"
                        cSql = cSql & " decode(o.cognome,'NONE','',null,'',cognome) as cognome,"
                        cSql = cSql & " decode(o.telefono,'NONE','',null,'',telefono) as telefono,"
                        cSql = cSql & " decode(o.email,'NONE','',null,'',email) as email,"
                        cSql = cSql & " DECODE(O.FINE,NULL,'ABILITATO',DECODE(GREATEST(SYSDATE, O.FINE),SYSDATE,'DISABILITATO', 'ABILITATO')) AS STATO_OPERATORE"
                        cSql = cSql & " from operatori o, pwd_operatori pwd where o.idoperatore = " & Me.IdOperatore.ToString()
                        cSql = cSql & " and"
                        ' The (+) outer join keeps an operator with no pwd_operatori row, whose
                        ' password then comes back through nvl.
                        cSql = cSql & " o.idoperatore = pwd.idoperatore(+)"

                    Else

                        cSql = "select "
                        cSql = cSql & " o.idoperatore,"
                        cSql = cSql & " nvl(o.login,'') as login,"
                        cSql = cSql & " nvl(pwd.password,'') as password,"
                        cSql = cSql & " decode(o.nome,'NONE','',null,'',nome) as nome,"
                        cSql = cSql & " decode(o.cognome,'NONE','',null,'',cognome) as cognome,"
                        cSql = cSql & " decode(o.telefono,'NONE','',null,'',telefono) as telefono,"
                        cSql = cSql & " decode(o.email,'NONE','',null,'',email) as email,"
                        ' IDSTATO_RIGA 1 gives DISABILITATO; any other value, null included, gives
                        ' ABILITATO.
                        cSql = cSql & " DECODE(IDSTATO_RIGA, 1,'DISABILITATO', 'ABILITATO') AS STATO_OPERATORE"
                        cSql = cSql & " from operatori o, pwd_operatori pwd where o.idoperatore = " & Me.IdOperatore.ToString()
                        cSql = cSql & " and"
                        cSql = cSql & " o.idoperatore = pwd.idoperatore(+)"

                    End If

                Else

                    ' Without the policy, the password is read from the operatori table itself
                    ' rather than from pwd_operatori.
                    If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then

                        cSql = "select "
                        cSql = cSql & " idoperatore,"
                        cSql = cSql & " nvl(login,'') as login,"
                        cSql = cSql & " nvl(password,'') as password,"
                        cSql = cSql & " decode(nome,'NONE','',null,'',nome) as nome,"
                        cSql = cSql & " decode(cognome,'NONE','',null,'',cognome) as cognome,"
                        cSql = cSql & " decode(telefono,'NONE','',null,'',telefono) as telefono,"
                        cSql = cSql & " decode(email,'NONE','',null,'',email) as email,"
                        cSql = cSql & " DECODE(FINE,NULL,'ABILITATO',DECODE(GREATEST(SYSDATE, FINE),SYSDATE,'DISABILITATO', 'ABILITATO')) AS STATO_OPERATORE"
                        cSql = cSql & " from operatori where idoperatore = " & Me.IdOperatore.ToString()

                    Else

                        cSql = "select "
                        cSql = cSql & " idoperatore,"
                        cSql = cSql & " nvl(login,'') as login,"
                        cSql = cSql & " nvl(password,'') as password,"
                        cSql = cSql & " decode(nome,'NONE','',null,'',nome) as nome,"
                        cSql = cSql & " decode(cognome,'NONE','',null,'',cognome) as cognome,"
                        cSql = cSql & " decode(telefono,'NONE','',null,'',telefono) as telefono,"
                        cSql = cSql & " decode(email,'NONE','',null,'',email) as email,"
                        cSql = cSql & " DECODE(IDSTATO_RIGA, 1,'DISABILITATO', 'ABILITATO') AS STATO_OPERATORE"
                        cSql = cSql & " from operatori where idoperatore = " & Me.IdOperatore.ToString()

                    End If

                End If

                rstTemp = oConnection.ExecuteQuery(cSql)
                ' EOF means no such operator. The fields then keep their initial empty values and
                ' the loaders are skipped.
                lRet = (Not rstTemp.EOF)

                If lRet Then

                    Me.cLogin = rstTemp.Fields("login").Value.ToString()
                    Me.cPassword = rstTemp.Fields("password").Value.ToString()
                    Me.cNome = rstTemp.Fields("nome").Value.ToString()
                    Me.cCognome = rstTemp.Fields("cognome").Value.ToString()
                    Me.cTelefono = rstTemp.Fields("telefono").Value.ToString()
                    Me.cEMail = rstTemp.Fields("email").Value.ToString()

                    ' The concession columns exist only in the concession query, so reading them
                    ' in any other branch would throw.
                    If Me.ConcessionEnabled Then

                        Me.cCodiceCONCESSION = rstTemp.Fields("codice_concession").Value.ToString()
                        Me.cLoginCONCESSION = rstTemp.Fields("login_concession").Value.ToString()
                        Me.cPasswordCONCESSION = rstTemp.Fields("password_concession").Value.ToString()

                    End If

                    Try
                        ' Any value except DISABILITATO, compared in upper case, counts as
                        ' enabled.
                        Me.lOperatoreAbilitato = (rstTemp.Fields("stato_operatore").Value.ToString().ToUpper() <> "DISABILITATO")
                    Catch ex As Exception
                        'elimino un evantuale ERRORE di lettura SE  rstTemp.Fields("stato_operatore").Value.ToString() = ""
                        Me.lOperatoreAbilitato = True
                    End Try


                    ' These loaders run only when the operator row was found.
                    LoadGruppiOperatore()
                    LoadOperazioni()
                    InitListaCodici()

                End If

                rstTemp.Close()

                If lRet Then
                    ' The PIN is read after the recordset is closed, and is an empty string when
                    ' no PIN row exists.
                    cPIN = GetPinOperatore(oConnection, IdOperatore)
                End If

                ' lRet is overwritten here, so the function reports the outcome of the session
                ' lookup rather than whether the operator row was found.
                lRet = GetActualState()
                lNeedToSave = False

            End If

        Catch ex As Exception

        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Writes the opposite of the current in-memory flag to the database. The flag itself is not
    ''' changed here, so callers need to reload the operator or set OperatoreAbilitato.
    ''' </summary>
    Public Function ChangeEnableDisable() As Boolean
        Dim lRet As Boolean = False

        Try

            Dim oParams As New clsParameters
            Dim cSql As System.Text.StringBuilder

            oParams.Add(":pIDOPERATORE", Me.IdOperatore)

            cSql = New Text.StringBuilder
            ' Setting FINE to SYSDATE makes the next load compute DISABILITATO, because
            ' greatest(sysdate, fine) then equals sysdate. Setting FINE to NULL makes it compute
            ' ABILITATO.
            If Me.lOperatoreAbilitato Then
                cSql.Append("UPDATE OPERATORI SET FINE = SYSDATE WHERE IDOPERATORE = :pIDOPERATORE")
            Else
                cSql.Append("UPDATE OPERATORI SET FINE = NULL WHERE IDOPERATORE = :pIDOPERATORE")
            End If
            oConnection.ExecuteNonQuery(cSql.ToString(), oParams, False)

            ' The linked table uses IDSTATO_RIGA, with 1 for disabled and 0 for enabled, which
            ' matches the decode used in the non-CINEMA queries.
            If Me.EvolutionEnabled OrElse Me.Evolution_USERS_Enabled Then

                cSql = New Text.StringBuilder
                If Me.lOperatoreAbilitato Then
                    cSql.Append("UPDATE OPERATORI@DBLINK_EVOLUTION SET IDSTATO_RIGA = 1 WHERE IDOPERATORE = :pIDOPERATORE")
                Else
                    cSql.Append("UPDATE OPERATORI@DBLINK_EVOLUTION SET IDSTATO_RIGA = 0 WHERE IDOPERATORE = :pIDOPERATORE")
                End If
                oConnection.ExecuteNonQuery(cSql.ToString(), oParams, False)

            End If



            ' Reached only when both updates ran without throwing.
            lRet = True

        Catch ex As Exception
            lRet = False
        End Try


        Return lRet

    End Function

    ''' <summary>
    ''' Reads the first PIN_OPERATORI row for the id. A null PIN, no row or any exception all give
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetPinOperatore(ByVal Connection As IConnection, ByVal IdOperatore As Long) As String
        Dim lRet As String = ""
        Try

            Dim sQuery As String = "select PIN from PIN_OPERATORI where IDOPERATORE = " & IdOperatore.ToString
            Dim rstTemp As IRecordSet = Connection.ExecuteQuery(sQuery)

            If Not rstTemp.EOF Then
                If Not rstTemp.Fields("pin").IsNull Then
                    lRet = rstTemp.Fields("pin").Value.ToString()
                End If
            End If
            rstTemp.Close()

        Catch ex As Exception
            lRet = ""
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' user_tables lists only tables owned by the connected user, so a table in another schema
    ''' reads as absent. The untyped parameter is late-bound.
    ''' </summary>
    Public Shared Function CheckExistCodiciOperatori(ByVal Connection) As Boolean
        Dim lRet As Boolean = False
        Try

            Dim cQuery As String = "select table_name from user_tables where table_name = 'CODICI_OPERATORI'"
            Dim rstTempLog As IRecordSet = Connection.ExecuteQuery(cQuery)
            lRet = (Not rstTempLog.EOF)
            rstTempLog.Close()
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

    Public Shared Function CheckExistLOG_USER_XTR(ByVal Connection) As Boolean
        Dim lRet As Boolean = False
        Try

            Dim cQuery As String = "select table_name from user_tables where table_name = 'LOG_USER_XTR'"
            Dim rstTempLog As IRecordSet = Connection.ExecuteQuery(cQuery)
            lRet = (Not rstTempLog.EOF)
            rstTempLog.Close()
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Returns True without writing when LOG_USER_XTR is absent. Because of the inner join with
    ''' PWD_OPERATORI, an operator without a password row inserts nothing but still returns True.
    ''' </summary>
    Public Shared Function InsertLOG_USER_XTR(ByVal Connection As IConnection, ByVal IdOperatore As Long) As Boolean
        Dim lRet As Boolean = False
        Try

            Dim cQuery As String = ""

            If CheckExistLOG_USER_XTR(Connection) Then
                cQuery = "insert into LOG_USER_XTR"
                cQuery = cQuery & " select "
                cQuery = cQuery & " SEQ_LOGUSER_XTR.nextval,"
                cQuery = cQuery & " O.IDOPERATORE,"
                cQuery = cQuery & " O.NOME,"
                cQuery = cQuery & " O.COGNOME,"
                cQuery = cQuery & " P.PASSWORD_SHA1,"
                cQuery = cQuery & " P.DATA_INS,"
                ' The logged expiry is DATA_INS plus GG_SCADENZA_PASSWORD days: with 90 it is 90
                ' days after DATA_INS. A missing parameter gives 0, so the expiry equals DATA_INS.
                cQuery = cQuery & " P.DATA_INS + (select to_number(nvl(max(property_value),'0')) as numero from parametri_cassa where property_name = 'GG_SCADENZA_PASSWORD')"
                cQuery = cQuery & " from"
                cQuery = cQuery & " OPERATORI O, PWD_OPERATORI P"
                cQuery = cQuery & " where"
                cQuery = cQuery & " O.IDOPERATORE = " & IdOperatore.ToString
                cQuery = cQuery & " AND"
                cQuery = cQuery & " O.IDOPERATORE = P.IDOPERATORE"

                Connection.ExecuteNonQuery(cQuery, False)
                lRet = True

            Else
                lRet = True
            End If

        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Defaults to True and is set by LoadOperatore from the stato_operatore column.
    ''' </summary>
    Private lOperatoreAbilitato As Boolean = True
    Public Property OperatoreAbilitato() As Boolean
        Get
            Return Me.lOperatoreAbilitato
        End Get
        Set(ByVal value As Boolean)
            Me.lOperatoreAbilitato = value
        End Set
    End Property

    Public Property ListaCodici() As SortedList
        Get
            Return Me.oListaCodici
        End Get
        Set(ByVal value As SortedList)
            Me.oListaCodici = value
        End Set
    End Property

    ''' <summary>
    ''' Runs only for a positive id when CODICI_OPERATORI exists. The list is cleared first so a
    ''' reload keeps no stale codes. Any exception stops the fill silently and keeps the entries
    ''' already added.
    ''' </summary>
    Private Sub InitListaCodici()
        If Me.IdOperatore > 0 AndAlso CheckExistCodiciOperatori(Me.oConnection) Then
            Try

                Me.oListaCodici.Clear()

                Dim cQuery As String = "select * from codici_operatori where idoperatore = " & Me.IdOperatore.ToString
                Dim rstTemp As IRecordSet = Me.oConnection.ExecuteQuery(cQuery)
                While Not rstTemp.EOF

                    ' Null codes and codes that are blank after trimming are skipped.
                    If Not rstTemp.Fields("bar_code").IsNull AndAlso rstTemp.Fields("bar_code").Value.ToString().Trim() <> "" Then
                        Me.oListaCodici.Add(CLng("1"), rstTemp.Fields("bar_code").Value.ToString())
                    End If
                    If Not rstTemp.Fields("banda_magnetica").IsNull AndAlso rstTemp.Fields("banda_magnetica").Value.ToString().Trim() <> "" Then
                        Me.oListaCodici.Add(CLng("2"), rstTemp.Fields("banda_magnetica").Value.ToString())
                    End If
                    If Not rstTemp.Fields("oggetto").IsNull Then
                        Dim bData() As Byte = rstTemp.Fields("oggetto").Value
                        Dim Ms As New System.IO.MemoryStream(bData)
                        Me.oListaCodici.Add(CLng("3"), Ms)
                    End If
                    If Not rstTemp.Fields("oggetto").IsNull Then
                        Dim bData() As Byte = rstTemp.Fields("oggetto").Value
                        Dim Ms As New System.IO.MemoryStream(bData)
                        Me.oListaCodici.Add(CLng("4"), Ms)
                    End If

                    rstTemp.MoveNext()
                End While
                rstTemp.Close()

            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the operator state in two steps. A link to a CASH_DRAWER storage gives CashDrawer, and
    ''' then a non-null stato in the first MM_SESSIONI row replaces it. On an exception nothing is
    ''' returned explicitly, so the result is False and Stato is left unchanged.
    ''' </summary>
    Public Function GetActualState() As Boolean
        Dim cSql As String
        Dim rstTemp As IRecordSet

        Dim nStato As TypeStatoOperatore = TypeStatoOperatore.Empty

        Try

            cSql = ""
            cSql = cSql & " select"
            cSql = cSql & " mm_storage_human_link.storage_id"
            cSql = cSql & " from"
            cSql = cSql & " mm_storage_human_link, v_mm_storage"
            cSql = cSql & " where"
            cSql = cSql & " v_mm_storage.tipology = 'CASH_DRAWER'"
            cSql = cSql & " and"
            cSql = cSql & " mm_storage_human_link.storage_human_id = " & Me.IdOperatore.ToString()
            cSql = cSql & " and"
            cSql = cSql & " mm_storage_human_link.storage_id = v_mm_storage.storage_id "

            rstTemp = oConnection.ExecuteQuery(cSql)

            ' Example: a cash-drawer link plus a session row whose stato is null leaves the state
            ' at CashDrawer. With no link and no session row it stays Empty.
            If Not rstTemp.EOF Then
                nStato = TypeStatoOperatore.CashDrawer
            End If

            cSql = "select * from MM_SESSIONI where idoperatore = " & Me.IdOperatore.ToString()

            rstTemp = oConnection.ExecuteQuery(cSql)
            If Not rstTemp.EOF Then

                If rstTemp.Fields("idcassa").IsNull = False Then

                    ' Session type B fills only the box-office till and C only the concession
                    ' till. X fills both, looking up the concession till linked to the box-office
                    ' till.
                    If rstTemp.Fields("type").Value.ToString() = "B" Then

                        Me.nIdCassaBoxOffice = rstTemp.Fields("idcassa").Value
                        Me.nIdCassaConcession = 0

                    ElseIf rstTemp.Fields("type").Value.ToString() = "C" Then

                        Me.nIdCassaConcession = rstTemp.Fields("idcassa").Value
                        Me.nIdCassaBoxOffice = 0

                    ElseIf rstTemp.Fields("type").Value.ToString() = "X" Then

                        Me.nIdCassaBoxOffice = rstTemp.Fields("idcassa").Value
                        Me.nIdCassaConcession = GetIdCassaConcessionLinkBoxOffice(rstTemp.Fields("idcassa").Value)

                    End If

                    ' Times and the session id are overwritten only when non-null, so otherwise
                    ' Date.MinValue and 0 from the constructor remain.
                    If rstTemp.Fields("login").IsNull = False Then Me.dLoginTime = rstTemp.Fields("login").Value
                    If rstTemp.Fields("logout").IsNull = False Then Me.dLogoutTime = rstTemp.Fields("logout").Value
                    If rstTemp.Fields("idsessione").IsNull = False Then Me.nIdSessione = rstTemp.Fields("idsessione").Value

                End If

                If rstTemp.Fields("stato").IsNull = False Then
                    nStato = rstTemp.Fields("stato").Value
                End If

            End If
            rstTemp.Close()
            Me.Stato = nStato
            Return True


        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Returns numcassa_conc for the box-office till, or 0 when there is no row, the value is null
    ''' or the query throws.
    ''' </summary>
    Public Function GetIdCassaConcessionLinkBoxOffice(ByVal IdCassaBoxOffice As Long) As Long
        Dim lRet As Long = 0
        Try

            Dim cSql As String = "select numcassa_conc from MM_CASSE_BOX_CONC where idcassa = " & IdCassaBoxOffice.ToString
            Dim rstTemp As IRecordSet = oConnection.ExecuteQuery(cSql)

            If Not rstTemp.EOF Then
                If Not rstTemp.Fields("numcassa_conc").IsNull Then
                    lRet = rstTemp.Fields("numcassa_conc").Value
                End If
            End If

        Catch ex As Exception

        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' True only when PWD_OPERATORI exists and CECHK_AND_CAMBIO_PASSWORD equals exactly ABILITATO.
    ''' If reading parametri_cassa throws, the same check is repeated against proprieta_generali and
    ''' its valore column.
    ''' </summary>
    Public Shared Function VerifyPolicy(ByVal Connection As IConnection) As Boolean
        Dim cSql As String = ""
        Dim rsTemp As IRecordSet
        Dim lRet As Boolean = False

        Try

            cSql = "select table_name from user_tables where table_name='PWD_OPERATORI'"

            rsTemp = Connection.ExecuteQuery(cSql)
            lRet = (Not rsTemp.EOF)
            rsTemp.Close()


            If lRet Then

                cSql = "select * from parametri_cassa where property_name = 'CECHK_AND_CAMBIO_PASSWORD'"

                rsTemp = Connection.ExecuteQuery(cSql)
                lRet = ((Not rsTemp.EOF) AndAlso (Not rsTemp.Fields("property_value").IsNull) AndAlso (rsTemp.Fields("property_value").Value.ToString() = "ABILITATO"))
                rsTemp.Close()

            End If

        Catch ex As Exception

            Try
                cSql = "select table_name from user_tables where table_name='PWD_OPERATORI'"
                rsTemp = Connection.ExecuteQuery(cSql)
                lRet = (Not rsTemp.EOF)
                rsTemp.Close()

                If lRet Then

                    cSql = "select * from proprieta_generali where proprieta = 'CECHK_AND_CAMBIO_PASSWORD'"
                    rsTemp = Connection.ExecuteQuery(cSql)
                    lRet = ((Not rsTemp.EOF) AndAlso (Not rsTemp.Fields("valore").IsNull) AndAlso (rsTemp.Fields("valore").Value.ToString() = "ABILITATO"))
                    rsTemp.Close()

                End If

            Catch ex2 As Exception
                lRet = False
            End Try

        End Try

        Return lRet

    End Function

    ''' <summary>
    ''' Same table probe as CheckExistCodiciOperatori but with a typed parameter; an exception
    ''' leaves the result False.
    ''' </summary>
    Public Shared Function VerifyCodiciOperatori(ByVal Connection As IConnection) As Boolean
        Dim cSql As String = ""
        Dim rsTemp As IRecordSet
        Dim lRet As Boolean = False

        Try
            cSql = "select table_name from user_tables where table_name='CODICI_OPERATORI'"
            rsTemp = Connection.ExecuteQuery(cSql)
            lRet = (Not rsTemp.EOF)
            rsTemp.Close()
        Catch ex As Exception
        End Try

        Return lRet

    End Function


    ''' <summary>
    ''' Defaults to 90 days and is replaced only when the policy is on and the stored value is
    ''' numeric, so a non-numeric value also gives 90. Each read queries again and reruns
    ''' VerifyPolicy.
    ''' </summary>
    Public Shared ReadOnly Property GGScadenzaPassword(ByVal Connection As IConnection) As Long
        Get
            Dim lResult As Long = 90
            Dim cSql As String = ""

            Try

                If VerifyPolicy(Connection) Then

                    cSql = "select * from parametri_cassa where property_name = 'GG_SCADENZA_PASSWORD'"

                    Dim rstTemp As IRecordSet = Connection.ExecuteQuery(cSql)
                    If ((Not rstTemp.EOF) AndAlso (Not rstTemp.Fields("property_value").IsNull) AndAlso (IsNumeric(rstTemp.Fields("property_value").Value.ToString()))) Then
                        lResult = CLng(rstTemp.Fields("property_value").Value.ToString())
                    End If
                    rstTemp.Close()

                End If

            Catch ex As Exception
            End Try

            Return lResult
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as GGScadenzaPassword, reading DAY_ASK_CHG_PWD with a default of 14 days.
    ''' </summary>
    Public Shared ReadOnly Property GGAvvisoScadenzaPassword(ByVal Connection As IConnection) As Long
        Get
            Dim lResult As Long = 14 'ATTENZIONE AL VALORE DI DEFAULT!!!!
            Dim cSql As String = ""

            Try

                If VerifyPolicy(Connection) Then

                    cSql = "select * from parametri_cassa where property_name = 'DAY_ASK_CHG_PWD'"

                    Dim rstTemp As IRecordSet = Connection.ExecuteQuery(cSql)
                    If ((Not rstTemp.EOF) AndAlso (Not rstTemp.Fields("property_value").IsNull) AndAlso (IsNumeric(rstTemp.Fields("property_value").Value.ToString()))) Then
                        lResult = CLng(rstTemp.Fields("property_value").Value.ToString())
                    End If
                    rstTemp.Close()

                End If

            Catch ex As Exception
            End Try

            Return lResult
        End Get
    End Property

    ''' <summary>
    ''' Each of the two properties calls VerifyPolicy again, so this makes three separate policy
    ''' checks against the database.
    ''' </summary>
    Private Sub InitPolicy()

        Me.lPolicy = VerifyPolicy(oConnection)
        Me.nGGScadenzaPassword = GGScadenzaPassword(oConnection)
        Me.nGGAvvisoChangePassword = GGAvvisoScadenzaPassword(oConnection)

    End Sub

    ''' <summary>
    ''' dDataScadenza is filled ByRef by GetValuesPolicyScadenzaAvviso. Only its expired flag is
    ''' returned, and the warning outputs are discarded.
    ''' </summary>
    Public Function PasswordExpired(ByRef dDataScadenza As Date) As Boolean
        Dim lRet As Boolean = False
        Dim dDataAvviso As Date = Now()
        Dim lPasswordPuoAvvisare As Boolean = False

        GetValuesPolicyScadenzaAvviso(oConnection, Me.IdOperatore, dDataScadenza, lRet, dDataAvviso, lPasswordPuoAvvisare)

        Return lRet

    End Function

    ''' <summary>
    ''' The mirror of PasswordExpired: it returns the warning flag, fills dDataAvviso and discards
    ''' the expiry outputs.
    ''' </summary>
    Public Function AskChangePassword(ByRef dDataAvviso As Date) As Boolean
        Dim dDataScadenza As Date = Now()
        Dim lPasswordScaduta As Boolean = False
        Dim lRet As Boolean = False

        GetValuesPolicyScadenzaAvviso(oConnection, Me.IdOperatore, dDataScadenza, lPasswordScaduta, dDataAvviso, lRet)

        Return lRet

    End Function

    ''' <summary>
    ''' Returns True even when the evolution update fails, because the inner Catch swallows that
    ''' error. Only a failure of the local update gives False.
    ''' </summary>
    Public Function SetPasswordExpired() As Boolean
        Dim lRet As Boolean = True

        Try

            Dim nGG_ScadenzaPassword As Long = GGScadenzaPassword(oConnection)

            ' Example: with a 90-day limit, DATA_INS becomes 91 days before today's midnight, one
            ' day beyond the window. TRUNC removes the time of day.
            Dim cSql As String = "UPDATE PWD_OPERATORI SET DATA_INS = TRUNC(SYSDATE) - :pGIORNI_SCADENZA - 1 WHERE IDOPERATORE = :pIDOPERATORE"
            Dim oParams As New clsParameters
            oParams.Add("pGIORNI_SCADENZA", nGG_ScadenzaPassword)
            oParams.Add(":pIDOPERATORE", Me.IdOperatore)

            oConnection.ExecuteNonQuery(cSql, oParams, False)

            'EVOLUTION DBLINK
            Try
                If Me.EvolutionEnabled OrElse Me.Evolution_USERS_Enabled Then
                    cSql = "UPDATE PWD_OPERATORI@DBLINK_EVOLUTION SET DATA_INS = TRUNC(SYSDATE) - :pGIORNI_SCADENZA - 1 WHERE IDOPERATORE = :pIDOPERATORE"
                    oConnection.ExecuteNonQuery(cSql, oParams, False)
                End If
            Catch ex As Exception
            End Try


        Catch ex As Exception
            lRet = False
        End Try

        Return lRet

    End Function


End Class
