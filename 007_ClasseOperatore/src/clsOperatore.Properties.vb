' Reads password-policy dates and feature flags from the database, and exposes the operator's data
' as properties. Each check builds SQL, runs it on an IConnection (the one passed in, or the
' instance's oConnection) and reduces the record set to a Boolean, catching exceptions instead of
' passing them on. Most setters for identity and credential fields raise ValidChanged with a
' freshly computed Valid. Setting Stato swaps the icon and raises StatoChanged. The remaining
' properties return stored fields without querying the database.
Imports Priradex.Data

Partial Public Class clsOperatore
#Region "Metodi pubblici sulla Policy"

    ''' <summary>
    ''' Works out the password expiry date and the warning date from the operator's password insert
    ''' date plus the configured day counts. Returns True only when a pwd_operatori row exists for
    ''' the operator. When no row is found the ByRef outputs are left as the caller passed them. Any
    ''' exception makes the result False.
    ''' </summary>
    Public Shared Function GetValuesPolicyScadenzaAvviso(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByRef DataScadenza As Date, ByRef Scaduta As Boolean, ByRef DataAvviso As Date, ByRef AvvisoScaduto As Boolean) As Boolean
        Dim Ris As Boolean = False
        Try
            Dim Sql As String = ""
            Dim Rs As IRecordSet = Nothing
            Sql = " select"
            Sql &= " sysdate,"
            Sql &= " pwd.data_ins,"
            ' Worked example: with data_ins on the 1st of a month, gg_scadenza 90 and gg_avviso
            ' 10, the expiry falls 90 days later and the warning date 80 days after data_ins.
            Sql &= " pwd.data_ins + cfg.gg_scadenza as data_scadenza,"
            Sql &= " pwd.data_ins + cfg.gg_scadenza - cfg.gg_avviso as data_avviso,"
            ' greatest(date, sysdate) equals sysdate only when the date is not later than now, so
            ' the flag is 1 once the deadline is reached, including the exact instant it falls.
            Sql &= " decode(greatest(pwd.data_ins + cfg.gg_scadenza, sysdate),sysdate,1,0) as scaduta,"
            Sql &= " decode(greatest(pwd.data_ins + cfg.gg_scadenza - cfg.gg_avviso, sysdate),sysdate,1,0) as avviso"
            Sql &= " from"
            Sql &= " pwd_operatori pwd,"
            ' The cfg subquery turns the two tipo rows (SCAD and MSG) into a single row with two
            ' columns. max(DECODE(tipo, x, value, 0)) keeps the value of the matching row and 0
            ' for the other.
            Sql &= " ("
            Sql &= " SELECT"
            Sql &= " max(DECODE(tipo,'SCAD',value,0)) as gg_scadenza,"
            Sql &= " max(DECODE(tipo,'MSG',value,0)) as gg_avviso"
            Sql &= " from"
            Sql &= " ("
            Sql &= "  select 'SCAD' as tipo, max(value) value from "
            ' The schema user decides where the settings are read. CINEMA reads parametri_cassa
            ' and any other user reads PROPRIETA_GENERALI. The same test is repeated for the
            ' second setting.
            If GetCurrentUser(Connection) = "CINEMA" Then
                Sql &= "   (select to_number(nvl(property_value,'0')) as value from parametri_cassa where property_name = 'GG_SCADENZA_PASSWORD'"
                Sql &= "    union all"
                ' The extra 0 row means max(value) is never null. A missing property gives 0 days,
                ' and a negative configured value is also raised to 0. With gg_scadenza at 0 the
                ' expiry equals data_ins, so scaduta is 1 for any insert date not later than now.
                Sql &= "    select 0 as value from dual"
                Sql &= "   )"
            Else
                Sql &= "   (select to_number(nvl(VALORE,'0')) as value from PROPRIETA_GENERALI where PROPRIETA = 'GG_SCADENZA_PASSWORD'"
                Sql &= "    union all"
                Sql &= "    select 0 as value from dual"
                Sql &= "   )"
            End If
            Sql &= "  union all"
            Sql &= "  select 'MSG' as tipo, max(value) value from "
            If GetCurrentUser(Connection) = "CINEMA" Then
                Sql &= "   (select to_number(nvl(property_value,'0')) as value from parametri_cassa where property_name = 'DAY_ASK_CHG_PWD'"
                Sql &= "    union all"
                Sql &= "    select 0 as value from dual"
                Sql &= "   )"
            Else
                Sql &= "   (select to_number(nvl(VALORE,'0')) as value from PROPRIETA_GENERALI where PROPRIETA = 'DAY_ASK_CHG_PWD'"
                Sql &= "    union all"
                Sql &= "    select 0 as value from dual"
                Sql &= "   )"
            End If
            Sql &= " )"
            Sql &= " ) cfg"
            Sql &= " where"
            ' cfg is a single row joined to every password row of the operator. Only the first row
            ' returned is read below.
            Sql &= " pwd.idoperatore = " & IdOperatore.ToString
            Rs = Connection.ExecuteQuery(Sql)
            If Not Rs.EOF Then
                DataScadenza = Rs.Fields("data_scadenza").Value
                ' The flag columns are 1 or 0 and are compared numerically to turn them into
                ' Booleans.
                Scaduta = Rs.Fields("scaduta").Value = 1
                DataAvviso = Rs.Fields("data_avviso").Value
                AvvisoScaduto = Rs.Fields("avviso").Value = 1
                Ris = True
            End If
            Rs.Close()
        Catch objException As Exception
            Ris = False
        End Try
        Return Ris
    End Function

