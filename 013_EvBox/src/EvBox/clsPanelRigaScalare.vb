Namespace EvBox
''' <summary>
''' One row of the scalar bill (frmRicevutaFatturaContoScalare): the amount, the document kind to
''' emit for it (N none, P pre-bill, S receipt, R fiscal receipt, F invoice), its payment method
''' and, for an invoice, the customer. Held in the row panel's Tag and in the list of documents.
''' </summary>
Public Class clsPanelRigaScalare
    Public Valore As Decimal
    Public TipDoc As String
    Public Index As Long
    Public ModPag As ClassiArticolo.ClassiArticoli.clsModPag
    Public IdAnagrafica As Long = 0

    Public Sub New(ByVal Valore As Decimal, ByVal TipDoc As String, ByVal Index As Long, ByVal ModPag As ClassiArticolo.ClassiArticoli.clsModPag)
        Me.Valore = Valore
        Me.TipDoc = TipDoc
        Me.Index = Index
        Me.ModPag = ModPag
    End Sub
End Class
End Namespace
