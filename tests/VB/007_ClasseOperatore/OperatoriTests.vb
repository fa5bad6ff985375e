' xUnit tests that drive the operator classes against the test database and check what they write
' to both schemas. xUnit builds one instance per test, so each test has its own connection, a
' fresh login and the start code run again in the constructor. Tests that need an operator create
' it through NewOperatore, which records it in oNew. Dispose then deletes that operator's rows
' from every table in aTabelleOperatore, clears the two password parameters and closes the
' connection. Tests that read the shop's side open it through Negozio and close it themselves.
Imports ClasseOperatore
Imports Priradex.Data
Imports Priradex.Data.oracle

''' <summary>
''' DisableParallelization keeps this collection from running alongside other collections, because
''' its tests change shared rows such as the parametri_cassa parameters and the seeded admin's data.
''' </summary>
<CollectionDefinition("Operatori CINEMA", DisableParallelization:=True)>
Public Class OperatoriCollection
End Class

''' <summary>
''' 007's jobs on the CINEMA schema of the stand-in, after the start code that 028 runs
''' (clsOperatore.CheckDatabase, clsOperazione.CheckTableOperazioni) and the shop's (EVOLUTION), where the
''' operators are kept too (EVOLUTION_ENABLED). The seeded operator admin/admin is in SUPERUSER, which holds
''' every operation.
''' </summary>
<Collection("Operatori CINEMA")>
Public Class OperatoriTests
    Implements IDisposable

    Private ReadOnly oConn As CConnectionOracle = TestDb.Open("cinema")
    ''' <summary>
    ''' The login is "t007_" plus the first 8 hex digits of a new GUID, 13 characters in all. It
    ''' differs between tests, so the lookups by login, the duplicate-login check and the ml_trans
    ''' cleanup by suffix find only this test's rows.
    ''' </summary>
    Private ReadOnly cLogin As String = "t007_" & Guid.NewGuid().ToString("N").Substring(0, 8)
    ''' <summary>
    ''' This holds the operator the test created, so Dispose can delete its rows. NewOperatore sets
    ''' it, and so does the refused-password test.
    ''' </summary>
    Private oNew As clsOperatore

    Public Sub New()
        ' The shop connection is opened only so that its checks run before CINEMA's, and it is
        ' closed at once.
        Negozio().Close()
        clsOperatore.CheckDatabase(oConn, False)
        clsOperazione.CheckTableOperazioni(oConn)
    End Sub

    ''' <summary>The shop's schema as its start leaves it (009's schema check, the operators' CheckDatabase): the operators
    ''' saved on CINEMA are written there too.</summary>
    Friend Shared Function Negozio() As IConnection
        ' The caller owns the returned connection and must close it, as the constructor and the
        ' shop history test do.
        Dim oShop = Db009.OpenChecked()
        clsOperatore.CheckDatabase(oShop, True)
        Return oShop
    End Function

    ''' <summary>The CINEMA tables and their EVOLUTION copies that hold an operator's rows.</summary>
    Friend Shared ReadOnly aTabelleOperatore As String() = {"gruppi_operatori_link", "pwd_operatori", "storico_pwd_operatori", "codici_operatori", "operatori_concession", "mm_sessioni", "log_user_admin", "pin_operatori", "operatori",
        "evolution.gruppi_operatori_link", "evolution.pwd_operatori", "evolution.codici_operatori", "evolution.pin_operatori", "evolution.operatori"}

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Nothing is deleted when no operator was created or its id is not positive. The list
        ' deletes from operatori last in each schema, after the tables that point to it.
        If oNew IsNot Nothing AndAlso oNew.IdOperatore > 0 Then
            For Each cTab As String In aTabelleOperatore
                oConn.ExecuteNonQuery("delete from " & cTab & " where idoperatore = :pID", New clsParameters(":pID", oNew.IdOperatore))
            Next
        End If
        ' Passing Nothing only deletes the rows, so these two parameters end every test unset,
        ' whatever the test set them to. DAY_ASK_CHG_PWD is cleared by the one test that sets it.
        SetParametro("CECHK_AND_CAMBIO_PASSWORD", Nothing)
        SetParametro("GG_SCADENZA_PASSWORD", Nothing)
        oConn.Close()
    End Sub

    Private Sub SetParametro(cName As String, cValue As String)
        ' The name's rows are deleted before the insert, so after this call the name has at most
        ' one row. A Nothing value leaves the parameter unset.
        oConn.ExecuteNonQuery("delete from parametri_cassa where property_name = :pN", New clsParameters(":pN", cName))
        If cValue IsNot Nothing Then
            Dim oPars As New clsParameters(":pN", cName)
            oPars.Add(":pV", cValue)
            oConn.ExecuteNonQuery("insert into parametri_cassa (property_name, property_value) values (:pN, :pV)", oPars)
        End If
    End Sub

    Private Function NewOperatore(cPassword As String) As clsOperatore
        oNew = New clsOperatore(oConn, 0)
        oNew.Login = cLogin
        oNew.Password = cPassword
        oNew.Nome = "Mario"
        oNew.Cognome = "Rossi"
        ' A failed save fails the test with the class's own error text as the message.
        Assert.True(oNew.SaveOperatore(False), oNew.LastErrorSave)
        Return oNew
    End Function

    <Fact>
    Public Sub StartCodeBuildsTheSchemaAndSeesTheCinemaUser()
        ' The three views count as present when user_views returns a row for them, that is when
        ' EOF is False.
        Assert.Equal("CINEMA", clsSaverGestioneOperatori.CurrentUser(oConn))
        For Each cView As String In {"V_GRUPPI_PER_OPERATORE", "V_OPERATORI_PER_OPERATORE", "V_OPERAZIONI_OPERATORI"}
            Dim rs As IRecordSet = oConn.ExecuteQuery("select view_name from user_views where view_name = :pV", New clsParameters(":pV", cView))
            Assert.False(rs.EOF, cView)
        Next
    End Sub

    <Fact>
    Public Sub AdminLogsInForUserManagerAndAWrongPasswordIsRefused()
        ' The seeded admin has id 1 and, through SUPERUSER, holds USER_MANAGER. The same login
        ' with a wrong password must return Nothing, not an operator.
        Dim oOp As clsOperatore = clsLoggerUser.Login(oConn, "admin", "admin", New clsOperazione(oConn, "USER_MANAGER", False))
        Assert.NotNull(oOp)
        Assert.Equal(1L, oOp.IdOperatore)
        Assert.True(clsLoggerUser.CheckOperazionePerOperatore(oConn, 1, "USER_MANAGER"))
        Assert.Null(clsLoggerUser.Login(oConn, "admin", "sbagliata", New clsOperazione(oConn, "USER_MANAGER", False)))
    End Sub

    <Fact>
    Public Sub NewOperatorIsSavedEditedDisabledAndHasNoOperations()
        Dim nId As Long = NewOperatore("Segreta1").IdOperatore
        Assert.True(nId > 0)
        ' The operator is reloaded by id so the asserts read what was saved, not the object still
        ' in memory.
        Dim oOp As New clsOperatore(oConn, nId)
        Assert.Equal(cLogin, oOp.Login)
        Assert.True(oOp.OperatoreAbilitato)
        oOp.Nome = "Luigi"
        Assert.True(oOp.SaveOperatore(False), oOp.LastErrorSave)
        Assert.Equal("Luigi", New clsOperatore(oConn, nId).Nome)
        ' A new operator is in no group, so it holds no operation.
        Assert.False(clsLoggerUser.CheckOperazionePerOperatore(oConn, nId, "USER_MANAGER"))
        ' The operator starts enabled, so this toggle must leave it disabled.
        Assert.True(oOp.ChangeEnableDisable())
        Assert.False(New clsOperatore(oConn, nId).OperatoreAbilitato)
        ' a second operator with the same login is refused
        Dim oDup As New clsOperatore(oConn, 0)
        oDup.Login = cLogin
        oDup.Password = "Altra1234"
        Assert.False(oDup.SaveOperatore(False))
        ' The exact message is checked, so changing that text in clsOperatore breaks this test.
        Assert.Equal("Login duplicato.", oDup.LastErrorSave)
    End Sub

    <Fact>
    Public Sub NewOperatorWhosePasswordCinemaRefusesIsSavedNowhereThoughEvolutionTakesIt()
        SetParametro("CECHK_AND_CAMBIO_PASSWORD", "ABILITATO")
        ' This trigger makes every insert into CINEMA's pwd_operatori fail, while EVOLUTION's copy
        ' has no such trigger. The loop below then proves that no operatori row is left in either
        ' schema.
        oConn.ExecuteNonQuery("create or replace trigger T007_PWD_RIFIUTATA before insert on cinema.pwd_operatori for each row begin raise_application_error(-20001, 'rifiutata'); end;")
        Try
            oNew = New clsOperatore(oConn, 0)
            oNew.Login = cLogin
            oNew.Password = "Segreta1"
            Assert.False(oNew.SaveOperatore(False))
        Finally
            ' The trigger is dropped in Finally even when the assert fails. If it were left in
            ' place, every later password insert would be refused too.
            oConn.ExecuteNonQuery("drop trigger cinema.T007_PWD_RIFIUTATA")
        End Try
        For Each cTab As String In {"operatori", "evolution.operatori"}
            Assert.True(oConn.ExecuteQuery("select idoperatore from " & cTab & " where login = :pL", New clsParameters(":pL", cLogin)).Rows.Count = 0, cTab)
        Next
    End Sub

    ''' <summary>The PIN's SHA1 column holds its hash here as at the shop, not the PIN itself.</summary>
    <Fact>
    Public Sub PinIsStoredWithItsHashAsAtTheShop()
        Dim oOp As clsOperatore = NewOperatore("Segreta1")
        ' The PIN "4711" is saved on the operator created above, and both schemas must then hold
        ' MakeSHA1("4711").
        oOp.PIN = "4711"
        Assert.True(oOp.SaveOperatore(False), oOp.LastErrorSave)
        For Each cTab As String In {"pin_operatori", "evolution.pin_operatori"}
            Dim rs As IRecordSet = oConn.ExecuteQuery("select pin_sha1 from " & cTab & " where idoperatore = :pID", New clsParameters(":pID", oOp.IdOperatore))
            Assert.Equal(clsLoggerUser.MakeSHA1("4711"), rs.Fields("pin_sha1").Value.ToString)
        Next
    End Sub

    <Fact>
    Public Sub PasswordPolicyChecksConfirmationLengthAndComplexity()
        Dim nId As Long = NewOperatore("Segreta1").IdOperatore
        ' cError and nComplex are filled by each call and reused across the four checks below.
        Dim cError As String = ""
        Dim nComplex As Integer = 0
        ' The password and its confirmation differ in their last character, so the check fails
        ' before any length or complexity test.
        Assert.False(clsOperatore.CheckPolicyPassword(oConn, nId, "Abcdefg1", "Abcdefg2", cError, nComplex))
        ' Three characters are below the minimum length, and the error text names the 8.
        Assert.False(clsOperatore.CheckPolicyPassword(oConn, nId, "Ab1", "Ab1", cError, nComplex))
        Assert.Contains("8", cError)
        ' An all-lowercase password without digits scores a complexity of 1 and is refused.
        Assert.False(clsOperatore.CheckPolicyPassword(oConn, nId, "abcdefghi", "abcdefghi", cError, nComplex))
        Assert.Equal(1, nComplex)
        ' Upper case, lower case and a digit across 8 characters pass every check.
        Assert.True(clsOperatore.CheckPolicyPassword(oConn, nId, "Abcdefg1", "Abcdefg1", cError, nComplex))
    End Sub

    <Fact>
    Public Sub ExpiredPasswordBlocksTheLoginUntilChanged()
        SetParametro("CECHK_AND_CAMBIO_PASSWORD", "ABILITATO")
        ' a password lasts GG_SCADENZA_PASSWORD days (unset: 0, so every password is already expired)
        SetParametro("GG_SCADENZA_PASSWORD", "90")
        Dim nId As Long = NewOperatore("Segreta1").IdOperatore
        ' With True as its last argument, the saved password reads as already expired (its expiry
        ' is not after Now).
        Assert.True(clsOperatore.SaveNewPasswordCINEMA(oConn, nId, "Scaduta12", True))
        Dim dScadenza As Date
        Assert.True(New clsOperatore(oConn, nId).PasswordExpired(dScadenza))
        Assert.True(dScadenza <= Now)
        Dim cMessage As String = ""
        ' This delegate records the message it is shown and declines the change by returning
        ' False.
        Dim oAsk As New clsLoggerUser.delegateFunctionChangePassword_Message(Function(c, id, msg)
                                                                                 cMessage = msg
                                                                                 Return False
                                                                             End Function)
        ' When the change is declined, an expired password gives no login.
        Assert.Null(clsLoggerUser.Login(oConn, cLogin, "Scaduta12", Nothing, 0, oAsk))
        Assert.Contains("scaduta", cMessage)
        ' Saving with False gives a current password, so the new one logs in and the old one is
        ' refused.
        Assert.True(clsOperatore.SaveNewPasswordCINEMA(oConn, nId, "Nuova1234", False))
        Assert.NotNull(clsLoggerUser.Login(oConn, cLogin, "Nuova1234", Nothing, 0, oAsk))
        Assert.Null(clsLoggerUser.Login(oConn, cLogin, "Scaduta12", Nothing, 0, oAsk))
    End Sub

    <Fact>
    Public Sub DecliningTheOptionalChangeInTheWarningDaysStillLogsIn()
        SetParametro("CECHK_AND_CAMBIO_PASSWORD", "ABILITATO")
        ' a password lasts 90 days and the change is offered in its last 10: set 85 days ago, it is offered
        SetParametro("GG_SCADENZA_PASSWORD", "90")
        SetParametro("DAY_ASK_CHG_PWD", "10")
        Try
            Dim nId As Long = NewOperatore("Segreta1").IdOperatore
            Assert.True(clsOperatore.SaveNewPasswordCINEMA(oConn, nId, "Avviso123", False))
            ' Setting data_ins back 85 days leaves 90 - 85 = 5 days before expiry, inside the
            ' 10-day warning, so the change is offered but not required.
            oConn.ExecuteNonQuery("update pwd_operatori set data_ins = sysdate - 85 where idoperatore = :pID", New clsParameters(":pID", nId))
            Dim cMessage As String = ""
            Dim oAsk As New clsLoggerUser.delegateFunctionChangePassword_Message(Function(c, id, msg)
                                                                                     cMessage = msg
                                                                                     Return False
                                                                                 End Function)
            Dim oOp As clsOperatore = clsLoggerUser.Login(oConn, cLogin, "Avviso123", Nothing, 0, oAsk)
            ' The warning message is shown, yet declining it still returns the operator.
            Assert.Contains("scade il", cMessage)
            Assert.NotNull(oOp)
            Assert.Equal(nId, oOp.IdOperatore)
        Finally
            ' DAY_ASK_CHG_PWD is cleared here because Dispose clears only the other two
            ' parameters.
            SetParametro("DAY_ASK_CHG_PWD", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub AtTheShopTheOldPasswordIsInTheHistoryAfterAChangeHere()
        SetParametro("CECHK_AND_CAMBIO_PASSWORD", "ABILITATO")
        SetParametro("GG_SCADENZA_PASSWORD", "90")
        Dim oOp As clsOperatore = NewOperatore("Segreta1")
        Dim oShop As IConnection = Negozio()
        Try
            oOp.Password = "Seconda12"
            ' Saving with a new password puts "Segreta1" into the password history.
            Assert.True(oOp.SaveOperatore(False), oOp.LastErrorSave)
            Dim cError As String = ""
            Dim nComplex As Integer = 0
            ' the shop refuses a password among its operator's last ones
            Assert.False(clsOperatore.CheckPolicyPassword(oShop, oOp.IdOperatore, "Segreta1", "Segreta1", cError, nComplex))
            Assert.Contains("già utilizzate", cError)
        Finally
            ' aTabelleOperatore has no shop copy of storico_pwd_operatori, so the shop's history
            ' rows are deleted here through the shop connection.
            oShop.ExecuteNonQuery("delete from storico_pwd_operatori where idoperatore = :pID", New clsParameters(":pID", oOp.IdOperatore))
            oShop.Close()
        End Try
    End Sub

    <Fact>
    Public Sub GroupIsCreatedRenamedFilledAndDeletedOnlyWhenEmpty()
        Dim nId As Long = NewOperatore("Segreta1").IdOperatore
        ' Id 0 makes a new group; its name ends with the login so it is unique to this test.
        Dim oGruppo As New clsGruppoOperatori(oConn, 0, "T007 " & cLogin)
        ' Operators and operations are keyed by the id as text and by the operation code, and the
        ' reload and Remove below use the same keys.
        oGruppo.Operatori.Add(New clsOperatore(oConn, nId), nId.ToString)
        oGruppo.Operazioni.Add(New clsOperazione(oConn, "USER_MANAGER", True), "USER_MANAGER")
        Assert.True(oGruppo.Save(0))
        Assert.True(oGruppo.IdGruppo > 0)
        Dim oLetto As New clsGruppoOperatori(oConn, oGruppo.IdGruppo)
        Assert.Equal("T007 " & cLogin, oLetto.Nome)
        Assert.True(oLetto.Operazioni.Contains("USER_MANAGER"))
        Assert.True(oLetto.LoadOperatori(0).Contains(nId.ToString))
        ' The new operator now holds USER_MANAGER only through the group.
        Assert.True(clsLoggerUser.CheckOperazionePerOperatore(oConn, nId, "USER_MANAGER"))
        ' A group that still has an operator can't be deleted. Removing the operator and saving
        ' again makes CanDelete True.
        Assert.False(oLetto.CanDelete(0))
        oLetto.Nome = "T007 bis " & cLogin
        oLetto.Operatori.Remove(nId.ToString)
        Assert.True(oLetto.Save(0))
        Assert.Equal("T007 bis " & cLogin, New clsGruppoOperatori(oConn, oGruppo.IdGruppo).Nome)
        Assert.True(oLetto.CanDelete(0))
        Assert.True(oLetto.Delete())
        ' Delete must leave no gruppi_operatori row for the group's id.
        Assert.True(oConn.ExecuteQuery("select * from gruppi_operatori where idgruppo = " & oGruppo.IdGruppo).Rows.Count = 0)
    End Sub

    <Fact>
    Public Sub OperatorIsLinkedToACashDeskAndUnlinked()
        Dim oOp As clsOperatore = NewOperatore("Segreta1")
        ' Linking to cash desk 7 opens a session of type "B". Unlinking the same desk with that
        ' type clears the session type to "".
        Assert.True(oOp.LinkOperatoreCassaBoxOffice(7, False))
        Assert.True(oOp.IdSessione > 0)
        Assert.Equal("B", oOp.GetTipoSessione())
        Assert.True(oOp.IsLinkedToCassa())
        Assert.Equal(7L, oOp.GetIdCassaBoxOffice())
        Assert.True(oOp.UnlinkOperatoreCassa(7, "B"))
        Assert.Equal("", oOp.GetTipoSessione())
    End Sub

    <Fact>
    Public Sub MessagesAreTranslatedAndUnknownOnesRecorded()
        Assert.True(clsMultiLanguageOperatori.InitMultilanguage(oConn))
        Dim cBase As String = "Messaggio " & cLogin
        Dim oPars As New clsParameters(":pB", cBase)
        oPars.Add(":pE", "Message " & cLogin)
        ' A base message paired with its English text is inserted directly, so ml_string can find
        ' it once the language is EN.
        oConn.ExecuteNonQuery("insert into ml_trans (message_base, message_en) values (:pB, :pE)", oPars)
        Try
            clsMultiLanguageOperatori.LanguageTranslateToCode = "EN"
            Assert.Equal("Message " & cLogin, clsMultiLanguageOperatori.ml_string(cBase))
            ' An unknown message comes back unchanged and is recorded once in ml_trans as a new
            ' base message.
            Assert.Equal("Nuovo " & cLogin, clsMultiLanguageOperatori.ml_string("Nuovo " & cLogin))
            Assert.Equal(1, oConn.ExecuteQuery("select * from ml_trans where message_base = :pB", New clsParameters(":pB", "Nuovo " & cLogin)).Rows.Count)
        Finally
            ' LanguageTranslateToCode is shared across tests, so it is set back to IT. Both the
            ' inserted row and the recorded one end with the login, so a single LIKE on that
            ' suffix deletes them.
            clsMultiLanguageOperatori.LanguageTranslateToCode = "IT"
            oConn.ExecuteNonQuery("delete from ml_trans where message_base like :pB", New clsParameters(":pB", "%" & cLogin))
        End Try
    End Sub

End Class
