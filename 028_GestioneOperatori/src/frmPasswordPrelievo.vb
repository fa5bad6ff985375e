' Dialog that shows, reassigns or removes the operator recorded under PRELIEVO_CASH_MANAGER in
' parametri_cassa, whose value has the form id#->#secondary password. On construction InitForm
' calls GetOperatorePrevievo, which fills the nOld/cOld fields. Those fields decide whether the
' text handlers, btnNewUser_Click and btnDelPassword_Click ask for the current holder's
' credentials. When a holder exists, both of its passwords must match and the new holder is found
' by its operator password; otherwise the operator passed to the constructor is used. Every change
' ends in SetOperatorePrelievo, which deletes and rewrites the row and then commits.
Imports Priradex.Data
Imports ClasseOperatore
Public Class frmPasswordPrelievo

    ''' <summary>
    ''' Backing field of Connection; every query in the form goes through it.
    ''' </summary>
    Dim oConnection As IConnection

    ''' <summary>
    ''' State of the current holder, loaded by GetOperatorePrevievo: nOldIdOperatore &gt; 0 means a
    ''' holder exists, cOldPasswordUSR is its operatori.password and cOldPasswordACT is the
    ''' secondary password stored after the marker.
    ''' </summary>
    Dim nOldIdOperatore As Long = 0
    Dim cOldPasswordUSR As String = ""
    Dim cOldPasswordACT As String = ""
    ''' <summary>
    ''' Candidate holder chosen in btnNewUser_Click; SetOperatorePrelievo reads these two fields,
    ''' not its own parameters, when building the inserted value.
    ''' </summary>
    Dim nNewIdOperatore As Long = 0
    Dim cNewPasswordACT As String = ""

    ''' <summary>
    ''' Operator supplied by the caller; it becomes the new holder only when no holder is currently
    ''' recorded.
    ''' </summary>
    Dim IdOperatoreSelected As Long = 0


    Sub New(ByVal Connection As IConnection, ByVal nIdOperatoreSelected As Long)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Assigned before InitForm because InitForm reads parametri_cassa and operatori through
        ' this connection.
        Me.Connection = Connection

        IdOperatoreSelected = nIdOperatoreSelected

        InitForm()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        Me.Text = clsMultiLanguageOperatori.ml_string(Me.Text)
        Me.Label1.Text = clsMultiLanguageOperatori.ml_string(Me.Label1.Text)
        Me.Label2.Text = clsMultiLanguageOperatori.ml_string(Me.Label2.Text)
        Me.Label3.Text = clsMultiLanguageOperatori.ml_string(Me.Label3.Text)
        Me.Label4.Text = clsMultiLanguageOperatori.ml_string(Me.Label4.Text)
        Me.Label5.Text = clsMultiLanguageOperatori.ml_string(Me.Label5.Text)
        Me.Label6.Text = clsMultiLanguageOperatori.ml_string(Me.Label6.Text)
        Me.Label7.Text = clsMultiLanguageOperatori.ml_string(Me.Label7.Text)
        Me.grpCurrentUser.Text = clsMultiLanguageOperatori.ml_string(Me.grpCurrentUser.Text)
        Me.grpNewUser.Text = clsMultiLanguageOperatori.ml_string(Me.grpNewUser.Text)
        Me.btnDelPassword.Text = clsMultiLanguageOperatori.ml_string(Me.btnDelPassword.Text)
        Me.btnExit.Text = clsMultiLanguageOperatori.ml_string(Me.btnExit.Text)
        Me.btnNewUser.Text = clsMultiLanguageOperatori.ml_string(Me.btnNewUser.Text)


    End Sub


    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As IConnection)
            oConnection = value
        End Set
    End Property

    Private Sub InitForm()
        Try

            ' Resetting first means a missing or unparsable entry leaves the form in no-holder
            ' mode, where the holder's credential group is disabled.
            nOldIdOperatore = 0
            cOldPasswordUSR = ""
            cOldPasswordACT = ""
            nNewIdOperatore = 0
            cNewPasswordACT = ""

            GetOperatorePrevievo()

            If nOldIdOperatore > 0 Then

                'utente abilitato al prelievo
                grpCurrentUser.Enabled = True
                txtOldPswNORMALE.Select()

            Else

                'utente non abilitato al prelievo
                grpCurrentUser.Enabled = False
                txtNewPswNORMALE.Select()

            End If

        Catch ex As Exception
            ' If loading throws, the new-user group and button are disabled so no reassignment can
            ' start from unknown state.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            grpNewUser.Enabled = False
            btnNewUser.Enabled = False
        End Try
    End Sub

    Private Sub txtNewPswNORMALE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewPswNORMALE.TextChanged, txtOldPswNORMALE.TextChanged, txtOldPswSECONDARIA.TextChanged

        ' With a holder, all four boxes must be non-blank after Trim; without one, only the two
        ' new boxes count. Example: holder present, new boxes filled, old secondary blank, so the
        ' button stays disabled.
        If nOldIdOperatore > 0 Then
            btnNewUser.Enabled = (txtNewPswNORMALE.Text.Trim <> "" And txtNewPswSECONDARIA.Text.Trim <> "" And txtOldPswNORMALE.Text.Trim <> "" And txtOldPswSECONDARIA.Text.Trim <> "")
        Else
            btnNewUser.Enabled = (txtNewPswNORMALE.Text.Trim <> "" And txtNewPswSECONDARIA.Text.Trim <> "")
        End If

    End Sub

    Private Sub txtNewPswSECONDARIA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewPswSECONDARIA.TextChanged

        ' Same enabling rule as the shared handler above, which handles the other three boxes.
        If nOldIdOperatore > 0 Then
            btnNewUser.Enabled = (txtNewPswNORMALE.Text.Trim <> "" And txtNewPswSECONDARIA.Text.Trim <> "" And txtOldPswNORMALE.Text.Trim <> "" And txtOldPswSECONDARIA.Text.Trim <> "")
        Else
            btnNewUser.Enabled = (txtNewPswNORMALE.Text.Trim <> "" And txtNewPswSECONDARIA.Text.Trim <> "")
        End If

    End Sub


    Private Sub btnNewUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewUser.Click

        Dim bRet As Boolean = False

        nNewIdOperatore = 0
        cNewPasswordACT = ""

        If nOldIdOperatore > 0 Then

            ' This first pass checks only that the holder's boxes are non-blank; the values are
            ' compared below.
            bRet = (txtOldPswNORMALE.Text.Trim <> "" And txtOldPswSECONDARIA.Text.Trim <> "")

            If bRet = False Then
                MsgBox("Indicare le credenziali dell'operatore attualmente abilitato al prelievo.", MsgBoxStyle.Information)
            End If

        Else
            bRet = True

        End If

        If bRet = True Then

            If nOldIdOperatore > 0 Then
                ' Comparison is exact and untrimmed, so " abc" typed in the box does not match a
                ' stored "abc" even though it passed the Trim check.
                If txtOldPswNORMALE.Text = cOldPasswordUSR And txtOldPswSECONDARIA.Text = cOldPasswordACT Then
                    bRet = True
                Else
                    bRet = False
                    MsgBox("Non tutte le password sono state digitare correttamente.", MsgBoxStyle.Information)
                End If
            Else
                bRet = True
            End If

            If bRet = True Then

                If txtNewPswNORMALE.Text.Trim = "" And txtNewPswSECONDARIA.Text.Trim = "" Then
                    MsgBox("Indicare le credenziali dell'operatore che sarà abilitato al prelievo.", MsgBoxStyle.Information)
                    bRet = False
                    Exit Sub
                End If

                Try

                    Dim cSQLCommand As String = ""
                    Dim oRecordSet As IRecordSet = Nothing

                    ' With a holder, the new operator is identified by matching the typed normal
                    ' password against operatori.password, and the first returned row supplies the
                    ' candidate id; single quotes are doubled so the text stays inside the
                    ' literal.
                    If nOldIdOperatore > 0 Then
                        cSQLCommand = "select * from operatori where password = '" & txtNewPswNORMALE.Text.Replace("'", "''") & "'"
                        oRecordSet = Connection.ExecuteQuery(cSQLCommand)
                        If oRecordSet.EOF Then
                            bRet = False
                        Else
                            nNewIdOperatore = CLng(oRecordSet.Fields("idoperatore").Value)
                            cNewPasswordACT = txtNewPswSECONDARIA.Text
                        End If
                        oRecordSet.Close()

                    Else

                        ' Without a holder, no lookup is made: the constructor's operator becomes
                        ' the candidate, and a zero id is reported as a wrong entry.
                        If IdOperatoreSelected > 0 Then
                            nNewIdOperatore = IdOperatoreSelected
                            cNewPasswordACT = txtNewPswSECONDARIA.Text
                        Else
                            bRet = False
                        End If

                    End If

                    If bRet = False Then
                        MsgBox("Non tutte le password sono state digitare correttamente.", MsgBoxStyle.Information)

                    ElseIf bRet = True And nNewIdOperatore > 0 And cNewPasswordACT.Trim <> "" Then

                        ' The candidate must list USER_MANAGER among its operations; otherwise
                        ' nothing is written and the form stays open for another try.
                        Dim oNewOperatore As New clsOperatore(Connection, nNewIdOperatore)

                        If oNewOperatore.Operazioni.Contains("USER_MANAGER") Then
                            ' Exceptions from the write land in the Catch below, so the form
                            ' closes only after a successful write.
                            SetOperatorePrelievo(nNewIdOperatore, cNewPasswordACT)
                            Me.Close()
                            Me.Dispose()
                        Else
                            MsgBox("L'operatore abilitato al prelievo deve essere un manager.", MsgBoxStyle.Information)
                        End If

                    End If

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try


            End If
        End If

    End Sub

    ''' <summary>
    ''' IdOperatore 0 removes the entry; any other value replaces it, deleting the old row first so
    ''' a single row remains. Example: nNewIdOperatore 42 and cNewPasswordACT " abc " store
    ''' "42#-&gt;#abc".
    ''' </summary>
    Private Sub SetOperatorePrelievo(ByVal IdOperatore As Long, ByVal NewPassword As String)

        Dim cSQLCommand As String = ""

        If IdOperatore = 0 Then
            'Eliminare il record
            cSQLCommand = "delete from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'"
            Connection.ExecuteNonQuery(cSQLCommand, False)
            ' The commit is sent as its own statement after the delete.
            Connection.ExecuteNonQuery("commit", False)

        Else

            cSQLCommand = "select * from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'"
            Dim rs As IRecordSet = Connection.ExecuteQuery(cSQLCommand)

            ' The delete runs only when the select found a row.
            If Not rs.EOF Then
                cSQLCommand = "delete from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'"
                Connection.ExecuteNonQuery(cSQLCommand, False)
            End If

            cSQLCommand = "insert into parametri_cassa (property_name, property_value) " & _
                            "values('PRELIEVO_CASH_MANAGER','" & nNewIdOperatore.ToString & "#->#" & cNewPasswordACT.Trim.Replace("'", "''") & "')"
            Connection.ExecuteNonQuery(cSQLCommand, False)
            ' The commit follows the delete and insert so both reach the database together.
            Connection.ExecuteNonQuery("commit", False)

            rs.Close()

        End If

    End Sub


    ''' <summary>
    ''' Two-step load: parse id and secondary password from the parametri_cassa value, then fetch
    ''' that operator's password from operatori. A missing row sets bRet with id 0, so the second
    ''' step is skipped.
    ''' </summary>
    Private Sub GetOperatorePrevievo()

        Dim cSQLCommand As String = "select * from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'"
        Dim rs As IRecordSet = Connection.ExecuteQuery(cSQLCommand)

        Dim bRet As Boolean = False

        If rs.EOF Then
            nOldIdOperatore = 0
            cOldPasswordACT = ""
            cOldPasswordUSR = ""
            bRet = True
        Else

            If Not (rs.Fields("property_value").IsNull) Then
                ' A null value or one without the marker leaves bRet False and the id at 0.
                If rs.Fields("property_value").Value.ToString.Contains("#->#") Then
                    Dim cAppo As String = rs.Fields("property_value").Value.ToString

                    Try
                        ' Split at the last marker: "42#->#abc" gives "42" here, and the tail
                        ' "#->#abc" with the marker removed gives "abc".
                        Dim cIDUSR As String = cAppo.Substring(0, cAppo.LastIndexOf("#->#"))
                        Dim cPswACT As String = cAppo.Substring((cAppo.LastIndexOf("#->#"))).Replace("#->#", "")

                        ' A non-numeric prefix leaves the holder unset; e.g. "42#->#a#->#b" splits
                        ' into "42#->#a", which fails IsNumeric.
                        If IsNumeric(cIDUSR) Then
                            nOldIdOperatore = CLng(cIDUSR)
                            cOldPasswordACT = cPswACT
                            bRet = True
                        End If

                    Catch ex As Exception

                    End Try
                End If
            End If
        End If

        rs.Close()

        ' _________ recupera userid e password da confrontare _________
        If bRet = True And nOldIdOperatore > 0 Then
            cSQLCommand = "select * from operatori where idoperatore = " & nOldIdOperatore.ToString
            rs = Connection.ExecuteQuery(cSQLCommand)

            ' If the stored id no longer exists in operatori, the holder is cleared and the form
            ' switches to no-holder mode.
            If rs.EOF Then
                nOldIdOperatore = 0
                cOldPasswordACT = ""
                cOldPasswordUSR = ""
            Else
                ' A null password leaves cOldPasswordUSR empty, so only an empty normal box would
                ' match it, and blank boxes fail the earlier non-blank check.
                If Not (rs.Fields("password").IsNull) Then
                    cOldPasswordUSR = rs.Fields("password").Value.ToString
                End If

            End If
            rs.Close()

        End If

    End Sub

    Private Sub btnDelPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelPassword.Click

        Dim bRet As Boolean = False

        ' Removal needs a recorded holder; with none, the click does nothing.
        If nOldIdOperatore > 0 Then
            bRet = (txtOldPswNORMALE.Text.Trim <> "" And txtOldPswSECONDARIA.Text.Trim <> "")
            If bRet = False Then
                MsgBox("Indicare le credenziali dell'operatore attualmente abilitato al prelievo.", MsgBoxStyle.Information)

            Else
                If txtOldPswNORMALE.Text = cOldPasswordUSR And txtOldPswSECONDARIA.Text = cOldPasswordACT Then
                    bRet = True
                Else
                    bRet = False
                    MsgBox("Non tutte le password sono state digitare correttamente.", MsgBoxStyle.Information)
                End If

            End If

            If bRet = True Then

                ' After both passwords match, the user must still confirm with Yes before the
                ' entry is deleted.
                bRet = (MsgBox("Eliminare il diritto di prelievo ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes)

                If bRet = True Then
                    Try
                        ' On a failed delete the error is shown and the form stays open without a
                        ' dialog result.
                        SetOperatorePrelievo(0, "")
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                        Exit Sub
                    End Try
                    ' OK is returned only after a successful removal; the reassignment path closes
                    ' without setting a result here.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                    Me.Dispose()
                End If

            End If

        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Abort tells the caller the dialog was left without changes made by this button.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
        Me.Dispose()
    End Sub

End Class
