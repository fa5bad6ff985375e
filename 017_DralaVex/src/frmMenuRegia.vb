' A menu form that opens each sub-form as a modal dialog, passing along the IConnection it
' received at construction. For the workstation and keyboard buttons it hides itself while the
' dialog is open and shows itself again afterwards.
Imports Priradex.Data
Public Class frmMenuRegia
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Set once in the constructor and handed unchanged to every child form.
    ''' </summary>
    Private oConnection As IConnection
    Public Sub New(ByVal Connection As IConnection)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        oConnection = Connection
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    Private Sub btnPostazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPostazioni.Click
        ' Hiding before ShowDialog leaves only the child visible; Me.Show runs only after the
        ' dialog closes and is disposed.
        Me.Hide()
        Dim oReg As New frmPostazioni(oConnection)
        oReg.ShowDialog()
        oReg.Dispose()
        Me.Show()
    End Sub

    Private Sub btnTastiere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTastiere.Click
        Me.Hide()
        Dim oTastiere As New frmListaTastiere(oConnection)
        oTastiere.ShowDialog()
        oTastiere.Close()
        oTastiere.Dispose()
        ' Called after the keyboard list is disposed and before the menu reappears.
        ClassiInterfaccia.MemoryManagement.FlushMemory()
        Me.Show()
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Unlike the first two buttons, this handler and btnStampanti keep the menu visible behind the
    ''' modal dialog.
    ''' </summary>
    Private Sub btnImpostazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImpostazioni.Click
        Dim ofrmImpostazioni As New frmImpostazioni(oConnection)
        ofrmImpostazioni.ShowDialog()
        ofrmImpostazioni.Dispose()
    End Sub
    Private Sub btnStampanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStampanti.Click
        Dim ofrmstampanti As New frmStampanti(oConnection)
        ofrmstampanti.ShowDialog()
        ofrmstampanti.Dispose()
    End Sub
End Class
