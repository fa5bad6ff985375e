' Holds a printer, a lines-to-print collection that starts empty, and a flag; the printer and the
' flag are both set by the constructor.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Printers.mdlPrintDef

Namespace EvBox
Public Class clsIdPrintRiga

    Public Printer As clsPrinter
    Public RigheDaStampare As New Collection
    Public InviaSoloNumeroPortata As Boolean = False

    Public Sub New(ByVal Printer As clsPrinter, ByVal lInviaSoloNumeroPortata As Boolean)
        Me.Printer = Printer
        InviaSoloNumeroPortata = lInviaSoloNumeroPortata
    End Sub

End Class
End Namespace