#End Region
#Region "CONCESSION ENABLED"

    ''' <summary>
    ''' Enabled only if the OPERATORI_CONCESSION table exists in the current schema. After that, the
    ''' CONCESSION_NCR parameter can only switch it off, and only when its value is exactly
    ''' "DISABILITATO". A missing row or any other value leaves it True. An error in the first query
    ''' returns False, but an error in the second keeps the True already found.
    ''' </summary>
    Public Function VerifyConcessionEnabled_NCR() As Boolean
        Dim bRet As Boolean = False
        Dim strSQL As String = ""
        Dim rs As IRecordSet
        Try
            ' verifico se esiste la tabella concession
            strSQL = "select table_name from user_tables where table_name='OPERATORI_CONCESSION'"
            rs = oConnection.ExecuteQuery(strSQL)
            bRet = (Not rs.EOF)
            rs.Close()
        Catch objException As Exception
            'nop
        End Try
        If bRet Then
            Try
                ' verifico se e' abilitata CONCESSION
                strSQL = "select * from parametri_cassa where property_name = 'CONCESSION_NCR'"
                rs = oConnection.ExecuteQuery(strSQL)
                If Not rs.EOF Then
                    If rs.Fields("property_value").Value.ToString = "DISABILITATO" Then
                        bRet = False
                    End If
                End If
                rs.Close()
            Catch objException As Exception
                'nop
            End Try
        End If
        Return bRet
    End Function
    ''' <summary>
    ''' Same two-step logic as VerifyConcessionEnabled_NCR, keyed on the CONCESSION_ENABLED
    ''' parameter.
    ''' </summary>
    Public Function VerifyConcessionEnabled() As Boolean
        Dim bRet As Boolean = False
        Dim strSQL As String = ""
        Dim rs As IRecordSet
        Try
            ' verifico se esiste la tabella concession
            strSQL = "select table_name from user_tables where table_name='OPERATORI_CONCESSION'"
            rs = oConnection.ExecuteQuery(strSQL)
            bRet = (Not rs.EOF)
            rs.Close()
        Catch objException As Exception
            'nop
        End Try
        If bRet Then
            Try
                ' verifico se e' abilitata CONCESSION
                strSQL = "select * from parametri_cassa where property_name = 'CONCESSION_ENABLED'"
                rs = oConnection.ExecuteQuery(strSQL)
                If Not rs.EOF Then
                    If rs.Fields("property_value").Value.ToString = "DISABILITATO" Then
                        bRet = False
                    End If
                End If
                rs.Close()
            Catch objException As Exception
                'nop
            End Try
        End If
        Return bRet
    End Function

