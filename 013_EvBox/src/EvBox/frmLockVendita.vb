' Blocks sales behind a login. The constructor stores the connection and client PC, then decides
' once whether the short numeric login dialog can be used. Clicking unlock calls Login, which
' opens the full or the mini dialog and keeps the chosen operator; a successful login closes this
' form with DialogResult OK.
Imports ClassiInterfaccia
Namespace EvBox
Public Class frmLockVendita
    Private oConnection As Priradex.Data.IConnection = Nothing
    Private lMiniLogin As Boolean = False
    Private oOperatore As clsOperatoreBox = Nothing
    Private oClientPc As ClientPC = Nothing

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal ClientPc As ClientPC)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Connection = Connection
        Me.oClientPc = ClientPc

        ' Must run after Connection is set, because it queries through it.
        Me.InitModalitaNormaleMini()

    End Sub

    Private Sub InitModalitaNormaleMini()
        ' Errors are swallowed; if the query itself throws, lMiniLogin stays false and the full
        ' dialog is used.
        Try
            Dim sQuery As String = "select login, password from operatori"
            Dim rsOperatore As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(sQuery)
            ' Starts true and turns false at the first operator whose login and password are both
            ' non-null but not both numeric; rows with a null are skipped. Example: 12/34 keeps it
            ' true, "mario"/34 makes it false; no rows leaves it true.
            lMiniLogin = True
            While Not rsOperatore.EOF
                If Not rsOperatore.Fields("login").IsNull And Not rsOperatore.Fields("password").IsNull Then
                    If Not (IsNumeric(rsOperatore.Fields("login").Value) And IsNumeric(rsOperatore.Fields("password").Value)) Then
                        lMiniLogin = False
                        Exit While
                    End If
                End If
                rsOperatore.MoveNext()
            End While
            rsOperatore.Close()
        Catch ex As Exception

        End Try
    End Sub
    Private Property Connection() As Priradex.Data.IConnection
        Get
            Return Me.oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            Me.oConnection = value
        End Set
    End Property

    Private Sub btnUNLOCK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUNLOCK.Click
        ' The lock form is TopMost and would otherwise sit over the login dialog. It stays open
        ' and is made TopMost again on failure, so sales stay blocked.
        Dim lTopMost As Boolean = Me.TopMost
        Me.TopMost = False
        If Me.Login Then
            ' Setting DialogResult closes the modal form and reports success to the caller.
            DialogResult = DialogResult.OK
        Else
            Me.TopMost = lTopMost
        End If
    End Sub
    Private Function Login() As Boolean
        Dim lRetValue As Boolean = False

        If Not lMiniLogin Then
            ' Full dialog, used when some operator has non-numeric credentials.
            Dim frmLogin As New frmLoginUser(Me.Connection, Me.oClientPc, 0, "SALE_CONCESSION")
            If frmLogin.ShowDialog() = DialogResult.OK Then
                Me.oOperatore = frmLogin.Operatore
                lRetValue = True
            End If
            frmLogin.Close()
            frmLogin.Dispose()
            frmLogin = Nothing
        Else
            Dim frmLogin As New frmMiniLoginUser(Me.Connection, 0)
            frmLogin.LoginPasswordUnion = True
            If frmLogin.ShowDialog() = DialogResult.OK Then
                Me.oOperatore = frmLogin.Operatore
                lRetValue = True
            End If
            frmLogin.Close()
            frmLogin.Dispose()
            frmLogin = Nothing
        End If

        ' oOperatore changes only on success; a cancelled dialog keeps the previous operator.
        Return lRetValue
    End Function

End Class
End Namespace
