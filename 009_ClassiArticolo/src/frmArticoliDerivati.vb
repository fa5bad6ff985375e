' Dialog that shows one article's description and image and reports whether the user picked it.
' Clicking the label, the picture or the edit button stores that article's IdArticolo and closes
' with OK. The close button resets the id and closes with Abort. Callers read IdArticoloSelected
' after the dialog returns.
Imports ClassiArticolo.ClassiArticoli
Imports Priradex.Data
Partial Public Class frmArticoliDerivati
    Inherits ClassiInterfaccia.frmBase

    Dim oConnection As IConnection
    Dim oArticolo As clsArticolo = Nothing
    Dim nIdArticoloSelected As Long = 0


    Sub New(oCon As IConnection, oArticoloMacro As clsArticolo)
        InitializeComponent()

        oConnection = oCon
        oArticolo = oArticoloMacro

        lblArticoloMacro.Text = oArticolo.Descr

        ' Without an image, the picture and the button keep their designer defaults.
        If Not oArticolo.Image Is Nothing Then
            pctArticoloMacro.Image = oArticolo.Image

            ' A temporary zoomed 48x48 PictureBox renders the image into a new bitmap, so the
            ' button gets a scaled copy.
            Dim oPict As New PictureBox
            oPict.Size = New Size(48, 48)
            oPict.SizeMode = PictureBoxSizeMode.Zoom
            oPict.Image = oArticolo.Image
            Dim oBitMap As New Bitmap(oPict.Width, oPict.Height)
            oPict.DrawToBitmap(oBitMap, New Rectangle(0, 0, oBitMap.Width, oBitMap.Height))
            ' Detaches the image from the temporary control before disposing it, since the same
            ' image is still shown elsewhere.
            oPict.Image = Nothing
            oPict.Dispose()

            btnEditArticoloMacro.Image = oBitMap

        End If

    End Sub

    Private Sub btnChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        ' Zero marks the state where no article was chosen.
        nIdArticoloSelected = 0
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnEditArticoloMacro_Click(sender As Object, e As EventArgs) Handles btnEditArticoloMacro.Click
        nIdArticoloSelected = oArticolo.IdArticolo
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub pctArticoloMacro_Click(sender As Object, e As EventArgs) Handles pctArticoloMacro.Click
        nIdArticoloSelected = oArticolo.IdArticolo
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub lblArticoloMacro_Click(sender As Object, e As EventArgs) Handles lblArticoloMacro.Click
        nIdArticoloSelected = oArticolo.IdArticolo
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Returns the Long boxed as Object, which is 0 unless an OK click set it.
    ''' </summary>
    Public ReadOnly Property IdArticoloSelected() As Object
        Get
            Return nIdArticoloSelected
        End Get
    End Property


End Class
