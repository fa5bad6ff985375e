' Handles operators and their permissions: finding which till an operator's session is linked to,
' keeping the catalog of named operations, logging in, and checking rights. clsOperazione gets its
' description from the SingletonOperazione cache first and from the operazioni table only when the
' cache lacks it. The cache is one shared Collection guarded by a mutex; Reset empties it and the
' next GetInstance reloads it. Login builds one SQL query from the password policy, an optional
' operation and an optional operator id. If no row matches and operator codes are enabled, it
' tries badge codes. Finally it may force or offer a password change through caller delegates or a
' dialog.
Imports System.Data
Imports System.Math

Imports Priradex.Data
Imports System.Collections.Generic
Imports System.Text

Partial Public Class clsOperatore

#Region "Property"

    ''' <summary>
    ''' Signatures for the operator's notifications; SetSaleValues raises ValueChanged and passes
    ''' the operator itself so listeners can read the new totals.
    ''' </summary>
    Public Delegate Sub StatoChangedEventHandler(ByVal Operatore As clsOperatore)
    Public Delegate Sub ValidChangedEventHandler(ByVal Valid As Boolean)
    Public Delegate Sub ValueChangedEventHandler(ByVal Operatore As clsOperatore)

    ''' <summary>
    ''' Operator states spaced ten apart, from Empty (0) up to Logout (60).
    ''' </summary>
    Public Enum TypeStatoOperatore As Integer
        [Empty] = 0
        CashDrawer = 10
        Linking = 20
        Linked = 30
        Login = 40
        Pause = 50
        Logout = 60
    End Enum
#End Region

#Region "private member"

#End Region

    ''' <summary>
    ''' Reads the operator's session row and caches the linked till ids, which GetIdCassaBoxOffice
    ''' and GetIdCassaConcession later return. Returns True when either id is positive.
    ''' </summary>
    Function IsLinkedToCassa() As Boolean
        Dim oRs As IRecordSet
        ' The numeric id is appended directly. Only the first returned row is examined, even when
        ' the operator has several sessions.
        Dim cSQL As String = "select * from mm_sessioni where idoperatore = " + IdOperatore.ToString

        Try
            oRs = oConnection.ExecuteQuery(cSQL)
            ' No session row clears both ids, so a later call after unlinking reports False.
            If oRs.EOF() Then
                nIdCassaBoxOffice = 0
                nIdCassaConcession = 0
            Else
                ' Type C sets only the concession id, and B only the box-office id. The id not
                ' named keeps whatever an earlier call left in it. Any other type changes neither
                ' id.
                If oRs.Fields("type").Value = "C" Then
                    nIdCassaConcession = oRs.Fields("idcassa").Value
                ElseIf oRs.Fields("type").Value.ToString() = "B" Then
                    nIdCassaBoxOffice = oRs.Fields("idcassa").Value
                ElseIf oRs.Fields("type").Value.ToString() = "X" Then
                    nIdCassaBoxOffice = oRs.Fields("idcassa").Value
                    nIdCassaConcession = GetIdCassaConcessionLinkBoxOffice(oRs.Fields("idcassa").Value)
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            ' A failed query resets both ids, so the function returns False rather than raising.
            nIdCassaBoxOffice = 0
            nIdCassaConcession = 0
        End Try
        Return (nIdCassaBoxOffice > 0) Or (nIdCassaConcession > 0)
    End Function

    ''' <summary>
    ''' Returns only the value cached by the last IsLinkedToCassa call, so call that first.
    ''' </summary>
    Function GetIdCassaBoxOffice() As Long
        Return nIdCassaBoxOffice
    End Function

    Function GetIdCassaConcession() As Long
        Return nIdCassaConcession
    End Function

    ''' <summary>
    ''' Replaces all four sale totals at once and then notifies listeners, so handlers see a
    ''' consistent set.
    ''' </summary>
    Sub SetSaleValues(ByVal nIngressi As Long, ByVal nCash As Double, ByVal nVirtual As Double, ByVal nRatei As Double)
        nIngressiValue = nIngressi
        nCashValue = nCash
        nVirtualValue = nVirtual
        nRateiValue = nRatei
        RaiseEvent ValueChanged(Me)
    End Sub
End Class

