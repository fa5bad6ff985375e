' Authenticates an operator against the operatori table, either locally or through the
' dblink_cinema database link, and then loads the operator's Nome and Cognome. Login can use a
' login and password, a single login-plus-password string, or a magnetic-stripe, barcode or PIN
' code looked up in CODICI_OPERATORI or PIN_OPERATORI, after checking in user_tables that those
' tables exist. Each successful path stores the matched id in IdOperatore and then calls
' LoadOperatore, so Nome, Cognome and Descrizione only mean something after a login or an
' id-taking constructor. Connection must be set and already open before any query, because this
' setter does not open it. TryLoginByOperazione reads IdOperatore, so it belongs after a login.
Imports Priradex.Data
Namespace EvBox
Public Class clsOperatoreBox
    Private oConnection As IConnection
    ''' <summary>
    ''' A value of 0 means no operator has been identified; logins rejected by the password policy
    ''' reset it to 0.
    ''' </summary>
    Private nIdoperatore As Long = 0
    Private cNome As String = ""
    Private cCognome As String = ""
    Private oImage As Image = Nothing

    Public Sub New()

    End Sub

    Public Sub New(ByVal Connection As Priradex.Data.IConnection)
        Me.Connection = Connection
    End Sub

    Public Sub New(ByVal IdOperatore As Long, ByVal Connection As Priradex.Data.IConnection)
        Me.IdOperatore = IdOperatore
        Me.Connection = Connection
        Me.LoadOperatore()
    End Sub

    ''' <summary>
    ''' Works like the (IdOperatore, Connection) constructor, but when DBLinkCinema is True the name
    ''' is read from operatori through the dblink_cinema link.
    ''' </summary>
    Public Sub New(ByVal DBLinkCinema As Boolean, ByVal IdOperatore As Long, ByVal Connection As Priradex.Data.IConnection)
        Me.IdOperatore = IdOperatore
        Me.Connection = Connection
        Me.LoadOperatore(DBLinkCinema)
    End Sub

    ''' <summary>
    ''' Any error, or the absence of a row for IdOperatore, leaves Nome and Cognome as they were,
    ''' and the caller gets no signal of the failure.
    ''' </summary>
    Private Sub LoadOperatore(Optional ByVal DBLinkCinema As Boolean = False)
        Try

            Dim cSQL As String = ""

            If DBLinkCinema Then
                cSQL = "select * from operatori@dblink_cinema where idoperatore = " & Me.IdOperatore.ToString
            Else
                cSQL = "select * from operatori where idoperatore = " & Me.IdOperatore.ToString
            End If

            Dim rs As IRecordSet
            rs = Me.Connection.ExecuteQuery(cSQL)
            If Not rs.EOF Then
                Me.Nome = rs.Fields("nome").Value.ToString
                Me.Cognome = rs.Fields("cognome").Value.ToString
            End If
            rs.Close()
        Catch ex As Exception
        End Try

    End Sub

    Public Property Connection() As IConnection
        Get
            Connection = Me.oConnection
        End Get
        Set(ByVal Value As IConnection)
            Me.oConnection = Value
        End Set
    End Property

    Public Property IdOperatore() As Long
        Get
            IdOperatore = Me.nIdoperatore
        End Get
        Set(ByVal Value As Long)
            Me.nIdoperatore = Value
        End Set
    End Property

    Public Property Nome() As String
        Get
            Nome = Me.cNome
        End Get
        Set(ByVal Value As String)
            Me.cNome = Value
        End Set
    End Property

    Public Property Cognome() As String
        Get
            Cognome = Me.cCognome
        End Get
        Set(ByVal Value As String)
            Me.cCognome = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds "Cognome Nome" and falls back to whichever part is not blank. For example, Cognome
    ''' "B" with Nome "A" gives "B A", a blank Cognome with Nome " A " gives "A", and both blank
    ''' give "".
    ''' </summary>
    Public ReadOnly Property Descrizione() As String
        Get
            Dim cRet As String = ""
            If Me.Cognome.Trim <> "" Then
                cRet = Me.Cognome
                If Me.Nome.Trim <> "" Then
                    cRet &= " " & Me.Nome.Trim
                End If
            ElseIf Me.Nome.Trim <> "" Then
                cRet = Me.Nome.Trim
            End If
            Descrizione = cRet
        End Get
    End Property

    ''' <summary>
    ''' Checks that a row with this id exists in the local operatori table. This shared function
    ''' never uses the database link, and any query error returns False.
    ''' </summary>
    Public Shared Function CheckIdOperatore(ByVal Connection As IConnection, ByVal IdOperatore As Long) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim cSql As String
            cSql = "select IDOPERATORE from OPERATORI where IDOPERATORE = " & IdOperatore.ToString
            Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSql)
            bRet = Not rs.EOF
            rs.Close()
        Catch ex As Exception
            bRet = False
        End Try
        CheckIdOperatore = bRet
    End Function

    ''' <summary>
    ''' Looks for CODICI_OPERATORI in the user_tables dictionary, locally or through the link, so
    ''' the code-based login only queries that table when it exists. Query errors count as the table
    ''' being absent.
    ''' </summary>
    Private Function CheckTabCodiciOperatori(ByVal DbLinkCinema As Boolean) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim cSql As String
            cSql = ""
            cSql = "select table_name from user_tables" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where table_name = 'CODICI_OPERATORI'"
            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            bRet = Not rs.EOF
            rs.Close()
        Catch ex As Exception
            bRet = False
        End Try
        CheckTabCodiciOperatori = bRet
    End Function

    ''' <summary>
    ''' Runs the same existence test for PIN_OPERATORI, which is used by PIN logins and as the
    ''' fallback when CODICI_OPERATORI is absent.
    ''' </summary>
    Private Function CheckTabPINOperatori(ByVal DbLinkCinema As Boolean) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim cSql As String
            cSql = ""
            cSql = "select table_name from user_tables" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where table_name = 'PIN_OPERATORI'"
            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            bRet = Not rs.EOF
            rs.Close()
        Catch ex As Exception
            bRet = False
        End Try
        CheckTabPINOperatori = bRet
    End Function

    ''' <summary>
    ''' Checks permission for an operation using the current IdOperatore, so it must follow a
    ''' successful login.
    ''' </summary>
    Public Function TryLoginByOperazione(ByVal Operazione As String) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim cSql As String
            cSql = "select view_name from user_views where view_name = 'V_OPERAZIONI_OPERATORI'"
            Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(cSql)
            ' If the schema has no V_OPERAZIONI_OPERATORI view, every operation is allowed. If the
            ' view exists, the operator-operation pair must appear in it, and query errors deny
            ' the operation.
            If rs.EOF Then
                bRet = True
                rs.Close()
            Else
                rs.Close()
                cSql = "select * from V_OPERAZIONI_OPERATORI where idoperatore = " & IdOperatore.ToString & " and idoperazione = '" & Operazione.Replace("'", "''") & "'"
                rs = oConnection.ExecuteQuery(cSql)
                bRet = Not rs.EOF
                rs.Close()
            End If
        Catch ex As Exception
            bRet = False
        End Try
        TryLoginByOperazione = bRet
    End Function

    ''' <summary>
    ''' Local variant without the database link that also checks Password when it is not blank.
    ''' </summary>
    Public Function TryLoginByCode(ByVal oCode As Object, ByVal Tipo As ClassiInterfaccia.clsTipoAccesso.DefTipoAccesso, ByVal Password As String, Optional ByVal IdOperatoreValue As Long = 0) As Boolean
        Return Me.TryLoginByCode(False, oCode, Tipo, Password, IdOperatoreValue)
    End Function

    ''' <summary>
    ''' Local variant that passes an empty password, so only the code is checked.
    ''' </summary>
    Public Function TryLoginByCode(ByVal oCode As Object, ByVal Tipo As ClassiInterfaccia.clsTipoAccesso.DefTipoAccesso, Optional ByVal IdOperatoreValue As Long = 0) As Boolean
        Return Me.TryLoginByCode(False, oCode, Tipo, "", IdOperatoreValue)
    End Function

    ''' <summary>
    ''' Resolves the code to an operator id, optionally narrows it to IdOperatoreValue, and
    ''' optionally verifies the password; only then does it store the id and load the name. Any
    ''' exception makes the result False.
    ''' </summary>
    Public Function TryLoginByCode(ByVal DbLinkCinema As Boolean, ByVal oCode As Object, ByVal Tipo As ClassiInterfaccia.clsTipoAccesso.DefTipoAccesso, ByVal Password As String, Optional ByVal IdOperatoreValue As Long = 0) As Boolean
        Dim bRet As Boolean = False

        Dim cSql As String = ""
        Dim bCheckTabCodiciOperatori As Boolean = False

        Try

            If Tipo = ClassiInterfaccia.clsTipoAccesso.DefTipoAccesso.PIN Then
                If Me.CheckTabPINOperatori(DbLinkCinema) Then
                    cSql = "select idoperatore from operatori" & IIf(DbLinkCinema, "@dblink_cinema", "") & " "
                    cSql &= " where"
                    ' Doubling the quotes keeps the code inside the SQL literal. Removing CR and
                    ' LF lets a code that arrives with a trailing line ending match the stored
                    ' value.
                    cSql &= " idoperatore in (select idoperatore from PIN_OPERATORI" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where PIN = '" & oCode.ToString.Replace("'", "''").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "") & "')"
                    bCheckTabCodiciOperatori = True
                Else
                    bCheckTabCodiciOperatori = False
                End If
            Else
                If Me.CheckTabCodiciOperatori(DbLinkCinema) Then
                    If DbLinkCinema = False Then
                        cSql = "select idoperatore from codici_operatori "
                    Else
                        cSql = "select idoperatore from codici_operatori@dblink_cinema "
                    End If

                    ' Magnet compares the code with banda_magnetica, and BarCode compares it with
                    ' bar_code, both in CODICI_OPERATORI.
                    Select Case Tipo
                        Case ClassiInterfaccia.clsTipoAccesso.DefTipoAccesso.Magnet
                            cSql &= " where"
                            cSql &= " banda_magnetica = '" & oCode.ToString.Replace("'", "''").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "") & "'"
                        Case ClassiInterfaccia.clsTipoAccesso.DefTipoAccesso.BarCode
                            cSql &= " where"
                            cSql &= " bar_code = '" & oCode.ToString.Replace("'", "''").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "") & "'"
                    End Select

                    bCheckTabCodiciOperatori = cSql.Trim <> ""
                Else
                    bCheckTabCodiciOperatori = False

                    bRet = False

                    ' When CODICI_OPERATORI is absent, a magnet or barcode value is tried as a PIN
                    ' instead, provided PIN_OPERATORI exists.
                    If Me.CheckTabPINOperatori(DbLinkCinema) Then
                        cSql = "select idoperatore from operatori" & IIf(DbLinkCinema, "@dblink_cinema", "") & " "
                        cSql &= " where"
                        cSql &= " idoperatore in (select idoperatore from PIN_OPERATORI" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where PIN = '" & oCode.ToString.Replace("'", "''").Replace(vbCrLf, "").Replace(vbCr, "").Replace(vbLf, "") & "')"
                        bCheckTabCodiciOperatori = True
                    Else
                        bCheckTabCodiciOperatori = False
                    End If
                End If
            End If

            If bCheckTabCodiciOperatori Then
                ' The filter is appended with "and", so it relies on the where clause built above.
                If IdOperatoreValue > 0 Then
                    cSql &= " and"
                    cSql &= " idoperatore = " & IdOperatoreValue.ToString
                End If
                Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
                bRet = Not rs.EOF
                Dim lIdOperatoreCheck As Long = 0
                If bRet Then
                    ' Only the first matching row is read, and an id of 0 or less counts as no
                    ' match.
                    lIdOperatoreCheck = rs.Fields("idoperatore").Value
                    bRet = lIdOperatoreCheck > 0
                End If
                rs.Close()

                If bRet Then
                    ' A blank password skips this second query, so the code alone is enough.
                    ' Otherwise the password must match operatori.password for the same id.
                    If Password.Trim <> "" Then
                        cSql = "select idoperatore from operatori" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where idoperatore = " & lIdOperatoreCheck.ToString
                        cSql &= " and password = '" & Password.Replace("'", "''") & "'"
                        rs = Me.oConnection.ExecuteQuery(cSql)
                        bRet = Not rs.BOF
                        rs.Close()
                    End If

                    If bRet Then
                        Me.IdOperatore = lIdOperatoreCheck
                        Me.LoadOperatore(DbLinkCinema)
                    End If
                End If
            End If
        Catch ex As Exception
            bRet = False
        End Try
        TryLoginByCode = bRet
    End Function

    ''' <summary>
    ''' Local variant of the login-and-password check.
    ''' </summary>
    Public Function TryLogin(ByVal LoginValue As String, ByVal PasswordValue As String, Optional ByVal IdOperatoreValue As Long = 0) As Boolean
        Return Me.TryLogin(False, LoginValue, PasswordValue, IdOperatoreValue)
    End Function

    ''' <summary>
    ''' Returns True only when PWD_OPERATORI exists and the CECHK_AND_CAMBIO_PASSWORD setting reads
    ''' exactly "ABILITATO". A missing row, a null value or a query error gives False.
    ''' </summary>
    Public Function VerifyPolicy(ByVal Connection As IConnection, ByVal DbLinkCinema As Boolean) As Boolean
        Dim bRet As Boolean = False
        Dim cSql As String = ""

        Try
            cSql = "select table_name from user_tables" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where table_name='PWD_OPERATORI'"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cSql)
            bRet = Not rs.EOF
            rs.Close()

            If bRet Then
                If DbLinkCinema Then
                    cSql = "select * from parametri_cassa" & IIf(DbLinkCinema, "@dblink_cinema", "") & " where property_name = 'CECHK_AND_CAMBIO_PASSWORD'"
                Else
                    ' The local setting is stored in proprieta_generali.valore. Aliasing it to
                    ' property_value lets the single field read below serve both sources, since
                    ' the parametri_cassa row is read by that column name.
                    cSql = "select valore as property_value from proprieta_generali where proprieta = 'CECHK_AND_CAMBIO_PASSWORD'"
                End If

                rs = Connection.ExecuteQuery(cSql)
                bRet = Not rs.EOF AndAlso Not rs.Fields("property_value").IsNull AndAlso rs.Fields("property_value").Value.ToString = "ABILITATO"
                rs.Close()
            End If
        Catch ex As Exception
            bRet = False
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' With the policy off, login and password are compared directly with operatori. With it on,
    ''' the password is passed through ClasseOperatore.clsLoggerUser.MakeMD5 and compared with
    ''' pwd_operatori, joined on idoperatore. A match can still be turned down by the expiry prompts
    ''' below.
    ''' </summary>
    Public Function TryLogin(ByVal DbLinkCinema As Boolean, ByVal LoginValue As String, ByVal PasswordValue As String, Optional ByVal IdOperatoreValue As Long = 0) As Boolean

        Dim bRet As Boolean = False
        Dim cSql As String
        Dim bPolicyOn As Boolean

        Try
            cSql = ""
            bPolicyOn = False

            If VerifyPolicy(Me.Connection, DbLinkCinema) = False Then
                bPolicyOn = False

                If Not DbLinkCinema Then
                    cSql = "select * from operatori "
                Else
                    cSql = "select * from operatori@dblink_cinema "
                End If
                cSql &= " where"
                cSql &= " operatori.login = '" & LoginValue.Replace("'", "''") & "'"
                cSql &= " and"
                cSql &= " operatori.password = '" & PasswordValue.Replace("'", "''") & "'"

            Else
                bPolicyOn = True

                If Not DbLinkCinema Then
                    cSql = "select * from operatori, pwd_operatori "
                Else
                    cSql = "select * from operatori@dblink_cinema, pwd_operatori@dblink_cinema  "
                End If
                cSql &= " where"
                cSql &= " operatori.login = '" & LoginValue.Replace("'", "''") & "'"
                cSql &= " and"
                cSql &= " operatori.idoperatore = pwd_operatori.idoperatore"
                cSql &= " and"
                cSql &= " pwd_operatori.password = '" & ClasseOperatore.clsLoggerUser.MakeMD5(PasswordValue).Replace("'", "''") & "'"

            End If

            ' Restricting the query to IdOperatoreValue makes the login fail when the credentials
            ' belong to a different operator.
            If IdOperatoreValue > 0 Then
                cSql &= " and"
                cSql &= " operatori.idoperatore = " & IdOperatoreValue.ToString
            End If

            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            bRet = Not rs.EOF
            If bRet Then
                ' If several operators share the login, only the first matching row is used.
                Me.IdOperatore = rs.Fields("idoperatore").Value

                If bRet Then
                    If bPolicyOn Then

                        ' Errors while checking expiry are ignored, so the login keeps the result
                        ' of the credential query.
                        Try

                            Dim oOperator As New ClasseOperatore.clsOperatore(Me.oConnection, Me.IdOperatore)

                            Dim dExpirationDate As DateTime
                            ' An expired password blocks the login unless the operator accepts the
                            ' prompt and the change dialog returns OK. Declining, or a failed
                            ' change, resets IdOperatore to 0.
                            If oOperator.PasswordExpired(dExpirationDate) Then
                                If ClassiInterfaccia.BoxMsgBox.MessageQuestion("La tua password è scaduta il " & Format(dExpirationDate, "dddd dd MMMM yyyy") & vbCrLf & "Cambiarla ora ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    If ChangePassword(Me.Connection, Me.IdOperatore) Then
                                        bRet = True
                                    Else
                                        bRet = False
                                        Me.IdOperatore = 0
                                    End If
                                Else
                                    bRet = False
                                    Me.IdOperatore = 0
                                End If
                            Else
                                Dim dChangeDate As DateTime
                                ' A password close to expiry only offers a change. Declining keeps
                                ' the login, while accepting and then failing the change rejects
                                ' it.
                                If oOperator.AskChangePassword(dChangeDate) Then
                                    If ClassiInterfaccia.BoxMsgBox.MessageQuestion("La tua password scade il " & Format(dChangeDate, "dddd dd MMMM yyyy") & vbCrLf & "Cambiarla ora ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        If ChangePassword(Me.Connection, Me.IdOperatore) Then
                                            bRet = True
                                        Else
                                            bRet = False
                                            Me.IdOperatore = 0
                                        End If
                                    End If
                                End If
                            End If

                        Catch ex As Exception

                        End Try

                    End If
                End If

                ' Runs for every matched row, using whatever IdOperatore the expiry step left.
                Me.LoadOperatore(DbLinkCinema)
            End If
            rs.Close()

        Catch ex As Exception
            bRet = False
        End Try

        TryLogin = bRet

    End Function

    ''' <summary>
    ''' Shows the password-change form modally for the given operator and returns True only on
    ''' DialogResult.OK. Any error, including a failure to build the form, gives False.
    ''' </summary>
    Public Shared Function ChangePassword(ByVal Connection As IConnection, ByVal IdOperatore As Long) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim f As New MelnoTia.LorlaVio.frmLoginUserChangePsw(Connection, IdOperatore)
            bRet = f.ShowDialog = DialogResult.OK
            f.Close()
            f.Dispose()
        Catch ex As Exception
        End Try
        Return bRet
    End Function

    Public Function TryLogin(ByVal LoginPasswordUnionValue As String, Optional ByVal IdOperatoreValue As Long = 0) As Boolean

        ' LoginPasswordUnionValue = Login + Password  !!!

        Dim bRet As Boolean = False
        ' Compares the SQL concatenation login||password with a single value; for example, login
        ' "ab" and password "12" match "ab12". This overload reads only the local table and
        ' consults neither VerifyPolicy nor pwd_operatori.
        Dim cSql As String

        Try
            cSql = ""
            cSql = "select * from operatori "
            cSql &= " where"
            cSql &= " login||password = '" & LoginPasswordUnionValue.Replace("'", "''") & "'"
            If IdOperatoreValue > 0 Then
                cSql &= " and"
                cSql &= " idoperatore = " & IdOperatoreValue.ToString
            End If
            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(cSql)
            bRet = Not rs.EOF
            If bRet Then
                Me.IdOperatore = rs.Fields("idoperatore").Value
                Me.LoadOperatore()
            End If
            rs.Close()
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

End Class
End Namespace
