' Warehouse menu form that keeps the connection and client PC object given to its constructor and
' passes them to the goods-in, goods-out, inventory and sales-unload operations. Each button
' handler hides the menu, runs its operation to completion and then shows the menu again, so only
' one operation runs at a time from here.
Imports Priradex.Data
Imports ClassiInterfaccia


Partial Public Class frmMagazzino
    Inherits ClassiInterfaccia.frmBase
    Dim oConnection As IConnection
    Dim oClientPc As ClientPC


    ''' <summary>
    ''' InitializeComponent has to run first so the designer controls exist before the handlers can
    ''' fire. The connection goes through the Connection property, while the client PC goes straight
    ''' into its field.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal ClientPc As ClientPC)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Me.Connection = Connection
        oClientPc = ClientPc

    End Sub

    'proprietà della connessione
    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult closes the form when it was opened with ShowDialog, and the caller
        ' receives Abort.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub


    Private Sub btnUscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUscita.Click
        ' The menu stays hidden for as long as the operation call lasts.
        Me.Hide()
        ' Any exception is caught and reported so that Me.Show always runs and the menu reappears.
        Try
            BollaDiUscitaMerce(oConnection, Nothing, oClientPc, False)
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Me.Show()
    End Sub


    Private Sub btnInventario_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInventario.Click
        Me.Hide()
        Inventario(oConnection, oClientPc, False)
        Me.Show()
    End Sub


    Private Sub btnScaricoVendite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScaricoVendite.Click
        Me.Hide()
        ' Failures are caught and reported here too, so the menu always returns.
        Try
            ScaricoVendite(oConnection, True, Nothing, True)
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Me.Show()
    End Sub

    Private Sub btnEntrata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEntrata.Click
        Me.Hide()
        Try
            BollaDiEntrataMerce(oConnection, oClientPc, Nothing, Nothing, False)
        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
        Me.Show()
    End Sub
End Class
