' Saves an operator's password as MD5 and SHA1 hashes into the CINEMA or EVOLUTION schema tables
' and checks a proposed password against the configured policy rules. A save first copies the
' current row into a history table, then deletes it, then inserts the new row. That history later
' feeds the reuse check in CheckPolicyPassword. The policy checks run in a fixed order and stop at
' the first failure, leaving its message in ErrorDesc. The file also holds a helper that writes
' and commits an admin log row, and a helper that shows a small wait window.
Imports Priradex.Data
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class clsOperatore

    ''' <summary>
    ''' Runs only when the EVOLUTION condition below holds; otherwise it returns False without
    ''' touching the database. A first-time insert hashes the instance's Password property and uses
    ''' Me.IdOperatore. The update branch instead passes the cPassword argument to
    ''' SaveNewPasswordEVOLUTION.
    ''' </summary>
    Private Function SavePolicyPasswordEVOLUTION(ByVal IdOperatore As Long, ByVal cPassword As String, ByVal PasswordToChange As Boolean) As Boolean

        Dim ret As Boolean = False
        If (clsSaverGestioneOperatori.CurrentUser(oConnection) = "EVOLUTION" OrElse clsSaverGestioneOperatori.EvolutionEnabled(oConnection)) Then
            Try
                ' Both package flags are set to 1 before the writes and reset to 0 afterwards. A
                ' failure of either call is swallowed, so the save still goes ahead.
                oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI(1) FROM DUAL")
                oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI_STORICO(1) FROM DUAL")
            Catch ex As Exception

            End Try

            Try
                ' IdOperatore is a Long, so only digits and possibly a minus sign are spliced into
                ' the text.
                Dim cSQL As String = "select idoperatore from EVOLUTION.pwd_operatori where idoperatore = " + IdOperatore.ToString
                Dim rs As IRecordSet = oConnection.ExecuteQuery(cSQL)
                ' No existing row means there is nothing to archive, so the row is inserted
                ' directly and no history row is written.
                If rs.EOF Then
                    cSQL = "insert into EVOLUTION.pwd_operatori (idoperatore, password, password_sha1, data_ins) values(" + Me.IdOperatore.ToString + ",'" + _
                        clsLoggerUser.MakeMD5(Password).Replace("'", "''") + "','" + _
                        clsLoggerUser.MakeSHA1(Password).Replace("'", "''") + "',sysdate)"
                    ' This reports success only when the insert affected at least one row.
                    ret = (oConnection.ExecuteNonQuery(cSQL, False) > 0)
                Else
                    ' An existing row is archived and replaced by the shared routine, which also
                    ' handles the backdating for PasswordToChange.
                    ret = SaveNewPasswordEVOLUTION(oConnection, IdOperatore, cPassword, PasswordToChange)
                End If
                rs.Close()
            Catch ex As Exception
                ' An exception raised after the query opens skips rs.Close above.
                ret = False
            End Try
            Try
                ' This reset runs whether the save succeeded or failed.
                oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI(0) FROM DUAL")
                oConnection.ExecuteQuery("SELECT CINEMA.PKG_PWD_OPERATORI.SET_PKG_PWD_OPERATORI_STORICO(0) FROM DUAL")
            Catch ex As Exception

            End Try
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Moves the current row to history, deletes it, and inserts the new hashes, all on the
    ''' caller's connection. A failure at any step returns False, but this method does not undo the
    ''' steps that already ran.
    ''' </summary>
    Public Shared Function SaveNewPasswordCINEMA(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal cNewPassword As String, ByVal PasswordToChange As Boolean) As Boolean
        Dim ret As Boolean = False
        Try
            Dim cSQL As String = ""
            Dim cParams As New clsParameters

            cParams.Add(":pIDOPERATORE", IdOperatore)
            ' The select has no column list, so its column order must match storico_pwd_operatori.
            ' Sysdate becomes the moment the old password was retired, which later orders the
            ' reuse check. The source table is unqualified and resolves in the connected schema.
            cSQL = "insert into CINEMA.storico_pwd_operatori select idoperatore, password, data_ins, sysdate, password_sha1 from pwd_operatori where idoperatore = :pIDOPERATORE"
            Connection.ExecuteNonQuery(cSQL, cParams, False)

            cParams = New clsParameters
            cParams.Add(":pIDOPERATORE", IdOperatore)
            cSQL = "delete from CINEMA.pwd_operatori where idoperatore = :pIDOPERATORE"
            Connection.ExecuteNonQuery(cSQL, cParams, False)

            cParams = New clsParameters
            cParams.Add(":pIDOPERATORE", IdOperatore)
            cParams.Add(":pPASSWORD", clsLoggerUser.MakeMD5(cNewPassword))
            cParams.Add(":pPASSWORD_SHA1", clsLoggerUser.MakeSHA1(cNewPassword))
            ' Backdating data_ins by the expiry day count makes the new password due at once. For
            ' example, with 90 days, data_ins is now minus 90, so GetValuesPolicyScadenzaAvviso
            ' computes data_scadenza as now and flags it expired. Math.Abs turns a negative
            ' setting into the same backward shift.
            If PasswordToChange Then
                cParams.Add(":pGIORNI", Math.Abs(clsLoggerUser.GetGGScadenzaPassword(Connection)))
                cSQL = "insert into CINEMA.pwd_operatori (idoperatore, password, password_sha1, data_ins) values (:pIDOPERATORE, :pPASSWORD, :pPASSWORD_SHA1, SYSDATE - :pGIORNI)"
            Else
                cSQL = "insert into CINEMA.pwd_operatori (idoperatore, password, password_sha1, data_ins) values (:pIDOPERATORE, :pPASSWORD, :pPASSWORD_SHA1, SYSDATE)"
            End If
            Connection.ExecuteNonQuery(cSQL, cParams, False)

            ' True means the three statements raised no exception; their row counts are not
            ' checked.
            ret = True
        Catch ex As Exception
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' This follows the same archive, delete and insert sequence as SaveNewPasswordCINEMA, but
    ''' every table here is qualified with the EVOLUTION schema.
    ''' </summary>
    Public Shared Function SaveNewPasswordEVOLUTION(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal cNewPassword As String, ByVal PasswordToChange As Boolean) As Boolean
        Dim ret As Boolean = False
        Try
            Dim cSQL As String = ""
            Dim cParams As New clsParameters

            cParams.Add(":pIDOPERATORE", IdOperatore)
            cSQL = "insert into EVOLUTION.storico_pwd_operatori select idoperatore, password, data_ins, sysdate, password_sha1 from EVOLUTION.pwd_operatori where idoperatore = :pIDOPERATORE"
            Connection.ExecuteNonQuery(cSQL, cParams, False)

            cParams = New clsParameters
            cParams.Add(":pIDOPERATORE", IdOperatore)
            cSQL = "delete from EVOLUTION.pwd_operatori where idoperatore = :pIDOPERATORE"
            Connection.ExecuteNonQuery(cSQL, cParams, False)

            cParams = New clsParameters
            cParams.Add(":pIDOPERATORE", IdOperatore)
            cParams.Add(":pPASSWORD", clsLoggerUser.MakeMD5(cNewPassword))
            cParams.Add(":pPASSWORD_SHA1", clsLoggerUser.MakeSHA1(cNewPassword))
            If PasswordToChange Then
                cParams.Add(":pGIORNI", Math.Abs(clsLoggerUser.GetGGScadenzaPassword(Connection)))
                cSQL = "insert into EVOLUTION.pwd_operatori (idoperatore, password, password_sha1, data_ins) values (:pIDOPERATORE, :pPASSWORD, :pPASSWORD_SHA1, SYSDATE - :pGIORNI)"
            Else
                cSQL = "insert into EVOLUTION.pwd_operatori (idoperatore, password, password_sha1, data_ins) values (:pIDOPERATORE, :pPASSWORD, :pPASSWORD_SHA1, SYSDATE)"
            End If
            Connection.ExecuteNonQuery(cSQL, cParams, False)

            ret = True
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns the bare text NULL for a blank or whitespace-only value. Otherwise it returns the
    ''' value with quotes doubled, and adds no surrounding quotes. A Nothing argument throws on
    ''' Trim.
    ''' </summary>
    Private Function ReturnNULLifEmpty(ByVal cValue As String) As String
        If cValue.Trim = "" Then
            Return "NULL"
        Else
            Return cValue.Replace("'", "''")
        End If

    End Function

    ''' <summary>
    ''' Runs only the first three checks of CheckPolicyPassword: confirmation, not the current
    ''' password, and minimum length. nComplexCount therefore always stays 0. ErrorDesc is assigned
    ''' only when a check fails.
    ''' </summary>
    Public Shared Function CheckPolicyPassword_SOFT(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal Password As String, ByVal CheckPassword As String, ByRef ErrorDesc As String, ByRef nComplexCount As Integer) As Boolean

        Dim bRet As Boolean = False
        nComplexCount = 0

        ' This is an exact string comparison of the password and its confirmation.
        bRet = (Password = CheckPassword)
        If Not bRet Then
            ErrorDesc = clsMultiLanguageOperatori.ml_string("Attenzione !!! la nuova password non è stata digitata correttamente.")
        Else
            ' Rejects a new password whose MD5 equals the one currently stored for this operator.
            Dim cSQL As String = "select * from pwd_operatori where idoperatore = " + IdOperatore.ToString + " and password = '" + clsLoggerUser.MakeMD5(Password).Replace("'", "''") + "'"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cSQL)
            bRet = rs.EOF
            rs.Close()
            If Not bRet Then
                ErrorDesc = clsMultiLanguageOperatori.ml_string("Attenzione !!! cambio password obbligatorio. Digitare una nuova password.")
            Else
                '-------------------------------------------------------------------------
                '-----   Verifica Lunghezza Minima password da parametrizzazione   ------
                '-------------------------------------------------------------------------
                Dim nMinLengthPwd As Long = 0

                ' When the connection's current user is CINEMA, the setting comes from
                ' parametri_cassa; otherwise it comes from PROPRIETA_GENERALI.
                If GetCurrentUser(Connection) = "CINEMA" Then
                    cSQL = "select PROPERTY_VALUE from parametri_cassa where property_name = 'MINLENGHT_PWD_POLICY'"
                Else
                    cSQL = "select VALORE AS PROPERTY_VALUE from PROPRIETA_GENERALI where PROPRIETA = 'MINLENGHT_PWD_POLICY'"
                End If

                rs = Connection.ExecuteQuery(cSQL)
                ' A missing row, a null value or non-numeric text falls back to a minimum of 8.
                If rs.EOF OrElse rs.Fields("property_value").IsNull OrElse Not IsNumeric(rs.Fields("property_value").Value.ToString) Then
                    nMinLengthPwd = 8
                Else
                    nMinLengthPwd = rs.Fields("property_value").Value.ToString
                End If

                rs.Close()

                ' Length is measured after trimming. For example, "  abcdefg " counts as 7 and
                ' fails a minimum of 8.
                bRet = (Password.Trim.Length >= nMinLengthPwd)
                If Not bRet Then
                    ErrorDesc = String.Format(clsMultiLanguageOperatori.ml_string("Attenzione !!! La password deve essere almeno di {0} caratteri."), nMinLengthPwd.ToString)
                End If
            End If
        End If

        Return bRet

    End Function
    ''' <summary>
    ''' Checks run in this order: confirmation, not the current password, minimum length,
    ''' complexity, then history reuse. The first failure stops the rest and sets ErrorDesc.
    ''' nComplexCount is set only when the complexity step is reached.
    ''' </summary>
    Public Shared Function CheckPolicyPassword(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal Password As String, ByVal CheckPassword As String, ByRef ErrorDesc As String, ByRef nComplexCount As Integer) As Boolean

        Dim bRet As Boolean = False
        nComplexCount = 0

        bRet = (Password = CheckPassword)
        If Not bRet Then
            ErrorDesc = clsMultiLanguageOperatori.ml_string("Attenzione !!! la nuova password non è stata digitata correttamente.")
        Else
            Dim cSQL As String = "select * from pwd_operatori where idoperatore = " + IdOperatore.ToString + " and password = '" + clsLoggerUser.MakeMD5(Password).Replace("'", "''") + "'"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cSQL)
            bRet = rs.EOF
            rs.Close()
            If Not bRet Then
                ErrorDesc = clsMultiLanguageOperatori.ml_string("Attenzione !!! cambio password obbligatorio. Digitare una nuova password.")
            Else
                '-------------------------------------------------------------------------
                '-----   Verifica Lunghezza Minima password da parametrizzazione   ------
                '-------------------------------------------------------------------------
                Dim nMinLengthPwd As Long = 0

                If GetCurrentUser(Connection) = "CINEMA" Then
                    cSQL = "select PROPERTY_VALUE from parametri_cassa where property_name = 'MINLENGHT_PWD_POLICY'"
                Else
                    cSQL = "select VALORE AS PROPERTY_VALUE from PROPRIETA_GENERALI where PROPRIETA = 'MINLENGHT_PWD_POLICY'"
                End If

                rs = Connection.ExecuteQuery(cSQL)
                If rs.EOF OrElse rs.Fields("property_value").IsNull OrElse Not IsNumeric(rs.Fields("property_value").Value.ToString) Then
                    nMinLengthPwd = 8
                Else
                    nMinLengthPwd = rs.Fields("property_value").Value.ToString
                End If

                rs.Close()

                bRet = (Password.Trim.Length >= nMinLengthPwd)
                If Not bRet Then
                    ErrorDesc = String.Format(clsMultiLanguageOperatori.ml_string("Attenzione !!! La password deve essere almeno di {0} caratteri."), nMinLengthPwd.ToString)
                Else
                    '----------------------------------------------------------
                    '-----   Verifica Stringa complessa tipo a1-A2.#B2Bz   -----
                    '----------------------------------------------------------
                    Dim s1() As Char = Password.ToCharArray
                    ' Each counter is a 0/1 flag, so their sum ranges from 0 to 4.
                    Dim nLowerCnt As Long = 0, nDigitCnt As Long = 0, nUpperCnt As Long = 0, nSpecialCnt As Long = 0

                    For Each cc As Char In s1
                        ' Only ASCII digits and letters count here, so accented letters satisfy
                        ' none of the first three classes.
                        If nDigitCnt = 0 AndAlso ("0123456789".Contains(cc)) Then
                            nDigitCnt = 1
                        End If

                        If nLowerCnt = 0 AndAlso ("abcdefghijklmnopqrstuvwxyz".Contains(cc)) Then
                            nLowerCnt = 1
                        End If

                        If nUpperCnt = 0 AndAlso ("ABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(cc)) Then
                            nUpperCnt = 1
                        End If

                        ' The regex scans the whole password on each pass until it finds a match.
                        ' .NET \W excludes letters, digits and underscore, so "_" does not count
                        ' as special.
                        If nSpecialCnt = 0 AndAlso New Regex("\W").Match(s1).Length > 0 Then
                            nSpecialCnt = 1
                        End If

                    Next

                    ' For example, "abcDEF12" has lower, upper and digit, giving 3 and passing.
                    ' "abcdef12" gives 2 and fails.
                    nComplexCount = nDigitCnt + nLowerCnt + nUpperCnt + nSpecialCnt
                    If nComplexCount < 3 Then
                        bRet = False
                        ErrorDesc = clsMultiLanguageOperatori.ml_string("Attenzione !!! La password deve contenere almeno 3 di questi 4 criteri: lettere minuscole, LETTERE MAIUSCOLE, numeri o caratteri speciali (@$...).")
                    End If

                    '-----------------------------------------------------------------------
                    '-----   Verifica Password non deve far parte storico password   -------
                    '-----------------------------------------------------------------------
                    If bRet Then

                        ' The default of 5 applies unless HM_STORICAL_PWD_COMP holds a number.
                        Dim nLast5Password As Long = 5


                        If GetCurrentUser(Connection) = "CINEMA" Then
                            cSQL = "select PROPERTY_VALUE from parametri_cassa where property_name = 'HM_STORICAL_PWD_COMP'"
                        Else
                            cSQL = "select VALORE AS PROPERTY_VALUE from PROPRIETA_GENERALI where PROPRIETA = 'HM_STORICAL_PWD_COMP'"
                        End If

                        rs = Connection.ExecuteQuery(cSQL)
                        If rs.EOF OrElse rs.Fields("property_value").IsNull OrElse Not IsNumeric(rs.Fields("property_value").Value.ToString) Then
                            nLast5Password = 5
                        Else
                            nLast5Password = rs.Fields("property_value").Value.ToString
                        End If

                        rs.Close()

                        ' Rows are sorted newest retirement first, so the first N rows are the
                        ' most recently replaced passwords.
                        cSQL = "SELECT PASSWORD FROM STORICO_PWD_OPERATORI WHERE IDOPERATORE = :pIDOPERATORE ORDER BY DATA_SCAD DESC"

                        rs = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDOPERATORE", IdOperatore))

                        Dim nCnt As Long = 1
                        ' The loop ends at the first match, at the end of the rows, or after N
                        ' rows. With N at 0 or below, no history is compared.
                        Do While Not rs.EOF And bRet And nCnt <= nLast5Password
                            ' Only the MD5 column is compared; password_sha1 is not consulted.
                            If clsLoggerUser.MakeMD5(Password) = rs.Fields("PASSWORD").Value.ToString Then
                                bRet = False
                                ' The number is formatted into the text before ml_string looks it
                                ' up.
                                ErrorDesc = clsMultiLanguageOperatori.ml_string(String.Format("Attenzione !!! Questa password risulta tra le ultime {0} già utilizzate. Ridigitare la password.", nLast5Password.ToString))
                            End If
                            rs.MoveNext()
                            nCnt += 1
                        Loop

                        rs.Close()

                    End If
                End If
            End If
        End If

        Return bRet

    End Function


    ''' <summary>
    ''' Always returns True; any error is swallowed. The explicit commit also commits any other
    ''' pending work on the same connection.
    ''' </summary>
    Public Shared Function WriteLogAdminUser(ByVal Connection As IConnection, ByVal IdOperatore As Long, ByVal Message As String, ByVal IdOperatoreChange As Long) As Boolean
        Try
            Dim cSQL As String
            Dim cParams As New clsParameters
            cParams.Add(":pMESSAGE", Message)
            cSQL = "insert into LOG_USER_ADMIN (data_ins, idoperatore, operazione_msg, idoperatore_change) " & _
                " values ( sysdate," & IdOperatore.ToString() & ",:pMESSAGE," & IdOperatoreChange.ToString() & ")"
            Connection.ExecuteNonQuery(cSQL, cParams, False)
            Connection.ExecuteNonQuery("commit", False)

        Catch ex As Exception

        End Try
        Return True
    End Function



    ''' <summary>
    ''' Shows a modeless, topmost 200x100 window with a centred message and returns it. The caller
    ''' must close it.
    ''' </summary>
    Public Shared Function GetFrmWait(ByVal Testo As String) As Form

        Dim frm As New Form
        frm.FormBorderStyle = FormBorderStyle.FixedToolWindow
        frm.ControlBox = False
        frm.TopMost = True
        frm.WindowState = FormWindowState.Normal
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.Font = New Font("Calibri", 10, FontStyle.Bold)
        frm.Text = ""
        Dim lbl As New Label
        lbl.Text = Testo
        lbl.Dock = DockStyle.Fill
        lbl.TextAlign = ContentAlignment.MiddleCenter

        frm.Controls.Add(lbl)
        lbl.BringToFront()
        frm.ClientSize = New System.Drawing.Size(200, 100)
        frm.Show()
        ' DoEvents lets the window and label paint before control returns. Without it, a caller
        ' that blocks the UI thread would show a blank window.
        Application.DoEvents()

        Return frm

    End Function

End Class
