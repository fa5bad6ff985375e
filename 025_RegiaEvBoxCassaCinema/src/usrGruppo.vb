' Builds a titled group panel and stacks usrItem controls inside it. Id 0 hides the number and
' gets the coexisting-products title, while any other id shows its number beside a right-aligned
' exclusion title.
Imports MelnoTia.grpArticoli

Imports IConnection
Imports MelnoTia

Public Class usrGruppo

  Public Sub New(ByVal IdGruppo As Long)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    If IdGruppo = 0 Then
      Me.numGruppo.Text = IdGruppo
      Me.numGruppo.Visible = False

      Me.lblTitleGruppo.Text = "Prodotti che coesistono tra loro"
    Else
      Me.numGruppo.Text = IdGruppo
      Me.numGruppo.Visible = True

      Me.lblTitleGruppo.Text = "Prodotti che si escludono Gruppo Numero "
      Me.lblTitleGruppo.TextAlign = ContentAlignment.MiddleRight
    End If
  End Sub


  Public Sub AddItem(ByVal Item As usrItem)
    ' Top docking stacks each item at full panel width.
    Item.Dock = DockStyle.Top
    Me.pnlItems.Controls.Add(Item)
    Item.Visible = True
  End Sub
End Class
