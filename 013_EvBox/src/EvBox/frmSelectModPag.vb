Imports ClassiArticolo.ClassiArticoli
Namespace EvBox
Public Class frmSelectModPag

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        AddHandler UsrModPag.ModPagSelected, AddressOf CaptureModPagSelected

    End Sub

    ''' <summary>
    ''' Sized only once shown, when ClientRectangle holds the final dimensions; 50 pixels of height
    ''' are left outside the control.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)
        UsrModPag.SetModPagHeight(Me.ClientRectangle.Height - 50)
        UsrModPag.SetModPagWidth(Me.ClientRectangle.Width)
    End Sub

    Public ModPagSelected As clsModPag
    ''' <summary>
    ''' Choosing a method stores it and closes the dialog with OK.
    ''' </summary>
    Private Sub CaptureModPagSelected(ModPag As clsModPag)
        ModPagSelected = ModPag
        DialogResult = DialogResult.OK
    End Sub

End Class
End Namespace