#End Region
#Region "EVOLUTION ENABLED"

    ''' <summary>
    ''' Opt-in, the opposite default of the concession checks. True only when a row exists with the
    ''' value exactly 'ABILITATO'. A missing row, any other value or an error gives False.
    ''' </summary>
    Public Function VerifyEvolutionEnabled() As Boolean
        Dim bRet As Boolean = False
        Dim strSQL As String = ""
        Try
            strSQL = "select * from parametri_cassa where property_name='EVOLUTION_ENABLED' and property_value = 'ABILITATO'"
            Dim rs As IRecordSet = oConnection.ExecuteQuery(strSQL)
            bRet = (Not rs.EOF)
            rs.Close()
        Catch objException As Exception
            'nop
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Same opt-in rule as VerifyEvolutionEnabled, read from EVOLUTION_USERS_ENABLED.
    ''' </summary>
    Public Function Verify_USERS_EvolutionEnabled() As Boolean
        Dim bRet As Boolean = False
        Dim strSQL As String = ""
        Try
            strSQL = "select * from parametri_cassa where property_name='EVOLUTION_USERS_ENABLED' and property_value = 'ABILITATO'"
            Dim rs As IRecordSet = oConnection.ExecuteQuery(strSQL)
            bRet = (Not rs.EOF)
            rs.Close()
        Catch objException As Exception
            'nop
        End Try
        Return bRet
    End Function

#End Region

#Region "Proprieta"

#Region "Condizionali"


#End Region

#Region "Calcolate"

    ''' <summary>
    ''' Joins the trimmed first name and the surname with a space. The surname is left out when it
    ''' equals the trimmed first name, so Nome "A" with Cognome "A" gives "A". With a blank Nome the
    ''' result keeps a leading space, so Cognome "B" gives " B". The surname is appended untrimmed.
    ''' </summary>
    ReadOnly Property Descrizione() As String
        Get
            Dim Ris As String = ""
            If Nome.Trim <> "" Then
                Ris &= Nome.Trim
                If Cognome.Trim <> "" And Cognome.Trim <> Nome.Trim Then
                    Ris &= " " & Cognome
                End If
            Else
                If Cognome.Trim <> "" Then
                    Ris &= " " & Cognome
                End If
            End If
            Return Ris
        End Get
    End Property

    Property Stato() As TypeStatoOperatore
        Get
            Return nStato
        End Get
        Set(ByVal Value As TypeStatoOperatore)
            ' The field is stored before the switch, so the select and any StatoChanged handler
            ' see the new state. A value not listed leaves Image unchanged. The event fires on
            ' every assignment, even when the state does not change.
            nStato = Value
            Select Case nStato
                Case TypeStatoOperatore.Empty
                    Image = My.Resources.userNORMALE.ToBitmap()
                Case TypeStatoOperatore.CashDrawer
                    Image = My.Resources.userCASH_DRAWER.ToBitmap()
                Case TypeStatoOperatore.Linking
                    Image = My.Resources.userLINKING.ToBitmap()
                Case TypeStatoOperatore.Linked
                    Image = My.Resources.userLINKED.ToBitmap()
                Case TypeStatoOperatore.Login
                    Image = My.Resources.userLOGIN.ToBitmap()
                Case TypeStatoOperatore.Pause
                    Image = My.Resources.userPAUSE.ToBitmap()
                Case TypeStatoOperatore.Logout
                    Image = My.Resources.userLOGOUT.ToBitmap()
            End Select
            RaiseEvent StatoChanged(Me)
        End Set
    End Property

#End Region

#End Region

