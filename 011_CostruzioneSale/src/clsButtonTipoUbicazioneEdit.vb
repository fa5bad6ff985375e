' When no image is set, paints a centred three-line white prompt over the base button, inviting a
' click to choose the image.
Imports ClassiGestionePosti
Public Class clsButtonTipoUbicazioneEdit
    Inherits ClassiGestionePosti.clsButtonTipoUbicazione

    Sub New()
        MyBase.New(Nothing)
    End Sub

    Sub New(ByVal TipoUbicazione As clsTipoUbicazione)
        MyBase.New(TipoUbicazione)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim fHeight As Single
        Dim fWidth As Single

        ' Base painting runs first so the prompt is drawn on top of it.
        MyBase.OnPaint(pevent)

        If Me.Image Is Nothing Then
            ' One line height, measured on a digit, spaces all three lines; each width is measured
            ' separately to centre that line.
            fHeight = pevent.Graphics.MeasureString("0", Me.Font).Height
            fWidth = pevent.Graphics.MeasureString("per", Me.Font).Width

            fWidth = pevent.Graphics.MeasureString("Un Click", Me.Font).Width
            ' Lines sit one height plus 2 pixels apart: with client height 40 and line height 12,
            ' rows start at 0, 14 and 28.
            pevent.Graphics.DrawString("Un Click", Me.Font, Brushes.WhiteSmoke, (Me.ClientRectangle.Width - fWidth) / 2, (Me.ClientRectangle.Height - fHeight) / 2 - fHeight - 2)

            fWidth = pevent.Graphics.MeasureString("per selezionare", Me.Font).Width
            pevent.Graphics.DrawString("per selezionare", Me.Font, Brushes.WhiteSmoke, (Me.ClientRectangle.Width - fWidth) / 2, (Me.ClientRectangle.Height - fHeight) / 2)

            fWidth = pevent.Graphics.MeasureString("l'Immagine", Me.Font).Width
            pevent.Graphics.DrawString("l'Immagine", Me.Font, Brushes.WhiteSmoke, (Me.ClientRectangle.Width - fWidth) / 2, (Me.ClientRectangle.Height - fHeight) / 2 + fHeight + 2)

        End If
    End Sub
End Class
