' Shows a modal login dialog and returns the operator it confirms, or Nothing when the dialog is
' not accepted. The three GetOperatore overloads differ only in what they pass to frmLogin:
' nothing extra, an operator id or an operation. GetOperatorePrelievo first reads a secondary
' password from parametri_cassa. Only when that password is found does it open the dialog for the
' given operator in manager mode, with the password forced.
Imports System.Windows.Forms
Imports Priradex.Data
Public Class clsMakeLogin

    ''' <summary>
    ''' The constructor is private, so the class is used only through its shared functions.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Enum TypeLoginDefine
        user = 1
        manager = 2
        openCinema = 3
        closeCinema = 4
        NAME_AND_PASSWORD = 5
    End Enum

    Public Shared Function GetOperatore(ByVal Connection As IConnection, Optional ByVal Titolo As String = "", Optional ByVal Typelogin As TypeLoginDefine = TypeLoginDefine.user) As clsOperatore
        Dim FormLogin As frmLogin = New frmLogin(Connection, Titolo, Typelogin)
        Dim Risp As clsOperatore = Nothing
        If FormLogin.ShowDialog = DialogResult.OK Then
            Risp = FormLogin.Operatore
        End If
        ' Operatore is read before the form is disposed, and only on OK, so a cancelled dialog
        ' gives Nothing.
        FormLogin.Dispose()
        Return Risp
    End Function

    Public Shared Function GetOperatore(ByVal Connection As IConnection, ByVal IdOperatore As Long, Optional ByVal Titolo As String = "", Optional ByVal Typelogin As TypeLoginDefine = TypeLoginDefine.user) As clsOperatore
        Dim FormLogin As frmLogin = New frmLogin(Connection, IdOperatore, Titolo, Typelogin)
        Dim Risp As clsOperatore = Nothing
        If FormLogin.ShowDialog = DialogResult.OK Then
            Risp = FormLogin.Operatore
        End If
        FormLogin.Dispose()
        Return Risp
    End Function
    Public Shared Function GetOperatore(ByVal Connection As IConnection, ByVal Operazione As clsOperazione, Optional ByVal Titolo As String = "", Optional ByVal Typelogin As TypeLoginDefine = TypeLoginDefine.user) As clsOperatore
        Dim FormLogin As frmLogin = New frmLogin(Connection, Operazione, Titolo, Typelogin)
        Dim Risp As clsOperatore = Nothing
        If FormLogin.ShowDialog = DialogResult.OK Then
            Risp = FormLogin.Operatore
        End If
        FormLogin.Dispose()
        Return Risp
    End Function

    Public Shared Function GetOperatorePrelievo(ByVal Connection As IConnection, ByVal OperatorePrelievo As clsOperatore) As clsOperatore
        Dim PasswordPrelievo As String = GetPasswordPrelievo(Connection)
        Dim Risp As clsOperatore = Nothing
        ' When the password is empty or only spaces, the function shows a message and returns
        ' Nothing without opening any dialog.
        If PasswordPrelievo.Trim <> "" Then
            Dim FormLogin As frmLogin = New frmLogin(Connection, OperatorePrelievo.IdOperatore, "Prelievo Giornaliero (PASSWORD SECONDARIA)", TypeLoginDefine.manager)
            FormLogin.PasswordForzata = PasswordPrelievo
            If FormLogin.ShowDialog = DialogResult.OK Then
                Risp = FormLogin.Operatore
            End If
            FormLogin.Dispose()
        Else
            MsgBox("Password prelievo non impostata.", MsgBoxStyle.Information)
        End If
        Return Risp
    End Function

    Private Shared Function GetPasswordPrelievo(ByVal Connection As IConnection) As String
        Dim PasswordPrelievo As String = ""
        Try
            Dim Sql As String = "select * from parametri_cassa where property_name = 'PRELIEVO_CASH_MANAGER'"
            Dim Rs As IRecordSet = Connection.ExecuteQuery(Sql)
            ' The value is read as id#->#password. For "12#->#abc", the last marker is at index 2,
            ' so idCm is "12" and pswd is "abc". Without a marker, or with a non-numeric id part,
            ' the password stays empty.
            If Rs.Fields("property_value").Value.ToString.Contains("#->#") Then
                Dim prelievo As String = Rs.Fields("property_value").Value.ToString
                Try
                    Dim idCm As String = prelievo.Substring(0, prelievo.LastIndexOf("#->#"))
                    Dim pswd As String = prelievo.Substring(prelievo.LastIndexOf("#->#")).Replace("#->#", "")
                    If IsNumeric(idCm) Then
                        PasswordPrelievo = pswd
                    End If
                Catch ex As Exception
                End Try
            End If
            Rs.Close()
        Catch ex As Exception
            PasswordPrelievo = ""
        End Try
        Return PasswordPrelievo
    End Function

End Class
