' Shows the catalogue's functions as a vertical column of buttons and returns the one picked. The
' constructor fills pnlFunctions from clsCatalogoFunzioniEvBox.GetListaFunzioni, adding a heading
' label whenever the category changes. A click stores that button's code and closes with
' DialogResult.OK, while btnExit closes with Abort without setting CodiceFunzione.
#Region "Imports"

Imports ClassiArticolo
Imports ClassiInterfaccia
Imports ClassiGestionePosti

Imports ClassiAnagrafica
#End Region
Public Class frmSelectFunzione
    Inherits frmBase
    ''' <summary>
    ''' Only SelectFunzione sets this, and only for a non-blank code, just before DialogResult
    ''' becomes OK.
    ''' </summary>
    Public CodiceFunzione As String = ""
    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFunzioni()
    End Sub
    Private Sub InitFunzioni()
        Dim Collezione As SortedList
        Collezione = clsCatalogoFunzioniEvBox.GetListaFunzioni
        Dim MyFunzioni As New Collection
        ' Holds the previous entry's category, so a category that reappears after another gets a
        ' second heading; grouping follows the SortedList key order.
        Dim CategoriaEvento As String = ""
        For Each kvp As DictionaryEntry In Collezione
            Dim BotFunzione As clsFunzioneTastiera = CType(kvp.Value, clsFunzioneTastiera)
            If BotFunzione.Categoria <> CategoriaEvento Then
                Dim lblCategoria As New Label
                lblCategoria.AutoSize = False
                lblCategoria.TextAlign = ContentAlignment.MiddleLeft
                lblCategoria.Font = New Font("Tahoma", 10, FontStyle.Bold)
                lblCategoria.Height = 22
                lblCategoria.Text = BotFunzione.Categoria
                lblCategoria.Dock = DockStyle.Top
                lblCategoria.ForeColor = Color.WhiteSmoke
                Me.pnlFunctions.Controls.Add(lblCategoria)
                lblCategoria.Visible = True
                ' Each control is docked Top and brought to the front, so it docks after those
                ' already added and appears below them, keeping list order top to bottom.
                lblCategoria.BringToFront()
                CategoriaEvento = BotFunzione.Categoria
            End If
            Dim btnfunzione As New clsBoxButton
            btnfunzione.Height = 70
            btnfunzione.Font = New Font("Tahoma", 10, FontStyle.Bold)
            btnfunzione.Image = BotFunzione.Image
            btnfunzione.ImageAlign = ContentAlignment.MiddleLeft
            btnfunzione.TextAlign = ContentAlignment.MiddleCenter
            btnfunzione.Text = BotFunzione.Descrizione
            btnfunzione.Dock = DockStyle.Top
            btnfunzione.ForeColor = Color.WhiteSmoke
            ' SelectFunzione reads this code back from the sender.
            btnfunzione.Tag = BotFunzione.Codice
            Me.pnlFunctions.Controls.Add(btnfunzione)
            btnfunzione.Visible = True
            btnfunzione.BringToFront()
            AddHandler btnfunzione.Click, AddressOf SelectFunzione
        Next

    End Sub

    Private Sub SelectFunzione(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim _CodiceFunzione As String = CType(sender, Control).Tag.ToString
            If _CodiceFunzione.Trim <> "" Then
                CodiceFunzione = _CodiceFunzione
                ' A blank code leaves the dialog open, and any exception is swallowed.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.DialogResult = DialogResult.Abort
    End Sub
End Class
