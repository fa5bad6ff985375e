''' <summary>
''' Menu form whose buttons record a choice: btnTIPO_UBICAZIONE stores 1 and btnUBICAZIONE stores 2
''' in SelezioneMenu with result OK, while btnExit resets it to 0 with Abort. Under ShowDialog,
''' setting DialogResult closes the form, leaving SelezioneMenu for the caller.
''' </summary>
Public Class frmMenuCostruzioneSale

    Public SelezioneMenu As Integer = 0

#Region "Barra Menu"

    Private Sub btnTIPO_UBICAZIONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTIPO_UBICAZIONE.Click

        SelezioneMenu = 1
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnUBICAZIONE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUBICAZIONE.Click

        SelezioneMenu = 2
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click

        SelezioneMenu = 0
        Me.DialogResult = Windows.Forms.DialogResult.Abort

    End Sub


End Class
