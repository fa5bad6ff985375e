Public Class frmAnagraficaMultiSelect
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' InitializeComponent must run first because it creates chkLista, btnSave and btnExit.
    ''' </summary>
    Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

End Class