''' <summary>
''' One named operation (a right an operator can be granted), identified by a string id and shown by
''' its description.
''' </summary>
Public Class clsOperazione
    Private cIdOperazione As String = ""
    Private cDescrizione As String = ""
    ''' <summary>
    ''' Stored and exposed as HardLinked. Nothing in this class reads it.
    ''' </summary>
    Private lHardLinked As Boolean = False
    ''' <summary>
    ''' Used only to look up the description. It is Nothing for objects built by the two
    ''' constructors that take no connection.
    ''' </summary>
    Private Connection As IConnection

#Region "Costruttori"
    Sub New()

    End Sub

    ''' <summary>
    ''' Loads the description for IdOperazione, from the cache or from the database.
    ''' </summary>
    Sub New(ByVal Connection As IConnection, ByVal IdOperazione As String, ByVal HardLinked As Boolean)
        Me.Connection = Connection
        cIdOperazione = IdOperazione
        lHardLinked = HardLinked

        InitOperazione()
    End Sub

    ''' <summary>
    ''' Builds an operation entirely in memory without touching any database. CheckTableOperazioni
    ''' uses this form for its built-in list.
    ''' </summary>
    Sub New(ByVal IdOperazione As String, ByVal Descrizione As String)
        cIdOperazione = IdOperazione
        cDescrizione = Descrizione

        lHardLinked = False
    End Sub
#End Region

    ''' <summary>
    ''' Returns the description, so list and combo controls bound to these objects show readable
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descrizione
    End Function