#Region "Metodi pubblici"
    ReadOnly Property LoginTime() As DateTime
        Get
            Return dLoginTime
        End Get
    End Property

    ReadOnly Property LogoutTime() As DateTime
        Get
            Return dLogoutTime
        End Get
    End Property

    ReadOnly Property IdSessione() As Long
        Get
            Return nIdSessione
        End Get
    End Property

    Property Gruppi() As Collection
        Get
            Return oGruppi
        End Get
        Set(ByVal Value As Collection)
            oGruppi = Value
        End Set
    End Property

    Property IdOperatore() As Long
        Get
            Return nIdOperatore
        End Get
        Set(ByVal Value As Long)
            nIdOperatore = Value
        End Set
    End Property

    Property Nome() As String
        Get
            Return cNome
        End Get
        Set(ByVal Value As String)
            ' ValidChanged carries Valid recomputed after the assignment. Telefono, EMail and the
            ' concession setters raise it too, although Valid reads only Login, Password and PIN.
            cNome = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property Cognome() As String
        Get
            Return cCognome
        End Get
        Set(ByVal Value As String)
            cCognome = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property


    Property Login() As String
        Get
            Return cLogin
        End Get
        Set(ByVal Value As String)
            cLogin = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property Password() As String
        Get
            Return cPassword
        End Get
        Set(ByVal Value As String)
            cPassword = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property PIN() As String
        Get
            Return cPIN
        End Get
        Set(ByVal Value As String)
            ' Unlike the neighbouring setters, this one raises no ValidChanged, even though Valid
            ' depends on PIN.
            cPIN = Value
        End Set
    End Property


    Property Telefono() As String
        Get
            Return cTelefono
        End Get
        Set(ByVal Value As String)
            cTelefono = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property EMail() As String
        Get
            Return cEMail
        End Get
        Set(ByVal Value As String)
            cEMail = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property CodiceCONCESSION() As String
        Get
            Return cCodiceCONCESSION
        End Get
        Set(ByVal Value As String)
            cCodiceCONCESSION = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property LoginCONCESSION() As String
        Get
            Return cLoginCONCESSION
        End Get
        Set(ByVal Value As String)
            cLoginCONCESSION = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    Property PasswordCONCESSION() As String
        Get
            Return cPasswordCONCESSION
        End Get
        Set(ByVal Value As String)
            cPasswordCONCESSION = Value
            RaiseEvent ValidChanged(Valid)
        End Set
    End Property

    ReadOnly Property ConcessionEnabled() As Boolean
        Get
            ' Returns the stored flag and runs no query, unlike VerifyConcessionEnabled.
            Return lConcessionEnabled
        End Get
    End Property

    ReadOnly Property ConcessionNcr() As Boolean
        Get
            Return lConcessionNcr
        End Get
    End Property

    ReadOnly Property PolicyEnabled() As Boolean
        Get
            Return lPolicy
        End Get
    End Property

    Property PasswordChanged() As Boolean
        Get
            Return lPasswordChanged
        End Get
        Set(ByVal Value As Boolean)
            lPasswordChanged = Value
        End Set
    End Property

    ReadOnly Property EvolutionEnabled() As Boolean
        Get
            Return lEvolutionEnabled
        End Get
    End Property

    ReadOnly Property Evolution_USERS_Enabled() As Boolean
        Get
            Return lEvolution_USERS_Enabled
        End Get
    End Property

    ReadOnly Property Valid() As Boolean
        Get
            ' Login and Password must be non-blank after trimming. PIN may be blank, or else must
            ' pass IsNumeric: "1234" passes and "12a" fails. IsNumeric also accepts forms such as
            ' decimals, so this is not a digits-only check. And evaluates every operand, with no
            ' short-circuit.
            Return Login.Trim <> "" And _
                   Password.Trim <> "" And _
                   (PIN.Trim = "" OrElse IsNumeric(PIN))
        End Get
    End Property

    ReadOnly Property NeedToSave() As Boolean
        Get
            ' True when either pending-change flag is set.
            Return lNeedToSave Or lOperazioniUpdated
        End Get
    End Property
#Region "Valore delle operazioni di cassa"

    ReadOnly Property IngressiValue() As Long
        Get
            Return nIngressiValue
        End Get
    End Property

    Property CashValue() As Double
        Get
            Return nCashValue
        End Get
        Set(ByVal Value As Double)
            nCashValue = Value
        End Set
    End Property

    ReadOnly Property VirtualValue() As Double
        Get
            Return nVirtualValue
        End Get
    End Property

    ReadOnly Property RateiValue() As Double
        Get
            Return nRateiValue
        End Get
    End Property

#End Region
#Region "Prelievo abilitato per il cash manager"
    ''' <summary>
    ''' Queries the database on every read. True when any PRELIEVO_CASH_MANAGER row's value begins
    ''' with this operator's id. Errors give False.
    ''' </summary>
    ReadOnly Property PrelievoAbilitato() As Boolean
        Get
            Dim Ris As Boolean = False
            Try
                Dim sql As String = ""
                sql = "select * from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'"
                sql &= " and "
                ' This is a prefix match on the first N characters, where N is the length of the
                ' id, and the next character, if any, must not be a digit. Id 12 matches a
                ' property_value of "12" but not one of "125".
                sql &= " substr(property_value, 1, " & IdOperatore.ToString.Length & ") = '" & IdOperatore.ToString.Trim & "'"
                ' When the value is exactly the id, substr past the end returns null, which nvl
                ' turns into a space, so it still matches. Only the start of the value is
                ' compared: "12;7" matches id 12, but "7;12" does not.
                sql &= " and nvl(substr(property_value, " & (IdOperatore.ToString.Length + 1).ToString & ", 1), ' ') not between '0' and '9'"
                Dim rs As IRecordSet = oConnection.ExecuteQuery(sql)
                Ris = Not rs.EOF
                rs.Close()
            Catch objException As Exception
                Ris = False
            End Try
            Return Ris
        End Get
    End Property
#End Region

#Region "Img"
#End Region

#End Region

#Region "Eventi"
#End Region

End Class
