' A dialog that shows receipt lines as quantity, article description and amount with currency
' symbol, and ends with OK or Abort; callers add rows with AddRigaScontrino, may fill the title
' limits, and may call SetBloccante before showing it.
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class frmControllaScontrino
    Inherits ClassiInterfaccia.frmBase

#Region "Construction"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ListViewScontrino.Columns(0).Width = 73
        ListViewScontrino.Columns(1).Width = 358
        ListViewScontrino.Columns(2).Width = 107
    End Sub
#End Region
    Public Sub ImpostaDescrizioneMassimi(ByVal nMaxQta As Decimal, ByVal nMaxVal As Decimal, ByVal cSymbol As String)
        ' Both replacements overwrite lblTitle.Text, so a second call finds no placeholders left
        ' and changes nothing.
        lblTitle.Text = lblTitle.Text.Replace("%QTA%", Format(nMaxQta, "#,##0.00"))
        lblTitle.Text = lblTitle.Text.Replace("%VAL%", Format(nMaxVal, "#,##0.00") & " " & cSymbol)
    End Sub
    Public Sub AddRigaScontrino(ByVal oRiga As clsRigaDocumento)
        Dim oDoc As New ListViewItem(Format(oRiga.Qta, "#,##0.00"))
        oDoc.SubItems.Add(oRiga.Articolo.Descr)
        oDoc.SubItems.Add(Format(oRiga.Importo, "#,##0.00") & " " & oRiga.Valuta.Simbolo)
        ListViewScontrino.Items.Add(oDoc)
    End Sub
    ''' <summary>
    ''' After this, the OK button can no longer return DialogResult.OK.
    ''' </summary>
    Public Sub SetBloccante()
        btkOK.Enabled = False
    End Sub
    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        Me.DialogResult = DialogResult.Abort
    End Sub
    Private Sub btkOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btkOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
End Namespace
