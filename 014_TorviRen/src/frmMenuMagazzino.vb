' Serves as a warehouse menu that opens each sub-form as a modal dialog and passes it the
' connection received at construction. Most buttons hide the menu, run the child with ShowDialog,
' then close and dispose it before showing the menu again. The client PC object is kept for
' reading properties and for the warehouse form.
Imports Priradex.Data

Public Class frmMenuMagazzino
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Set once in the constructor and handed unchanged to every sub-form this menu opens.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    Private oClientPc As ClassiInterfaccia.ClientPC

    Public Sub New(ByVal Connection As IConnection, ByVal ClientPc As ClassiInterfaccia.ClientPC)
        MyBase.New()

        'Chiamata necessaria alla finestra di progettazione.
        InitializeComponent()

        oConnection = Connection

        Me.oClientPc = ClientPc

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' When this menu runs under ShowDialog, setting DialogResult closes it and returns Abort
        ' to the caller.
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub btnArticoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArticoli.Click

        ' The menu comes back only after ShowDialog returns and the child has been disposed.
        Me.HideMainMenu()
        Dim ofrmCodificaArticoli As New MelnoTia.frmMainArticoli(oConnection)
        Call ofrmCodificaArticoli.ShowDialog()
        Call ofrmCodificaArticoli.Close()
        Call ofrmCodificaArticoli.Dispose()
        Me.ShowMainMenu()

    End Sub

    Private Sub btnAnagrafica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnagrafica.Click

        Me.HideMainMenu()

        ' Editing is enabled only when GetProprieta returns exactly "ABILITATO" for
        ' FLG_EDIT_ANAGRAFICA.
        With New ClassiAnagrafica.frmAnagrafica(oConnection, oClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_ANAGRAFICA", "ABILITATO") = "ABILITATO")
            Call .ShowDialog()
            Call .Close()
            Call .Dispose()
        End With
        Me.ShowMainMenu()

    End Sub

    Private Sub btnMagazzino_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMagazzino.Click

        Me.HideMainMenu()

        Dim ofrmMagazzino As New frmMagazzino(oConnection, oClientPc)
        Call ofrmMagazzino.ShowDialog()
        ofrmMagazzino.Close()
        ofrmMagazzino.Dispose()

        Me.ShowMainMenu()

    End Sub

    Private Sub btnStoricizza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoricizza.Click
        ' Unlike the other buttons, this one leaves the menu visible behind the dialog.
        Dim oFrmTrasferisciArchivi As New frmStoricizza(oConnection, True)
        oFrmTrasferisciArchivi.ShowDialog()
        oFrmTrasferisciArchivi.Close()
        oFrmTrasferisciArchivi.Dispose()
    End Sub

    Private Sub btnIntellisense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIntellisense.Click
    End Sub

#Region " Gestione proprieta Interfaccia VB.NET "

    Private Sub HideMainMenu()
        Me.Hide()
    End Sub
    Private Sub ShowMainMenu()
        Me.Show()
    End Sub

#End Region

End Class
