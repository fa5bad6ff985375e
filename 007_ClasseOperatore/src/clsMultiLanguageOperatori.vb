' Translates message text into a target language chosen at start-up. It keeps a shared in-memory
' cache keyed by the original text, backed by two Oracle tables, ML_SETTINGS and ML_TRANS.
' InitMultilanguage must run first: it stores the shared connection, creates any missing table,
' reads the target code and loads the ML_TRANS rows into the cache. Translate then answers from
' the cache, queries ML_TRANS for one message when the cache has nothing usable, and inserts
' unknown messages as new rows. All state is Shared, so every caller sees the same connection,
' target code and cache.
Imports Priradex.Data
Imports Priradex.Data.oracle
Public Class clsMultiLanguageOperatori
    Private Shared aListCodes As List(Of String)
    Private Shared Connection As IConnection = Nothing
    ''' <summary>
    ''' Set only by the connection-string overload of InitMultilanguage and read through
    ''' Initializated.
    ''' </summary>
    Private Shared lInitializated As Boolean = False
    ''' <summary>
    ''' Target language code; while it is "IT", GetSingleMessageFromDB hands back the base text
    ''' unchanged without touching the database.
    ''' </summary>
    Private Shared cLanguageTranslateToCode As String = "IT"
    'Attention the operation key is the "Text to translate" not "The text translated"
    Private Shared Dictionary As New Dictionary(Of String, clsItemMessage)

    ''' <summary>
    ''' Returns the cached translation for the target code, asks the database when the cache has
    ''' none, and otherwise falls back to Message itself. Example: target "EN", "Save" not cached
    ''' and MESSAGE_EN empty, so "Save" is cached with no translations, inserted into ML_TRANS and
    ''' returned as is.
    ''' </summary>
    Public Shared Function Translate(Message As String) As String
        Dim cRet As String = ""

        If Dictionary.ContainsKey(Message) Then
            If Dictionary(Message).Translation.ContainsKey(cLanguageTranslateToCode) = True Then
                cRet = Dictionary(Message).Translation(cLanguageTranslateToCode)

                ' A blank cached translation is retried against the database on every call until a
                ' non-blank value is found.
                If cRet.Trim = "" Then
                    Dim cDBMsg = GetSingleMessageFromDB(Message)
                    If cDBMsg.Trim <> "" Then
                        cRet = cDBMsg
                        Dictionary(Message).Translation(cLanguageTranslateToCode) = cDBMsg
                    End If
                End If
            Else
                ' Reached when the message was loaded without this code, for example when the
                ' target is "IT" or was changed after initialisation. If the database also has
                ' nothing, Message is returned and no row is inserted.
                Dim cDBMsg = GetSingleMessageFromDB(Message)
                If cDBMsg.Trim <> "" Then
                    cRet = cDBMsg
                    Dictionary(Message).Translation.Add(cLanguageTranslateToCode, cDBMsg)
                Else
                    cRet = Message
                End If
            End If
        Else
            ' With target "IT" the lookup returns Message itself, so the message is cached as its
            ' own translation and AppendToDB is not reached.
            Dim cDBMsg = GetSingleMessageFromDB(Message)
            If cDBMsg.Trim <> "" Then
                cRet = cDBMsg
                Dim oItem = New clsItemMessage(Message)
                oItem.Translation.Add(cLanguageTranslateToCode, cDBMsg)
                Dictionary.Add(Message, oItem)
            Else
                ' An empty lookup also covers a database failure and a row whose target column is
                ' null, so every such case ends here.
                Dictionary.Add(Message, New clsItemMessage(Message))
                AppendToDB(Message)
                cRet = Message
            End If
        End If

        Return cRet
    End Function

    ''' <summary>
    ''' Funzione che aggiunge una nuova riga nella tabella delle traduzioni se il messaggio non esiste.
    ''' </summary>
    Private Shared Sub AppendToDB(Message As String)
        ' Any exception is discarded, so Translate still returns the untranslated message when the
        ' insert fails.
        Try
            Dim cSql As New System.Text.StringBuilder
            cSql.Append("INSERT INTO ML_TRANS (MESSAGE_BASE) VALUES (:pMESSAGE_BASE)")

            Dim params As New clsParameters
            params.Add(":pMESSAGE_BASE", Message)

            Connection.ExecuteNonQuery(cSql.ToString, params, True)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens a new Oracle connection and delegates to the other overload only if the connection
    ''' reports Open. An exception while opening leaves Initializated False.
    ''' </summary>
    Public Shared Function InitMultilanguage(ConnectionString As String) As Boolean

        Connection = New oracle.CConnectionOracle
        Connection.ConnectionString = ConnectionString

        Try
            Connection.Open()
            If Connection.State = ConnectionState.Open Then
                lInitializated = InitMultilanguage(Connection)
            End If
        Catch ex As Exception
            lInitializated = False
        End Try

        Return lInitializated
    End Function

    ''' <summary>
    ''' Calling this overload directly does not change Initializated. It returns False when
    ''' CheckTables fails, and in that case nothing is loaded into the cache.
    ''' </summary>
    Public Shared Function InitMultilanguage(oConnection As IConnection) As Boolean
        Dim lRet As Boolean = False

        ' The list is rebuilt on each call. It decides both the MESSAGE_xx columns created by
        ' CheckTables and the columns read into the cache, so it must be filled before CheckTables
        ' runs.
        aListCodes = New List(Of String)()
        aListCodes.Add("EN")
        aListCodes.Add("ES")
        aListCodes.Add("FR")

        Connection = oConnection

        Try
            lRet = CheckTables()

            If lRet = True Then
                'Leggo il codice della tabella su cui veré poi fatta la traduzione
                Dim cSql As New System.Text.StringBuilder
                cSql.Append("SELECT LANGUAGE_TRANSLATE_TO FROM ML_SETTINGS")
                Dim rst As IRecordSet = Connection.ExecuteQuery(cSql.ToString)
                ' A freshly created ML_SETTINGS has no rows, so a new installation falls back to
                ' "IT".
                If rst.EOF = True OrElse rst.Fields("LANGUAGE_TRANSLATE_TO").IsNull Then
                    cLanguageTranslateToCode = "IT"
                Else
                    cLanguageTranslateToCode = rst.Fields("LANGUAGE_TRANSLATE_TO").Value.ToString
                End If
                rst.Close()

                'Leggo tutti i messaggi traducendoli
                cSql = New System.Text.StringBuilder
                cSql.Append("SELECT * FROM ML_TRANS")
                rst = Connection.ExecuteQuery(cSql.ToString)
                Do While rst.EOF = False
                    Dim cMessage_Base As String = ""
                    ' Rows with a null MESSAGE_BASE are skipped. Only non-null language columns
                    ' become entries, so a missing code sends Translate to the database later.
                    If rst.Fields("MESSAGE_BASE").IsNull = False Then
                        cMessage_Base = rst.Fields("MESSAGE_BASE").Value.ToString

                        Dim aTranslationMessages As New Dictionary(Of String, String)
                        For Each cLanguageTranslate In aListCodes
                            Dim cFieldName As String = String.Format("MESSAGE_{0}", cLanguageTranslate)
                            If rst.Fields(cFieldName).IsNull = False Then
                                aTranslationMessages.Add(cLanguageTranslate, rst.Fields(cFieldName).Value.ToString)
                            End If
                        Next

                        Dim oNewItem = New clsItemMessage(cMessage_Base, aTranslationMessages)
                        ' A duplicate MESSAGE_BASE, or a message cached before this call, is
                        ' replaced by the row read last.
                        Dictionary(cMessage_Base) = oNewItem

                    End If

                    rst.MoveNext()
                Loop
                rst.Close()
            End If

        Catch ex As Exception

        End Try

        Return lRet
    End Function

    ''' <summary>
    ''' Returns the text stored in the target-language column for Message, or "" when there is no
    ''' row, the column is null, or the query fails.
    ''' </summary>
    Private Shared Function GetSingleMessageFromDB(Message As String) As String
        Dim cRet As String = ""

        '-----------------------------------------------------
        'Se la lingua scelta è l'italiano ritorno lo stesso
        If cLanguageTranslateToCode = "IT" Then
            cRet = Message
            Return cRet
        End If
        '-----------------------------------------------------

        Try
            'Il codice lingua diventa parte del nome della colonna: solo lettere, cifre e underscore
            If Not System.Text.RegularExpressions.Regex.IsMatch(cLanguageTranslateToCode, "^[A-Za-z0-9_]+$") Then
                ' An empty result makes Translate fall back to the original message.
                Return cRet
            End If

            'Leggo il messaggio tradotto da DB per vedere se esiste.
            Dim cSql As New System.Text.StringBuilder
            Dim params As New clsParameters

            Dim cField As String = "MESSAGE_" & IIf(cLanguageTranslateToCode = "IT", "BASE", cLanguageTranslateToCode)
            ' Only the column name is concatenated; the message text travels as a bound parameter.
            ' Code "EN" reads MESSAGE_EN, and a code with no matching column raises an error that
            ' is caught and yields "".
            cSql.Append("SELECT " & cField & " FROM ML_TRANS WHERE MESSAGE_BASE = :pMESSAGE")
            params.Add(":pMESSAGE", Message)

            Dim rst As IRecordSet = Connection.ExecuteQuery(cSql.ToString, params)
            If rst.EOF = False AndAlso rst.Fields(cField).IsNull = False Then
                cRet = rst.Fields(cField).Value.ToString
            End If
            rst.Close()

        Catch ex As Exception

        End Try

        Return cRet
    End Function

    ''' <summary>
    ''' Looks each table up in USER_TABLES, the current Oracle user's tables, and creates it only
    ''' when absent; existing tables are never altered. Returns True only if both checks run without
    ''' an exception.
    ''' </summary>
    Private Shared Function CheckTables()
        Dim bRet As Boolean = False
        Try
            Dim cSql As System.Text.StringBuilder = Nothing
            Dim params As clsParameters = Nothing

            Dim rst As IRecordSet = Nothing

            'Check SETTINGS Table
            '------------------------------------------------------------------
            cSql = New System.Text.StringBuilder
            cSql.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = :pTABLE_NAME")

            params = New clsParameters
            params.Add(":pTABLE_NAME", "ML_SETTINGS")
            rst = Connection.ExecuteQuery(cSql.ToString, params)

            If rst.EOF = True Then
                cSql = New System.Text.StringBuilder
                cSql.Append("CREATE TABLE ML_SETTINGS")
                cSql.Append(" (")
                cSql.Append(" LANGUAGE_TRANSLATE_FROM VARCHAR2(10),")
                cSql.Append(" LANGUAGE_TRANSLATE_TO VARCHAR2(10)")
                cSql.Append(" )")
                Connection.ExecuteNonQuery(cSql.ToString, False)
            End If
            rst.Close()


            'Check TRANS Table
            '------------------------------------------------------------------
            cSql = New System.Text.StringBuilder
            cSql.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = :pTABLE_NAME")

            params = New clsParameters
            params.Add(":pTABLE_NAME", "ML_TRANS")
            rst = Connection.ExecuteQuery(cSql.ToString, params)

            ' With the default codes the new table has MESSAGE_BASE, MESSAGE_EN, MESSAGE_ES and
            ' MESSAGE_FR, each VARCHAR2(500).
            If rst.EOF = True Then
                cSql = New System.Text.StringBuilder
                cSql.Append("CREATE TABLE ML_TRANS")
                cSql.Append(" (")
                cSql.Append(" MESSAGE_BASE VARCHAR2(500)")

                For Each cLanguage In aListCodes
                    cSql.Append(String.Format(" , MESSAGE_{0} VARCHAR2(500)", cLanguage.Trim.ToUpper))
                Next

                cSql.Append(" )")
                Connection.ExecuteNonQuery(cSql.ToString, False)
            End If
            rst.Close()

            bRet = True
        Catch ex As Exception

        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Returns the shared list itself, so changes by callers affect later initialisation steps; it
    ''' is Nothing before InitMultilanguage runs.
    ''' </summary>
    Public Shared ReadOnly Property LanguageCodes() As List(Of String)
        Get
            Return aListCodes
        End Get
    End Property

    Public Shared ReadOnly Property Initializated()
        Get
            Return lInitializated
        End Get
    End Property

    ''' <summary>
    ''' Changing the code does not reload the cache; Translate fills the new code one message at a
    ''' time through its database lookups.
    ''' </summary>
    Public Shared Property LanguageTranslateToCode() As String
        Get
            Return cLanguageTranslateToCode
        End Get
        Set(ByVal Value As String)
            cLanguageTranslateToCode = Value
        End Set
    End Property

