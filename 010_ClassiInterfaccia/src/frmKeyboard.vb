''' <summary>
''' Keyboard form that copies whatever is typed into its own search control to the usrTxtSearch set
''' in TextSearch, if any. The constructor hooks TextChanged after InitializeComponent, because the
''' control only exists once that has run. ForceText clears Enabled while it writes, so forced text
''' is not copied back out. btnCloseKey sets DialogResult to OK, and TextInserted reads back the
''' current text.
''' </summary>
Public Class frmKeyboard

    Public TextSearch As usrTxtSearch = Nothing

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandler UsrTxtSearch.txtSearch.TextChanged, AddressOf CaptureTextSearch
        TopMost = True

    End Sub
    Private Sub frmKeyboard_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        HeaderVisible = False
        UsrTxtSearch.Focus()
    End Sub

    Private Sub CaptureTextSearch(sener As Object, e As System.EventArgs)
        ' Enabled is False only while ForceText runs, which skips the copy for text set from code.
        If UsrTxtSearch.Enabled Then
            If Not TextSearch Is Nothing Then
                TextSearch.setText(UsrTxtSearch.txtSearch.Text)
            End If
        End If
    End Sub

    Private Sub btnCloseKey_Click(sender As System.Object, e As System.EventArgs) Handles btnCloseKey.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub


    Public Sub ForceText(ByVal Text As String)
        UsrTxtSearch.Enabled = False
        UsrTxtSearch.setText(Text)
        UsrTxtSearch.Enabled = True
    End Sub

    Public ReadOnly Property TextInserted As String
        Get
            Return UsrTxtSearch.txtSearch.Text
        End Get
    End Property
    Public Sub SetImageExit()
        btnClose.ImageIndex = 0
        Me.Refresh()
    End Sub
    Public Sub SetImageConfirm()
        btnClose.ImageIndex = 1
        Me.Refresh()
    End Sub


End Class
