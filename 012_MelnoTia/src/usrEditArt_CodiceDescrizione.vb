''' <summary>
''' Holds the category drop-down, which accepts only items in its list.
''' </summary>
Public Class usrEditArt_CodiceDescrizione


    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
End Class
