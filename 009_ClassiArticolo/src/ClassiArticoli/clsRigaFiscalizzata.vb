' Holds one row built from a clsRigaDocumento, taking its IdDoc, IdVend and discounted amount
' (ImportoScontato), plus the Descrizione and Reparto given by the caller.
Namespace ClassiArticoli
Public Class clsRigaFiscalizzata
    Public IdDoc As Long = 0
    Public IdVend As Long = 0
    Public Descrizione As String = ""
    Public Importo As Decimal = 0
    Public Reparto As Integer = 0

    Sub New(RigaDocumento As clsRigaDocumento, Descrizione As String, Reparto As Integer)
        IdDoc = RigaDocumento.IdDoc
        IdVend = RigaDocumento.IdVend
        Me.Descrizione = Descrizione
        Importo = RigaDocumento.ImportoScontato
        Me.Reparto = Reparto
    End Sub
End Class
End Namespace