#Region "Private method"
    ''' <summary>
    ''' Fills cDescrizione for the current id. Any exception is swallowed, and a missing id leaves
    ''' the previous description unchanged.
    ''' </summary>
    Private Sub InitOperazione()
        Dim Command As String = ""
        Dim oRs As IRecordSet
        Try
            ' When called while SingletonOperazione is loading, GetInstance re-enters its mutex on
            ' the same thread, which a Mutex allows. Because _singleton is assigned before loading
            ' starts, the call returns the partly filled cache. The id is not yet in it, so the
            ' lookup falls through to the direct query below.
            Dim oOperazione As clsOperazione = SingletonOperazione.GetInstance(Connection).GetOperazione(IdOperazione)
            If Not oOperazione Is Nothing Then
                cDescrizione = oOperazione.Descrizione
            Else
                If Not Connection Is Nothing Then
                    ' Opens the connection if needed and proceeds only if it actually reached
                    ' Open.
                    If Connection.State <> ConnectionState.Open Then
                        Connection.Open()
                    End If
                    If Connection.State = ConnectionState.Open Then
                        ' Single quotes are doubled so an id containing a quote stays inside the
                        ' SQL literal.
                        Command = "select * from operazioni where idoperazione = '" + IdOperazione.Replace("'", "''") + "'"
                        oRs = Connection.ExecuteQuery(Command)
                        If oRs.EOF = False Then
                            cDescrizione = oRs.Fields("descrizione").Value.ToString()
                        End If
                        oRs.Close()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Property"
    Public Property IdOperazione() As String
        Get
            Return cIdOperazione
        End Get
        Set(ByVal value As String)
            ' Changing the id reloads the description immediately. If the new id is not found, the
            ' old description remains.
            cIdOperazione = value
            InitOperazione()
        End Set
    End Property

    ReadOnly Property Descrizione() As String
        Get
            Return cDescrizione
        End Get
    End Property

    Property HardLinked() As Boolean
        Get
            Return lHardLinked
        End Get
        Set(ByVal value As Boolean)
            lHardLinked = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Returns the shared cached Collection itself, not a copy, so every caller sees the same
    ''' object. Reload=True discards the cache first, so the table is read again.
    ''' </summary>
    Function GetListaOperazioni(Optional ByVal Reload As Boolean = False) As Collection
        Dim oRet As New Collection

        If Reload = True Then
            SingletonOperazione.Reset()
        End If

        oRet = SingletonOperazione.GetInstance(Connection).Operazioni

        Return oRet
    End Function

    ''' <summary>
    ''' Makes sure the operazioni table (and its Evolution mirror when enabled) contains each
    ''' built-in operation with the current-language description. Returns False if anything throws.
    ''' Rows committed before the failure stay committed.
    ''' </summary>
    Public Shared Function CheckTableOperazioni(ByVal Connection As IConnection) As Boolean
        Dim lRet As Boolean = True
        Try
            ' Keyed by id. A repeated id in the list below would throw on Add, and the function
            ' would then return False before touching the database.
            Dim lista_operazioni As SortedList = New SortedList
            Dim oOperazione As clsOperazione
            Dim cSQL As String = ""
            Dim oRs As IRecordSet = Nothing
            ' Descriptions pass through ml_string, so the stored text follows the current
            ' language. Running under another language rewrites every description.
            oOperazione = New clsOperazione("ALL", clsMultiLanguageOperatori.ml_string("Tutte le Operazioni"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("AMMINISTRAZIONE", clsMultiLanguageOperatori.ml_string("Amministrazione"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("CREA SALE", clsMultiLanguageOperatori.ml_string("Creazione/Modifca Sale"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("REGIA", clsMultiLanguageOperatori.ml_string("Regia"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("RIEPILOGHI", clsMultiLanguageOperatori.ml_string("Riepiloghi"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("BORDERO", clsMultiLanguageOperatori.ml_string("Bordero"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("BOXOFFICE", clsMultiLanguageOperatori.ml_string("Cassa"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("USER_MANAGER", clsMultiLanguageOperatori.ml_string("Gestione Operatori"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("GROUP_MANAGER", clsMultiLanguageOperatori.ml_string("Gestione Gruppi"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("SCONTO_CASSA_BAR", clsMultiLanguageOperatori.ml_string("Sconto Cassa Bar"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("SUPERUSER", clsMultiLanguageOperatori.ml_string("Superuser"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("CASH_MANAGER", clsMultiLanguageOperatori.ml_string("Gestione CashBoxManager"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("SALE_BOXOFFICE", clsMultiLanguageOperatori.ml_string("Vendita alle Casse Box"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("SALE_CONCESSION", clsMultiLanguageOperatori.ml_string("Vendita alle Casse Bar"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("OPEN_CASH_DRAWER", clsMultiLanguageOperatori.ml_string("Apertura Cassetto"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("FUNC_FISCAL_PRINTER", clsMultiLanguageOperatori.ml_string("Funzioni Stampanti Fiscali"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("EVMAIN", clsMultiLanguageOperatori.ml_string("Gestionale Evolution"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("EDIT_SCONTI", clsMultiLanguageOperatori.ml_string("Codifica Codici Sconto"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("EDIT_PROMOZIONI", clsMultiLanguageOperatori.ml_string("Codifica Promozioni"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("STORNO_CASSA_BAR", clsMultiLanguageOperatori.ml_string("Storno Cassa Bar"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            oOperazione = New clsOperazione("GESTIONE_TESSERE", clsMultiLanguageOperatori.ml_string("Creazione, modifica, cancellazione delle tessere"))
            lista_operazioni.Add(oOperazione.IdOperazione, oOperazione)

            ' Built with id 0 only to read EvolutionEnabled, which decides whether the linked
            ' database is synchronised too.
            Dim oOperatore As clsOperatore = New clsOperatore(Connection, 0)
            ' A SortedList enumerates in key order, so rows are checked alphabetically by id.
            For Each kvp As DictionaryEntry In lista_operazioni
                oOperazione = CType(kvp.Value, clsOperazione)
                cSQL = "select * from operazioni where idoperazione = '" + oOperazione.IdOperazione.Replace("'", "''") + "'"
                oRs = Connection.ExecuteQuery(cSQL)
                ' Missing rows are inserted. Existing rows are updated only when the description
                ' is null or differs, so an up-to-date table gets no writes. Each write is
                ' committed on its own.
                If oRs.EOF Then
                    cSQL = "insert into operazioni (idoperazione, descrizione) values('" + oOperazione.IdOperazione.Replace("'", "''") + "','" + oOperazione.Descrizione.Replace("'", "''") + "')"
                    Connection.ExecuteNonQuery(cSQL, False)
                    Connection.ExecuteNonQuery("commit", False)
                Else
                    If oRs.Fields("descrizione").IsNull OrElse oRs.Fields("descrizione").Value.ToString() <> oOperazione.Descrizione Then
                        cSQL = "update operazioni set descrizione = '" + oOperazione.Descrizione.Replace("'", "''") + "' where idoperazione = '" + oOperazione.IdOperazione.Replace("'", "''") + "'"
                        Connection.ExecuteNonQuery(cSQL, False)
                        Connection.ExecuteNonQuery("commit", False)
                    End If
                End If
                oRs.Close()
                If oOperatore.EvolutionEnabled = True Then
                    ' Same insert-or-update check against the operazioni table reached through the
                    ' dblink_evolution database link.
                    cSQL = "select * from operazioni@dblink_evolution where idoperazione = '" + oOperazione.IdOperazione.Replace("'", "''") + "'"
                    oRs = Connection.ExecuteQuery(cSQL)
                    If oRs.EOF Then
                        cSQL = "insert into operazioni@dblink_evolution (idoperazione, descrizione) values('" + oOperazione.IdOperazione.Replace("'", "''") + "','" + oOperazione.Descrizione.Replace("'", "''") + "')"
                        Connection.ExecuteNonQuery(cSQL, False)
                        Connection.ExecuteNonQuery("commit", False)
                    Else
                        If oRs.Fields("descrizione").IsNull OrElse oRs.Fields("descrizione").Value.ToString() <> oOperazione.Descrizione Then
                            cSQL = "update operazioni@dblink_evolution set descrizione = '" + oOperazione.Descrizione.Replace("'", "''") + "' where idoperazione = '" + oOperazione.IdOperazione.Replace("'", "''") + "'"
                            Connection.ExecuteNonQuery(cSQL, False)
                            Connection.ExecuteNonQuery("commit", False)
                        End If
                    End If
                    oRs.Close()
                End If
            Next
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function


End Class

''' <summary>
''' Process-wide cache of all operations, keyed by idoperazione and loaded once on the first
''' GetInstance.
''' </summary>
Public Class SingletonOperazione

    ''' <summary>
    ''' Public and mutable: GetListaOperazioni hands this same Collection to callers.
    ''' </summary>
    Public Operazioni As New Collection
    Private Shared _singleton As SingletonOperazione
    ''' <summary>
    ''' Serialises creation and Reset across threads. GetOperazione itself runs without it.
    ''' </summary>
    Private Shared _mu As New Threading.Mutex()
    Public Connection As IConnection

    Private Sub New(ByVal Connection As IConnection)
        Me.Connection = Connection
    End Sub

    ''' <summary>
    ''' Drops the cache. The next GetInstance builds a new one from the database, so rows added
    ''' since the first load become visible.
    ''' </summary>
    Public Shared Sub Reset()
        _mu.WaitOne()

        Try
            _singleton = Nothing
        Finally
            _mu.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Reads every operation ordered by id and adds each under its id as key. An exception
    ''' (including a duplicate key) stops the loop and is swallowed, leaving whatever was loaded so
    ''' far.
    ''' </summary>
    Private Sub LoadOperazioni()
        Dim oRs As IRecordSet
        Dim Command As String = "select * from operazioni order by idoperazione"
        Dim oOperazione As clsOperazione

        Try
            oRs = Connection.ExecuteQuery(Command)
            Do While oRs.EOF = False
                ' Each new clsOperazione re-enters GetInstance through InitOperazione and, not yet
                ' finding itself in the cache, reads its description with one more query.
                oOperazione = New clsOperazione(Connection, oRs.Fields("idoperazione").Value, False)
                _singleton.Operazioni.Add(Key:=oRs.Fields("idoperazione").Value, Item:=oOperazione)
                oRs.MoveNext()
            Loop
            oRs.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the shared instance, not Me, and returns Nothing for an unknown id. Callers treat
    ''' Nothing as a cache miss.
    ''' </summary>
    Public Function GetOperazione(ByVal idOperazione As String) As clsOperazione
        Dim oRet As clsOperazione = Nothing

        If _singleton.Operazioni.Contains(idOperazione) Then
            oRet = CType(_singleton.Operazioni(idOperazione), clsOperazione)
        End If

        Return oRet
    End Function

    ''' <summary>
    ''' The Connection argument matters only when the cache is first created. Later calls return the
    ''' existing instance and ignore it.
    ''' </summary>
    Public Shared Function GetInstance(ByVal Connection As IConnection) As SingletonOperazione
        _mu.WaitOne()

        Try
            If (_singleton Is Nothing) Then
                ' _singleton is assigned before LoadOperazioni runs. That lets re-entrant calls
                ' during loading get this instance instead of creating another.
                _singleton = New SingletonOperazione(Connection)
                _singleton.LoadOperazioni()
            End If
            Return _singleton
        Finally
            _mu.ReleaseMutex()
        End Try
    End Function
