Imports ClassiInterfaccia

Namespace EvBox
Public Class frmResto
    Inherits frmBase

    ''' <summary>
    ''' Resto is shown as passed, never recomputed from Importo and Incasso.
    ''' </summary>
    Public Sub New(ByVal Importo As Decimal, ByVal Incasso As Decimal, ByVal Resto As Decimal)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblImporto.Text = Format(Importo, "#,##0.00")
        lblIncasso.Text = Format(Incasso, "#,##0.00")
        lblResto.Text = Format(Resto, "#,##0.00")

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
        ' Close alone leaves a form shown with ShowDialog undisposed.
        Me.Dispose()
    End Sub
End Class
End Namespace