#Region " Function "
    '-----------------------------------------------------------------------
    'Funzione di traduzione del messaggio inglese
    '-----------------------------------------------------------------------
    Public Shared Function ml_string(ByVal Message As String)
        Return Translate(Message)
    End Function

    '-----------------------------------------------------------------------
    'Funzione di traduzione del messaggio inglese
    '-----------------------------------------------------------------------
    Public Function ml_string(ByVal Message As String, ByVal ParamArray pars() As Object)
        ' The message is formatted before translation, so the cache key and any inserted row hold
        ' the formatted text rather than the template.
        Return Translate(String.Format(Message, pars))
    End Function

    '-----------------------------------------------------------------------
    'Funzione di traduzione del messaggio inglese
    '-----------------------------------------------------------------------
    Public Function ml_string(ByVal Message As String, ByVal ParamArray pars() As String)
        Return Translate(String.Format(Message, pars))
    End Function
#End Region

    ''' <summary>
    ''' Holds the base text and a map from language code to translated text for one cache entry.
    ''' </summary>
    Private Class clsItemMessage
        Public Message As String = ""
        Public Translation As New Dictionary(Of String, String)

        Public Sub New()

        End Sub

        Public Sub New(cMessage As String)
            Message = cMessage
        End Sub

        Public Sub New(cMessage As String, cTranslateToCode As String, cMessageTranslated As String)
            Message = cMessage
            If Translation.ContainsKey(cTranslateToCode) = False Then
                Translation.Add(cTranslateToCode, cMessageTranslated)
            Else
                If Translation(cTranslateToCode) <> cMessageTranslated AndAlso cMessageTranslated.Trim <> "" Then
                    Translation.Remove(cTranslateToCode)
                    Translation.Add(cTranslateToCode, cMessageTranslated)
                End If
            End If
        End Sub

        Public Sub New(cMessage As String, TranslationMessages As Dictionary(Of String, String))
            Message = cMessage
            ' The caller's dictionary is kept as is, not copied, so later changes through
            ' Translation are shared with it.
            Translation = TranslationMessages
        End Sub
    End Class

End Class
