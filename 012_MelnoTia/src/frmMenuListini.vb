' Menu form whose buttons open two modal dialogs, each sharing the connection passed to the
' constructor and disposed once it returns.
Imports Priradex.Data

Public Class frmMenuListini

    Private oConnection As IConnection = Nothing

    Public Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        oConnection = Connection
    End Sub

    Private Sub btnModelloListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModelloListino.Click
        ' Elenco Modelli
        Dim frmModello As New frmModelliMain(Me.oConnection, "LISTINI")
        ' Puts the dialog just right of this menu and 40 pixels below its top, e.g. Right 300 and
        ' Top 100 give (301, 140).
        frmModello.DesktopLocation = New Point(Me.Right + 1, Me.Top + 40)
        frmModello.ShowDialog()
        frmModello.Close()
        frmModello.Dispose()
    End Sub

    Private Sub btnTipoListino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTipoListino.Click
        ' Form Tipo Listino
        Dim frmTipoListino As New frmEditTipoListino(oConnection)
        frmTipoListino.ShowDialog()
        frmTipoListino.Close()
        frmTipoListino.Dispose()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Setting DialogResult on a modally shown form closes it and returns OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