End Class

''' <summary>
''' Holds only shared members; the private constructor prevents instances.
''' </summary>
<System.Serializable()> _
Public Class clsLoggerUser

#Region "Delegate for call back messages for changing password"
    ''' <summary>
    ''' Message callback: shows cMessage for the operator and returns True when the user wants to
    ''' change the password now.
    ''' </summary>
    Public Delegate Function delegateFunctionChangePassword_Message(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal cMessage As String) As Boolean
    ''' <summary>
    ''' Change callback: performs the change and returns True on success. When absent, Login falls
    ''' back to the ChangePassword dialog.
    ''' </summary>
    Public Delegate Function delegateFunctionChangePassword_Change(ByVal Connection As IConnection, ByVal IdOperatore As Long) As Boolean
#End Region

#Region "Costructor"
    Private Sub New()

    End Sub
#End Region

    ''' <summary>
    ''' Returns the logged-in operator, or Nothing when credentials, status, permission or a
    ''' required password change fail. The optional arguments narrow the match or replace the
    ''' interactive prompts.
    ''' </summary>
    Public Shared Function Login(ByVal Connection As IConnection, _
                            ByVal LoginName As String, _
                            ByVal Password As String, _
                            Optional ByVal Operazione As clsOperazione = Nothing, _
                            Optional ByVal IdOperatore As Long = 0, _
                            Optional ByVal oFunctionMessages As delegateFunctionChangePassword_Message = Nothing, _
                            Optional ByVal oFunctionChange As delegateFunctionChangePassword_Change = Nothing _
                            ) As clsOperatore
        Dim oRet As clsOperatore = Nothing
        Dim oRs As IRecordSet
        Dim Command As String = ""

        ' With the policy on, passwords are compared as MD5 hex in pwd_operatori. With operator
        ' codes on, a failed match is retried against badge codes.
        Dim lUsePassword As Boolean = clsOperatore.VerifyPolicy(Connection)
        Dim lUseCodice As Boolean = clsOperatore.VerifyCodiciOperatori(Connection)
        Dim cAskDate As Date
        Dim cExpireDate As Date

        Try
            If Not Connection Is Nothing Then
                If Connection.State <> ConnectionState.Open Then
                    Connection.Open()
                End If
                If Connection.State = ConnectionState.Open Then
                    Command = "select O.IDOPERATORE, "

                    ' IDSTATO is 1 when the operator may log in. For the CINEMA schema, that means
                    ' now lies inside the INIZIO–FINE window, with a null bound left open.
                    ' Example: INIZIO null and FINE tomorrow gives GREATEST(FINE,SYSDATE)=FINE, so
                    ' 1. INIZIO in the future gives GREATEST=INIZIO, so 0. Elsewhere, IDSTATO_RIGA
                    ' 0 maps to 1.
                    If clsSaverGestioneOperatori.CurrentUser(Connection) = "CINEMA" Then
                        Command += " DECODE(O.INIZIO, "
                        Command += "        NULL, DECODE(O.FINE, NULL, 1, DECODE(GREATEST(O.FINE, SYSDATE), O.FINE, 1, 0)),"
                        Command += "        DECODE(GREATEST(O.INIZIO, SYSDATE), O.INIZIO, 0, DECODE(O.FINE, NULL, 1, DECODE(GREATEST(O.FINE, SYSDATE), O.FINE, 1, 0)))"
                        Command += "       ) AS IDSTATO"
                    Else
                        Command += " decode(O.IDSTATO_RIGA, 0, 1, 0) AS IDSTATO"
                    End If
                    Command += " FROM operatori o"

                    ' The permissions view is joined only when an operation must be checked.
                    If Not Operazione Is Nothing Then
                        Command += ", v_operazioni_operatori op"
                    End If

                    If lUsePassword Then
                        Command += ", pwd_operatori pwd"
                    End If
                    Command += " where "
                    ' A blank login adds no login condition, so the password (plus IdOperatore
                    ' when given) alone picks the operator. The where clause then starts directly
                    ' with the password test.
                    If LoginName.Trim() <> "" Then
                        Command += " o.login = '" + LoginName.Replace("'", "''") + "'"
                        Command += " and "
                    End If
                    If lUsePassword Then
                        Command += " pwd.password = '" + MakeMD5(Password).Replace("'", "''") + "'"
                    Else
                        Command += " o.password = '" + Password.Replace("'", "''") + "'"
                    End If

                    If IdOperatore > 0 Then
                        Command += " and o.idoperatore = " + IdOperatore.ToString
                    End If

                    ' Access is granted when the operator holds the requested operation, SUPERUSER
                    ' or ALL.
                    If Not Operazione Is Nothing Then
                        If IdOperatore > 0 Then
                            Command += " and op.idoperatore = " + IdOperatore.ToString
                        End If
                        Command += " and "
                        Command += " ("
                        Command += "  op.idoperazione = '" + Operazione.IdOperazione.Replace("'", "''") + "'"
                        Command += "  or "
                        Command += "  op.idoperazione = 'SUPERUSER'"
                        Command += "  or "
                        Command += "  op.idoperazione = 'ALL'"
                        Command += "  )"
                        Command += " and o.idoperatore = op.idoperatore"
                    End If

                    If lUsePassword Then
                        Command += " and o.idoperatore = pwd.idoperatore"
                    End If

                    oRs = Connection.ExecuteQuery(Command)
                    ' Only the first matching row is used. A disabled operator gets a message box
                    ' and Nothing, and the badge-code fallback is not tried because it sits in the
                    ' ElseIf.
                    If oRs.EOF = False Then
                        If oRs.Fields("IDSTATO").Value = 1 Then
                            oRet = New clsOperatore(Connection, oRs.Fields("idoperatore").Value)
                        Else
                            MsgBox(clsMultiLanguageOperatori.ml_string("Operatore disabilitato."), MsgBoxStyle.Exclamation)
                        End If
                    ElseIf lUseCodice Then
                        oRs.Close()

                        Command = "select O.IDOPERATORE from "
                        Command += " operatori o"

                        If Not Operazione Is Nothing Then
                            Command += ", v_operazioni_operatori op"
                        End If

                        If lUsePassword Then
                            Command += ", pwd_operatori pwd"
                        End If
                        Command += ", codici_operatori codici"

                        Command += " where "
                        If LoginName.Trim() <> "" Then
                            Command += " o.login = '" + LoginName.Replace("'", "''") + "'"
                            Command += " and "
                        End If
                        If lUsePassword Then
                            Command += " ("
                            Command += " pwd.password = '" + MakeMD5(Password).Replace("'", "''") + "'"
                            Command += " or"
                            Command += " codici.bar_code = '" + Password.Replace("'", "''") + "'"
                            Command += " or"
                            Command += " codici.banda_magnetica = '" + Password.Replace("'", "''") + "'"
                            Command += " )"
                        Else
                            Command += " ("
                            Command += " o.password = '" + Password.Replace("'", "''") + "'"
                            Command += " or"
                            Command += " codici.bar_code = '" + Password.Replace("'", "''") + "'"
                            Command += " or"
                            Command += " codici.banda_magnetica = '" + Password.Replace("'", "''") + "'"
                            Command += " )"
                        End If

                        If IdOperatore > 0 Then
                            Command += " and o.idoperatore = " + IdOperatore.ToString
                        End If

                        If Not Operazione Is Nothing Then
                            If IdOperatore > 0 Then
                                Command += " and op.idoperatore = " + IdOperatore.ToString
                            End If
                            Command += " and (op.idoperazione = '" + Operazione.IdOperazione.Replace("'", "''") + "' or op.idoperazione = 'SUPERUSER' or op.idoperazione = 'ALL')"
                            Command += " and o.idoperatore = op.idoperatore"
                        End If

                        If lUsePassword Then
                            Command += " and o.idoperatore = pwd.idoperatore"
                        End If

                        Command += " and o.idoperatore = codici.idoperatore"

                        oRs = Connection.ExecuteQuery(Command)
                        If oRs.EOF = False Then
                            oRet = New clsOperatore(Connection, oRs.Fields("idoperatore").Value)
                        End If
                    End If
                    oRs.Close()

                    ' Expiry handling applies only when the operator's policy is enabled. An
                    ' expired password is checked before the warning about an upcoming expiry.
                    If Not oRet Is Nothing AndAlso oRet.PolicyEnabled = True Then
                        ' Control per la scadenza della password con gestione della Policy
                        If oRet.PasswordExpired(cExpireDate) Then
                            Dim cMsg As String = clsMultiLanguageOperatori.ml_string("La tua password è scaduta il") & " " & Format(cExpireDate, "dddd dd MMMM yyyy") & vbCrLf & clsMultiLanguageOperatori.ml_string("Cambiarla ora ?")
                            ' Expired password: declining, either in the message callback or with
                            ' No in the box, refuses the login. Accepting runs the change callback
                            ' if given, otherwise the dialog. Success reloads the operator from
                            ' the database; failure returns Nothing.
                            If Not oFunctionMessages Is Nothing Then
                                If oFunctionMessages.Invoke(Connection:=Connection, _
                                                            IdOperatore:=oRet.IdOperatore, _
                                                            cMessage:=cMsg) Then
                                    If Not oFunctionChange Is Nothing Then
                                        If oFunctionChange.Invoke(Connection:=Connection, _
                                                                  IdOperatore:=oRet.IdOperatore) Then
                                            oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                        Else
                                            oRet = Nothing
                                        End If
                                    ElseIf clsLoggerUser.ChangePassword(Connection, oRet.IdOperatore) Then
                                        oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                    Else
                                        oRet = Nothing
                                    End If
                                Else
                                    oRet = Nothing
                                End If
                            Else
                                If MsgBox(cMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    If Not oFunctionChange Is Nothing Then
                                        If oFunctionChange.Invoke(Connection:=Connection, _
                                                                  IdOperatore:=oRet.IdOperatore) Then
                                            oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                        Else
                                            oRet = Nothing
                                        End If
                                    ElseIf clsLoggerUser.ChangePassword(Connection, oRet.IdOperatore) Then
                                        oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                    Else
                                        oRet = Nothing
                                    End If
                                Else
                                    oRet = Nothing
                                End If
                            End If
                        ElseIf oRet.AskChangePassword(cAskDate) Then
                            Dim cMsg As String = clsMultiLanguageOperatori.ml_string("La tua password scade il") & " " & Format(cAskDate, "dddd dd MMMM yyyy") & vbCrLf & clsMultiLanguageOperatori.ml_string("Cambiarla ora ?")
                            If Not oFunctionMessages Is Nothing Then
                                If oFunctionMessages.Invoke(Connection:=Connection, _
                                                            IdOperatore:=oRet.IdOperatore, _
                                                            cMessage:=cMsg) Then
                                    If Not oFunctionChange Is Nothing Then
                                        If oFunctionChange.Invoke(Connection:=Connection, _
                                                                  IdOperatore:=oRet.IdOperatore) Then
                                            oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                        Else
                                            oRet = Nothing
                                        End If
                                    ElseIf ChangePassword(Connection, oRet.IdOperatore) Then
                                        oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                    Else
                                        oRet = Nothing
                                    End If
                                End If
                            Else
                                If MsgBox(cMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    If Not oFunctionChange Is Nothing Then
                                        If oFunctionChange.Invoke(Connection:=Connection, _
                                                                  IdOperatore:=oRet.IdOperatore) Then
                                            oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                        Else
                                            oRet = Nothing
                                        End If
                                    ElseIf ChangePassword(Connection, oRet.IdOperatore) Then
                                        oRet = New clsOperatore(Connection, oRet.IdOperatore)
                                    Else
                                        oRet = Nothing
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any error, including a failed Connection.Open or query, ends as Nothing rather than
            ' an exception.
            oRet = Nothing
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Hashes the UTF-8 bytes of the text and writes each byte as two hex digits, lower-cased. The
    ''' 16-byte MD5 digest gives 32 characters; a byte 0x0A becomes "0a". Login compares this form
    ''' with pwd_operatori.
    ''' </summary>
    Shared Function MakeMD5(ByVal cText As String) As String
        Dim Myencorder As New System.Text.UTF8Encoding()
        Dim ByteHash_i As Long = 0
        Dim ByteSourceText As Byte() = Myencorder.GetBytes(cText)
        Dim Md5 As System.Security.Cryptography.MD5CryptoServiceProvider = New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim ByteHash As Byte() = Md5.ComputeHash(ByteSourceText)
        ' The capacity is only a starting size; the builder grows to twice the byte count.
        Dim ls_tmp As New StringBuilder(ByteHash.Length)
        For ByteHash_i = 0 To ByteHash.Length - 1
            ls_tmp.Append(ByteHash(ByteHash_i).ToString("X2"))
        Next
        Return ls_tmp.ToString().ToLower
    End Function

    ''' <summary>
    ''' Same hex encoding as MakeMD5 over a SHA-1 digest, giving 20 bytes and 40 characters.
    ''' </summary>
    Shared Function MakeSHA1(ByVal cText As String) As String
        Dim Myencorder As New System.Text.UTF8Encoding()
        Dim ByteHash_i As Long = 0
        'Pass the text into byte array (converting a string)
        Dim ByteSourceText As Byte() = Myencorder.GetBytes(cText)
        Dim SHA1 As System.Security.Cryptography.SHA1CryptoServiceProvider = New System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim ByteHash As Byte() = SHA1.ComputeHash(ByteSourceText)

        Dim ls_tmp As New StringBuilder(ByteHash.Length)
        For ByteHash_i = 0 To ByteHash.Length - 1
            ls_tmp.Append(ByteHash(ByteHash_i).ToString("X2"))
        Next
        Return ls_tmp.ToString().ToLower
    End Function

    ''' <summary>
    ''' Password lifetime in days from parametri_cassa. Returns 90 when the row is absent, null or
    ''' not numeric, or when the query fails.
    ''' </summary>
    Shared Function GetGGScadenzaPassword(ByVal Connection As IConnection) As Long
        Dim nRet As Long = 90
        Try
            Dim cSQL As String = ""
            Dim oRs As IRecordSet = Nothing
            cSQL = "select * from parametri_cassa where property_name = 'GG_SCADENZA_PASSWORD'"
            oRs = Connection.ExecuteQuery(cSQL)
            If oRs.EOF = False Then
                If oRs.Fields("property_value").IsNull = False AndAlso IsNumeric(oRs.Fields("property_value").Value.ToString()) Then
                    ' The numeric string is converted implicitly to Long.
                    nRet = oRs.Fields("property_value").Value.ToString()
                End If
            End If
        Catch ex As Exception

        End Try
        Return nRet
    End Function

#Region "Login"
    ''' <summary>
    ''' Shows the modal change-password form for the operator. Returns True only when the form
    ''' closes with OK. The Using block disposes the form, and any exception gives False.
    ''' </summary>
    Shared Function ChangePassword(ByVal Connection As IConnection, ByVal IdOperatore As Long) As Boolean
        Dim lRet As Boolean = False

        Try
            Using oFrm As New frmChangePwd(Connection, IdOperatore, True)
                lRet = (oFrm.ShowDialog() = Windows.Forms.DialogResult.OK)
            End Using
        Catch ex As Exception
        End Try

        Return lRet
    End Function
#End Region

#Region "security"
    ''' <summary>
    ''' Checks one exact operation for one operator through V_OPERAZIONI_OPERATORI. Unlike Login,
    ''' SUPERUSER and ALL are not added to the test here.
    ''' </summary>
    Shared Function CheckOperazionePerOperatore(ByVal Connection As IConnection, _
                                                ByVal IdOperatore As Long, _
                                                ByVal Operazione As String) As Boolean
        Dim lRet As Boolean = False

        Try
            ' user_views lists the current schema's views in upper case. When the view does not
            ' exist, every check is granted.
            Dim cSQL As String = "select view_name from user_views where view_name = 'V_OPERAZIONI_OPERATORI'"
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL)
            If oRs.EOF Then
                lRet = True
                oRs.Close()
            Else
                oRs.Close()
                cSQL = "select * from V_OPERAZIONI_OPERATORI " + _
                       "where idoperatore = " + IdOperatore.ToString + " and idoperazione = '" + Operazione.Replace("'", "''") + "'"
                oRs = Connection.ExecuteQuery(cSQL)
                ' True when at least one row grants the operation. Any query error gives False.
                lRet = Not oRs.EOF
                oRs.Close()
            End If
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function


#End Region
End Class

Public Class clsAmministratore

    ''' <summary>
    ''' Compares login and password as plain text with the amministratori table and returns True
    ''' when any row matches. An error gives False. It is an instance method, so callers need a
    ''' clsAmministratore.
    ''' </summary>
    Public Function CheckUserAmministratore(ByVal oConnection As IConnection, ByVal cUser As String, ByVal cPassword As String) As Boolean
        Dim lRet As Boolean = False

        Try
            Dim cSQL As String = ""
            cSQL = "select * from amministratori where "
            cSQL += " login = '" + cUser.Replace("'", "''") + "'"
            cSQL += " and"
            cSQL += " password = '" + cPassword.Replace("'", "''") + "'"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            lRet = Not oRs.EOF
            oRs.Close()
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

End Class
