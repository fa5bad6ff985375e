' Edit dialog whose OK and Abort buttons set DialogResult, which closes it when shown with
' ShowDialog, while Print keeps it open and raises PrintClicked.
Imports System.Windows.Forms

Public Class frmEditTable

    Public Event PrintClicked(ByVal oFormEdittabelle As frmEditTable)

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' Handlers receive this form instance as the argument.
        RaiseEvent PrintClicked(Me)
    End Sub

End Class
