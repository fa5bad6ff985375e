' Saves an operator to the database: it validates first, then writes everything inside one
' transaction. SaveOperatore runs a chain of checks, each gated on lRit, so the first failure
' skips the rest and leaves its message in LastErrorSave. If every check passes, it writes the
' operator row to the CINEMA and/or EVOLUTION schemas, then the Concession credentials, group and
' operation links, identification codes and PIN. The target schemas are picked through
' clsSaverGestioneOperatori.CurrentUser and EvolutionEnabled. When the password policy is on, the
' operatori password column gets a blank and the password goes through SavePolicyPasswordCINEMA or
' SavePolicyPasswordEVOLUTION.
Imports Priradex.Data

Partial Public Class clsOperatore

  'dichiarazione delle variabili private di istanza

  'dichiarazione delle variabili di servizio

  '*****************************************************************************************************
  'metodi pubblici
  '*****************************************************************************************************

  Public Function SaveOperatore(Optional ByVal lCheckPolicyComplex As Boolean = True) As Boolean

    'descrizione: salva l'operatore a DB (inserendolo o aggiornandolo)
    'tabelle: operatori, cinema.operatori, evolution.operatori

    Dim lRit As Boolean = False
    ' cSQL is reused for every statement, and oRec for every query. lInsertFlag first decides
    ' insert versus update of the operator, and is later reused for the Concession row.
    Dim cSQL As String = ""
    Dim oRec As IRecordSet
    Dim lInsertFlag As Boolean = False
    ' Cleared so that a message from an earlier save does not survive; each failing check below
    ' overwrites it.
    LastErrorSave = ""

    Try

      ' With Concession enabled, the Concession code and password must be numbers in fixed ranges.
      ' Without it, validation starts as passed.
      If ConcessionEnabled = True Then
        lRit = IsNumeric(CodiceCONCESSION)
        If lRit = True Then
          ' CLng is only reached after IsNumeric succeeded. It rounds decimals, so "98.4" becomes
          ' 98 and passes; "99" and "0" fail.
          lRit = (CLng(CodiceCONCESSION) >= 1 And CLng(CodiceCONCESSION) <= 98)
        End If

        If lRit = False Then
          LastErrorSave = clsMultiLanguageOperatori.ml_string("Login operatore Concession non valido (inserire un numero da 1 a 98).")
        End If

        ' The password is only checked if the code passed, so LastErrorSave holds the first
        ' failing message.
        If lRit = True Then
          lRit = IsNumeric(PasswordCONCESSION)
          If lRit = True Then
            ' The range is 1 to 998. For example, "998" is accepted and "999" is rejected.
            lRit = (CLng(PasswordCONCESSION) >= 1 And CLng(PasswordCONCESSION) <= 998)
          End If

          If lRit = False Then
            LastErrorSave = clsMultiLanguageOperatori.ml_string("Password operatore Concession non valida (inserire un numero da 1 a 998).")
          End If
        End If
      Else
        lRit = True
      End If

      If lRit = True Then
        ' An id of 0 means a new operator. A nonzero id that has no row in operatori is also
        ' treated as an insert.
        If IdOperatore = 0 Then
          lInsertFlag = True
        Else
          cSQL = "select * from operatori where idoperatore = " & IdOperatore.ToString
          oRec = oConnection.ExecuteQuery(cSQL)
          ' EOF means no row was found, so the save becomes an insert.
          lInsertFlag = oRec.EOF
          oRec.Close()
        End If

        ' For an insert, any row with the same login is a duplicate. For an update, the operator's
        ' own row is excluded: updating id 5 with its unchanged login matches only row 5, which is
        ' filtered out, so the check passes.
        If lInsertFlag = True Then
          cSQL = "select * from operatori where login='" & Login.Replace("'", "''") & "'"
        Else
          cSQL = "select * from operatori where login='" & Login.Replace("'", "''") & "' and idoperatore <> " & IdOperatore.ToString
        End If
        oRec = oConnection.ExecuteQuery(cSQL)
        lRit = oRec.EOF
        oRec.Close()

        If lRit = False Then
          LastErrorSave = "Login duplicato."
        End If
      End If

      ' Without the policy, plain passwords in operatori must be unique across operators. With the
      ' policy, this check is replaced by CheckPolicyPassword below.
      If lRit = True AndAlso PolicyEnabled = False Then
        If lInsertFlag = True Then
          cSQL = "select * from operatori where password='" & Password.Replace("'", "''") & "'"
        Else
          cSQL = "select * from operatori where password='" & Password.Replace("'", "''") & "' and idoperatore <> " & IdOperatore.ToString
        End If
        oRec = oConnection.ExecuteQuery(cSQL)
        lRit = oRec.EOF
        oRec.Close()

        If lRit = False Then
          LastErrorSave = clsMultiLanguageOperatori.ml_string("Password duplicata.")
        End If
      End If

      If lRit = True AndAlso PolicyEnabled = True Then
        ' Passing False skips the policy check completely, so a caller can save without
        ' re-validating the password.
        If lCheckPolicyComplex = True Then
          Dim cError As String = ""
          Dim nMinimoComplessita As Integer = 0
          ' The new password is passed in both password arguments. On failure, the text returned
          ' in cError becomes LastErrorSave.
          lRit = CheckPolicyPassword(oConnection, IdOperatore, Password, Password, cError, nMinimoComplessita)
          If lRit = False Then
            LastErrorSave = cError
          End If
        End If
      End If

      ' Three uniqueness checks on operatori_concession run in turn: login, codice and password.
      ' Each runs only if the previous one passed.
      If lRit = True AndAlso ConcessionEnabled = True Then
        ' Whether this operator already has a concession row decides whether its own id is
        ' excluded from the duplicate search. This is keyed on operatori_concession, not on
        ' lInsertFlag.
        cSQL = "select * from operatori_concession where idoperatore = " & IdOperatore.ToString
        oRec = oConnection.ExecuteQuery(cSQL)
        If oRec.EOF = True Then
          oRec.Close()
          cSQL = "select * from operatori_concession where login='" & LoginCONCESSION.Replace("'", "''") & "'"
        Else
          oRec.Close()
          cSQL = "select * from operatori_concession where login='" & LoginCONCESSION.Replace("'", "''") & "' and idoperatore <> " & IdOperatore.ToString
        End If
        oRec.Close()
        oRec = oConnection.ExecuteQuery(cSQL)
        lRit = oRec.EOF
        If lRit = False Then
          LastErrorSave = "Login operatore Concession duplicato."
        End If

        If lRit = True Then
          cSQL = "select * from operatori_concession where idoperatore = " & IdOperatore.ToString
          oRec = oConnection.ExecuteQuery(cSQL)
          If oRec.EOF = True Then
            oRec.Close()
            cSQL = "select * from operatori_concession where codice='" & CodiceCONCESSION.Replace("'", "''") & "'"
          Else
            oRec.Close()
            cSQL = "select * from operatori_concession where codice='" & CodiceCONCESSION.Replace("'", "''") & "' and idoperatore <> " & IdOperatore.ToString
          End If
          oRec.Close()
          oRec = oConnection.ExecuteQuery(cSQL)
          lRit = oRec.EOF
          If lRit = False Then
            LastErrorSave = "Codice operatore Concession duplicata."
          End If
        End If

        If lRit = True Then
          cSQL = "select * from operatori_concession where idoperatore = " & IdOperatore.ToString
          oRec = oConnection.ExecuteQuery(cSQL)
          If oRec.EOF = True Then
            oRec.Close()
            cSQL = "select * from operatori_concession where password='" & PasswordCONCESSION.Replace("'", "''") & "'"
          Else
            oRec.Close()
            cSQL = "select * from operatori_concession where password='" & PasswordCONCESSION.Replace("'", "''") & "' and idoperatore <> " & IdOperatore.ToString
          End If
          oRec.Close()
          oRec = oConnection.ExecuteQuery(cSQL)
          lRit = oRec.EOF
          If lRit = False Then
            LastErrorSave = clsMultiLanguageOperatori.ml_string("Password operatore Concession duplicata.")
          End If
        End If
      End If

      ' After the code uniqueness check passes, the Concession code must also be numeric, or the
      ' save stops before any write.
      If lRit = True AndAlso ConcessionEnabled = True Then
        cSQL = "select * from operatori_concession where idoperatore = " & IdOperatore.ToString
        oRec = oConnection.ExecuteQuery(cSQL)
        If oRec.EOF = True Then
          oRec.Close()
          cSQL = "select * from operatori_concession where codice='" & CodiceCONCESSION.Replace("'", "''") & "'"
        Else
          oRec.Close()
          cSQL = "select * from operatori_concession where codice='" & CodiceCONCESSION.Replace("'", "''") & "' and idoperatore <> " & IdOperatore.ToString
        End If
        oRec.Close()
        oRec = oConnection.ExecuteQuery(cSQL)
        lRit = oRec.EOF
        If lRit = False Then
          LastErrorSave = "Codice operatore Concession duplicato."
        Else
          lRit = IsNumeric(CodiceCONCESSION)
          If lRit = False Then
            LastErrorSave = clsMultiLanguageOperatori.ml_string("Il Codice operatore Concession deve essere numerico.")
          End If
        End If
      End If

      ' Every write from here on happens in one transaction. Any step that sets lRit to False, or
      ' throws into the inner handler, leads to a rollback of all of them.
      If lRit = True Then
        'apro la transazione
        oConnection.BeginTransaction()
        Try
          'inserisco l'oggetto
          If lInsertFlag = True Then

            'inserisco l'operatore a video
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
              ' The CINEMA insert runs only when the current user is CINEMA. The id column is not
              ' supplied; the value returned by ExecuteNonQuery for "idoperatore" becomes the new
              ' IdOperatore.
              cSQL = "insert into CINEMA.operatori"
              cSQL &= " ("
              cSQL &= "  login,"
              cSQL &= "  password,"
              cSQL &= "  nome,"
              cSQL &= "  cognome,"
              cSQL &= "  telefono,"
              cSQL &= "  email"
              cSQL &= " )"
              cSQL &= " values"
              cSQL &= " ("
              cSQL &= " '" & SqlStringValue(Login) & "',"
              If PolicyEnabled = False Then
                cSQL &= " '" & SqlStringValue(Password) & "',"
              Else
                ' With the policy on, the password column gets a single space, and the real
                ' password is stored by SavePolicyPasswordCINEMA.
                cSQL &= " ' ',"
              End If
              cSQL &= " '" & SqlStringValue(Nome) & "',"
              cSQL &= " '" & SqlStringValue(Cognome) & "',"
              cSQL &= " '" & SqlStringValue(Telefono) & "',"
              cSQL &= " '" & SqlStringValue(EMail) & "'"
              cSQL &= " )"
              IdOperatore = CLng(oConnection.ExecuteNonQuery(cSQL, "idoperatore", False).ToString)
              ' A non-positive returned id counts as failure and skips every later write.
              lRit = (IdOperatore > 0)
              If lRit = True AndAlso PolicyEnabled = True Then
                ' True is passed as PasswordToChange on insert. The log insert runs only after the
                ' policy password was stored.
                lRit = SavePolicyPasswordCINEMA(IdOperatore, Password, True)
                If lRit = True Then
                  lRit = InsertLOG_USER_XTR(oConnection, IdOperatore)
                End If
              End If
            End If

            'inserisco l'operatore in evolution se:
            ' 1) l'utenza attuale è CINEMA ed è abilitata la propagazione su EVOLUTION
            ' 2) l'utenza attuale è EVOLUTION
            If lRit = True AndAlso (clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) = True) Then
              ' EVOLUTION gets the row when it is the current user or when propagation is enabled.
              ' If the CINEMA insert already produced an id, for example 42, the EVOLUTION row is
              ' inserted explicitly with idoperatore 42. Otherwise the column is left out and the
              ' returned value is used.
              cSQL = "insert into EVOLUTION.operatori"
              cSQL &= " ("
              If IdOperatore > 0 Then
                cSQL &= "  idoperatore,"
              End If
              cSQL &= "  login,"
              cSQL &= "  password,"
              cSQL &= "  nome,"
              cSQL &= "  cognome,"
              cSQL &= "  telefono,"
              cSQL &= "  email"
              cSQL &= " )"
              cSQL &= " values"
              cSQL &= " ("
              If IdOperatore > 0 Then
                cSQL &= " " & IdOperatore.ToString & ","
              End If
              cSQL &= " '" & SqlStringValue(Login) & "',"
              If PolicyEnabled = False Then
                cSQL &= " '" & SqlStringValue(Password) & "',"
              Else
                cSQL &= " ' ',"
              End If
              cSQL &= " '" & SqlStringValue(Nome) & "',"
              cSQL &= " '" & SqlStringValue(Cognome) & "',"
              cSQL &= " '" & SqlStringValue(Telefono) & "',"
              cSQL &= " '" & SqlStringValue(EMail) & "'"
              cSQL &= " )"
              ' IdOperatore is overwritten with the value returned from the EVOLUTION insert.
              IdOperatore = CLng(oConnection.ExecuteNonQuery(cSQL, "idoperatore", False).ToString)
              lRit = (IdOperatore > 0)
              If lRit = True AndAlso PolicyEnabled = True Then
                lRit = SavePolicyPasswordEVOLUTION(IdOperatore, Password, True)
                If lRit = True Then
                  lRit = InsertLOG_USER_XTR(oConnection, IdOperatore)
                End If
              End If
            End If

          Else

            'modifica dell'operatore a video
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
              ' For an update, the CINEMA row is changed only when the current user is CINEMA. The
              ' existing id is the key.
              cSQL = "update CINEMA.operatori set"
              cSQL &= " login = '" & ReturnNULLifEmpty(Login.Replace("'", "''")) & "',"
              If PolicyEnabled = False Then
                cSQL &= " password = '" & SqlStringValue(Password) & "',"
              Else
                cSQL &= " password = ' ',"
              End If
              cSQL &= " nome = '" & SqlStringValue(Nome) & "',"
              cSQL &= " cognome = '" & SqlStringValue(Cognome) & "',"
              cSQL &= " telefono = '" & SqlStringValue(Telefono) & "',"
              cSQL &= " email = '" & SqlStringValue(EMail) & "'"
              cSQL &= " where"
              cSQL &= " idoperatore = " & IdOperatore.ToString
              ' Zero affected rows, for example a missing CINEMA row, counts as failure and rolls
              ' back the whole save.
              lRit = (oConnection.ExecuteNonQuery(cSQL, False) <> 0)
              If lRit = True AndAlso PolicyEnabled = True Then
                ' False is passed as PasswordToChange on update, unlike the insert path.
                lRit = SavePolicyPasswordCINEMA(IdOperatore, Password, False)
                If lRit = True Then
                  lRit = InsertLOG_USER_XTR(oConnection, IdOperatore)
                End If
              End If
            End If

            'modifica dell'operatore in EVOLUTION se:
            ' 1) l'utenza attuale è CINEMA ed è abilitata la propagazione su EVOLUTION
            ' 2) l'utenza attuale è EVOLUTION
            If lRit = True AndAlso (clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) = True) Then
              ' The EVOLUTION update follows the same rule as the insert: current user EVOLUTION,
              ' or propagation enabled.
              cSQL = "update EVOLUTION.operatori set"
              cSQL &= " login = '" & ReturnNULLifEmpty(Login.Replace("'", "''")) & "',"
              If PolicyEnabled = False Then
                cSQL &= " password = '" & SqlStringValue(Password) & "',"
              Else
                cSQL &= " password = ' ',"
              End If
              cSQL &= " nome = '" & SqlStringValue(Nome) & "',"
              cSQL &= " cognome = '" & SqlStringValue(Cognome) & "',"
              cSQL &= " telefono = '" & SqlStringValue(Telefono) & "',"
              cSQL &= " email = '" & SqlStringValue(EMail) & "'"
              cSQL &= " where"
              cSQL &= " idoperatore = " & IdOperatore.ToString
              lRit = (oConnection.ExecuteNonQuery(cSQL, False) <> 0)
              If lRit = True AndAlso PolicyEnabled = True Then
                lRit = SavePolicyPasswordEVOLUTION(IdOperatore, Password, False)
                If lRit = True Then
                  lRit = InsertLOG_USER_XTR(oConnection, IdOperatore)
                End If
              End If
            End If


          End If

          'inserisco o aggiorno l'operatore in operatori_CONCESSION
          If lRit = True And ConcessionEnabled = True Then
            ' Both Concession login and password must be non-blank for the row to be kept.
            ' Otherwise any existing row for the operator is deleted.
            If LoginCONCESSION.Trim <> "" And PasswordCONCESSION.Trim <> "" Then
              cSQL = "select * from operatori_concession where idoperatore = " & IdOperatore.ToString
              oRec = oConnection.ExecuteQuery(cSQL)
              lInsertFlag = oRec.EOF
              oRec.Close()

              If lInsertFlag = True Then
                'insert
                cSQL = "insert into operatori_concession"
                cSQL &= " ("
                cSQL &= "  idoperatore,"
                cSQL &= "  codice,"
                cSQL &= "  login,"
                cSQL &= "  password"
                cSQL &= " )"
                cSQL &= " values"
                cSQL &= " ("
                cSQL &= IdOperatore.ToString & ","
                ' The code goes in unquoted, as a number, since it was required to be numeric
                ' above.
                cSQL &= " " & ReturnNULLifEmpty(CodiceCONCESSION) & ","
                cSQL &= " '" & SqlStringValue(LoginCONCESSION) & "',"
                cSQL &= " '" & SqlStringValue(PasswordCONCESSION) & "'"
                cSQL &= " )"
                lRit = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
              Else
                'update
                cSQL = "update operatori_concession"
                cSQL &= " set"
                cSQL &= " login = '" & SqlStringValue(LoginCONCESSION) & "',"
                cSQL &= " password = '" & SqlStringValue(PasswordCONCESSION) & "'"
                cSQL &= " where"
                cSQL &= " idoperatore = " & IdOperatore.ToString
                lRit = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
              End If
            Else
              ' The delete's result is ignored, so having no concession row to delete is not a
              ' failure.
              cSQL = "delete from operatori_concession where idoperatore = " & IdOperatore
              oConnection.ExecuteNonQuery(cSQL, False)
            End If
          End If

          'inserisco o aggiorno i gruppi operatore in CINEMA e/o EVOLUTION
          If lRit = True Then

            'aggiornamento di CINEMA
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
              ' Group links are replaced wholesale: delete all, then insert one row per group. An
              ' exception in this block is caught here and does not reach the transaction handler,
              ' so lRit keeps whatever value it had at that moment.
              Try
                cSQL = "delete from CINEMA.gruppi_operatori_link where idoperatore = " & IdOperatore.ToString
                oConnection.ExecuteNonQuery(cSQL, False)
                ' An empty oGruppi leaves the operator with no group links after the delete.
                If oGruppi.Count > 0 Then
                  If lRit = True Then
                    For Each oGruppo As clsGruppoOperatori In oGruppi
                      cSQL = "insert into CINEMA.gruppi_operatori_link"
                      cSQL &= " (idgruppo, idoperatore)"
                      cSQL &= " values"
                      cSQL &= " ("
                      cSQL &= oGruppo.IdGruppo.ToString & "," & IdOperatore.ToString
                      cSQL &= " )"
                      ' The loop stops at the first insert that affects no rows. lRit is then
                      ' False, which makes the transaction roll back.
                      lRit = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
                      If lRit = False Then
                        Exit For
                      End If
                    Next
                  End If
                End If
              Catch ex As Exception

              End Try
            End If

            'aggiornamento di EVOLUTION
            ' se l'utenza corrente è EVOLUTION
            '  oppure 
            ' se è attiva la propagazione a EVOLUTION
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) = True Then
              ' This block's condition does not test lRit. If the CINEMA loop failed, the
              ' EVOLUTION delete still runs, but the inner lRit test skips the inserts, and the
              ' rollback undoes the delete.
              Try
                cSQL = "delete from EVOLUTION.gruppi_operatori_link where idoperatore = " & IdOperatore.ToString
                oConnection.ExecuteNonQuery(cSQL, False)
                If oGruppi.Count > 0 Then
                  If lRit = True Then
                    For Each oGruppo As clsGruppoOperatori In oGruppi
                      cSQL = "insert into EVOLUTION.gruppi_operatori_link"
                      cSQL &= " (idgruppo, idoperatore)"
                      cSQL &= " values"
                      cSQL &= " ("
                      cSQL &= oGruppo.IdGruppo.ToString & "," & IdOperatore.ToString
                      cSQL &= " )"
                      lRit = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
                      If lRit = False Then
                        Exit For
                      End If
                    Next
                  End If
                End If
              Catch ex As Exception

              End Try
            End If

          End If

          'inserisco o aggiorno le operazioni dell'operatore in CINEMA e/o EVOLUTION
          If lRit = True Then

            'aggiornamento in CINEMA
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
              ' Enabled operations are replaced the same way as groups. The operation id is
              ' written as a quoted string.
              Try
                cSQL = "delete from CINEMA.operazioni_abilitate_operatori where idoperatore = " & IdOperatore.ToString
                oConnection.ExecuteNonQuery(cSQL, False)
                If Operazioni.Count > 0 Then
                  If lRit = True Then
                    For Each oOperazione As clsOperazione In Operazioni
                      ' Only HardLinked operations are persisted; all others in Operazioni are
                      ' skipped.
                      If oOperazione.HardLinked = True Then
                        cSQL = "insert into CINEMA.operazioni_abilitate_operatori"
                        cSQL &= " (idoperazione, idoperatore)"
                        cSQL &= " values"
                        cSQL &= " ("
                        cSQL &= "'" & oOperazione.IdOperazione & "'," & IdOperatore.ToString
                        cSQL &= " )"
                        lRit = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
                        If lRit = False Then
                          Exit For
                        End If
                      End If
                    Next
                  End If
                End If
              Catch ex As Exception

              End Try
            End If

            'aggiornamento in EVOLUTION
            ' se l'utenza corrente è EVOLUTION
            '  oppure 
            ' se è attiva la propagazione a EVOLUTION
            If clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection) = True Then
              Try
                cSQL = "delete from EVOLUTION.operazioni_abilitate_operatori where idoperatore = " & IdOperatore.ToString
                oConnection.ExecuteNonQuery(cSQL, False)
                If Operazioni.Count > 0 Then
                  If lRit = True Then
                    For Each oOperazione As clsOperazione In Operazioni
                      If oOperazione.HardLinked = True Then
                        cSQL = "insert into EVOLUTION.operazioni_abilitate_operatori"
                        cSQL &= " (idoperazione, idoperatore)"
                        cSQL &= " values"
                        cSQL &= " ("
                        cSQL &= "'" & oOperazione.IdOperazione & "'," & IdOperatore.ToString
                        cSQL &= " )"
                        lRit = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
                        If lRit = False Then
                          Exit For
                        End If
                      End If
                    Next
                  End If
                End If
              Catch ex As Exception

              End Try
            End If

          End If

          'inserisco o aggiorno i codici identificazione operatore (bar_code, banda_magnetica e oggetto) solo se almeno uno è stato inserito
          If lRit = True Then
            'inserisco o aggiorno i codici operatore
            If CheckExistCodiciOperatori(oConnection) = True Then
              ' A missing or empty ListaCodici removes the operator's codes row, locally and, if
              ' enabled, through the EVOLUTION db link.
              If ListaCodici Is Nothing OrElse ListaCodici.Count = 0 Then
                'cancello l'associazione operatore-codici
                If IdOperatore > 0 Then
                  cSQL = "delete from codici_operatori where idoperatore = " & IdOperatore.ToString
                  oConnection.ExecuteNonQuery(cSQL, False)

                  ' This tests the member EvolutionEnabled, not
                  ' clsSaverGestioneOperatori.EvolutionEnabled used for the operator rows.
                  If EvolutionEnabled = True Then
                    cSQL = "delete from codici_operatori@dblink_evolution where idoperatore = " & IdOperatore.ToString
                    oConnection.ExecuteNonQuery(cSQL, False)
                  End If
                End If
              Else
                ' Each operator has one codes row with three columns. The row is reset to nulls,
                ' and each list entry then fills one column.
                If IdOperatore > 0 Then
                  'eseguo dapprima la cancellazione dell'associazione operatore-codice, e successivamente
                  ' la reinserisco e poi aggiorno i valori
                  cSQL = "delete from codici_operatori where idoperatore = " & IdOperatore.ToString
                  oConnection.ExecuteNonQuery(cSQL, False)

                  'reinserisco l'associazione operatore-codici
                  cSQL = "insert into codici_operatori (idoperatore, bar_code, banda_magnetica, oggetto)"
                  cSQL &= " values (" & IdOperatore.ToString & ",null,null,null)"
                  oConnection.ExecuteNonQuery(cSQL, False)

                  If EvolutionEnabled = True Then
                    cSQL = "delete from codici_operatori@dblink_evolution where idoperatore = " & IdOperatore.ToString
                    oConnection.ExecuteNonQuery(cSQL, False)

                    'reinserisco l'associazione operatore-codici
                    cSQL = "insert into codici_operatori@dblink_evolution (idoperatore, bar_code, banda_magnetica, oggetto)"
                    cSQL &= " values (" & IdOperatore.ToString & ",null,null,null)"
                    oConnection.ExecuteNonQuery(cSQL, False)
                  End If

                  If lRit = True Then
                    For Each x As DictionaryEntry In ListaCodici
                      'aggiorno il valore del codice sul DB
                      cSQL = "update codici_operatori "
                      cSQL &= " set "
                      ' Key 1 maps to bar_code, 2 to banda_magnetica, and both 3 and 4 to oggetto,
                      ' so when both are present the later entry in enumeration order wins. For
                      ' example, {1:"AB", 3:"X"} gives bar_code AB, oggetto X and banda_magnetica
                      ' null.
                      Select Case x.Key
                        Case 1
                          cSQL &= " bar_code = '" & x.Value.ToString.Replace("'", "''") & "'"
                        Case 2
                          cSQL &= " banda_magnetica = '" & x.Value.ToString.Replace("'", "''") & "'"
                        Case 3, 4
                          cSQL &= " oggetto = '" & x.Value.ToString.Replace("'", "''") & "'"
                      End Select
                      cSQL &= " where idoperatore = " & IdOperatore.ToString
                      ' The update's row count is ignored, so it does not affect lRit. An
                      ' exception here still reaches the inner handler and rolls back.
                      oConnection.ExecuteNonQuery(cSQL, False)

                      If EvolutionEnabled = True Then
                        cSQL = "update codici_operatori@dblink_evolution "
                        cSQL &= " set "
                        Select Case x.Key
                          Case 1
                            cSQL &= " bar_code = '" & x.Value.ToString.Replace("'", "''") & "'"
                          Case 2
                            cSQL &= " banda_magnetica = '" & x.Value.ToString.Replace("'", "''") & "'"
                          Case 3, 4
                            cSQL &= " oggetto = '" & x.Value.ToString.Replace("'", "''") & "'"
                        End Select
                        cSQL &= " where idoperatore = " & IdOperatore.ToString
                        oConnection.ExecuteNonQuery(cSQL, False)
                      End If
                    Next
                  End If
                End If
              End If
            End If

            'aggiornamento PIN operatore
            cSQL = "delete from PIN_OPERATORI where IDOPERATORE = " & IdOperatore.ToString
            oConnection.ExecuteNonQuery(cSQL, False)
            If PIN.Trim <> "" Then
              cSQL = "insert into PIN_OPERATORI "
              cSQL &= " (IDOPERATORE, PIN, DATA_INS, PIN_SHA1) "
              cSQL &= " values "
              cSQL &= " ("
              cSQL &= " " & IdOperatore.ToString & ","
              cSQL &= " '" & PIN.Replace("'", "''") & "',"
              cSQL &= " sysdate,"
              cSQL &= " '" & clsLoggerUser.MakeSHA1(PIN).Replace("'", "''") & "'"
              cSQL &= " )"
              oConnection.ExecuteNonQuery(cSQL, False)
            End If

            ' The EVOLUTION copy is written when either EvolutionEnabled or
            ' Evolution_USERS_Enabled is set.
            If EvolutionEnabled = True OrElse Evolution_USERS_Enabled = True Then
              cSQL = "delete from PIN_OPERATORI@DBLINK_EVOLUTION where IDOPERATORE = " & IdOperatore.ToString
              oConnection.ExecuteNonQuery(cSQL, False)

              cSQL = "insert into PIN_OPERATORI@DBLINK_EVOLUTION "
              cSQL &= " (IDOPERATORE, PIN, DATA_INS, PIN_SHA1) "
              cSQL &= " values "
              cSQL &= " ("
              cSQL &= " " & IdOperatore.ToString & ","
              cSQL &= " '" & PIN.Replace("'", "''") & "',"
              cSQL &= " sysdate,"
              cSQL &= " '" & clsLoggerUser.MakeSHA1(PIN).Replace("'", "''") & "'"
              cSQL &= " )"
              oConnection.ExecuteNonQuery(cSQL, False)
            End If

          End If

        Catch ex As Exception
          ' No message is stored here, so a failed write leaves LastErrorSave empty while the save
          ' returns False.
          lRit = False
        End Try

        If lRit = True Then
          ' On success the transaction is ended. Otherwise RollBack undoes every write made since
          ' BeginTransaction.
          oConnection.EndTransaction()
        Else
          oConnection.RollBack()
        End If
      End If

    Catch ex As Exception
      ' This handler covers the validation queries and the transaction calls themselves. It stores
      ' the full exception text and, if the connection is open, issues a raw rollback statement.
      LastErrorSave = ex.ToString
      If oConnection.State = ConnectionState.Open Then
        oConnection.ExecuteNonQuery("rollback", False)
      End If
      lRit = False
    End Try

    'ritorno del valore della funzione
    If lRit = True Then
      ' The dirty flags are cleared only on success, so a failed save leaves the object still
      ' marked as needing a save.
      lNeedToSave = False
      lOperazioniUpdated = False
    End If
    Return lRit

  End Function

  '*****************************************************************************************************
  'metodi privati
  '*****************************************************************************************************

  Private Function SavePolicyPasswordCINEMA(ByVal IdOperatore As Long, ByVal cPassword As String, ByVal PasswordToChange As Boolean) As Boolean
    ' Acts only when the current user is CINEMA; in any other case it returns False without
    ' writing.
    Dim lRet As Boolean = False
    If clsSaverGestioneOperatori.CurrentUser(oConnection) = "CINEMA" Then
      Try
        ' The package switches are called with 1 before the write and with 0 after it. Each pair
        ' sits in its own Try, so errors are ignored and the reset still runs after a failed
        ' write.
        oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI(1) FROM DUAL")
        oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI_STORICO(1) FROM DUAL")
      Catch ex As Exception
      End Try

      Try
        ' If the operator has no password row yet, one is inserted with MD5 and SHA1 hashes and
        ' the insert time. An existing row is handed to SaveNewPasswordCINEMA along with
        ' PasswordToChange.
        Dim cSQL As String = "select idoperatore from CINEMA.pwd_operatori where idoperatore = " & IdOperatore.ToString
        Dim oRec As IRecordSet = oConnection.ExecuteQuery(cSQL)
        If oRec.EOF Then
          'insert
          cSQL = "insert into CINEMA.pwd_operatori (idoperatore, password, password_sha1, data_ins) values(" & Me.IdOperatore.ToString & ",'" & clsLoggerUser.MakeMD5(Password).Replace("'", "''") & "','" & clsLoggerUser.MakeSHA1(Password).Replace("'", "''") & "',sysdate)"
          lRet = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
        Else
          'update
          lRet = SaveNewPasswordCINEMA(oConnection, IdOperatore, cPassword, PasswordToChange)
        End If
        oRec.Close()
      Catch ex As Exception
        lRet = False
      End Try
      Try
        oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI(0) FROM DUAL")
        oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI_STORICO(0) FROM DUAL")
      Catch ex As Exception
      End Try
    End If
    Return lRet
  End Function

  ''' <summary>
  ''' Converts a value for use inside a quoted SQL literal. ReturnNULLifEmpty is applied first; if
  ''' it yields Nothing, that is returned unchanged, and concatenating it gives empty text between
  ''' the quotes. Otherwise single quotes are doubled, so O'Neil becomes O''Neil.
  ''' </summary>
  Private Function SqlStringValue(ByVal cValue As String) As String
    Dim cRet As String = ReturnNULLifEmpty(cValue)
    If cRet Is Nothing Then
      Return cRet
    End If
    Return cRet.Replace("'", "''")
  End Function

End Class
