' Plain record of three identifiers for one print line, which the list class below stores under a
' "group.line" key.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic

Namespace EvBox
Public Class clsPrintRigaOrdineRiordino

    Public IdPrint As Long
    Public IdGruppo As Long
    Public NumRiga As Long

    Public Sub New(ByVal IdPrint As Long, ByVal IdGruppo As Long, ByVal NumRiga As Long)
        Me.IdPrint = IdPrint
        Me.IdGruppo = IdGruppo
        Me.NumRiga = NumRiga
    End Sub

End Class
End Namespace
