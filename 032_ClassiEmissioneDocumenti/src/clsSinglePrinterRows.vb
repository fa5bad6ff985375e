' Groups, for one IdPrint, a printer definition, a SortedList of rows, a PrintValues flag, and
' IdGruppo, IdOperatore and IdPostazione.
Imports System

Public Class clsSinglePrinterRows
    Public IdPrint As Integer = 0
    Public Printer As Printers.mdlPrintDef.clsPrinter = Nothing
    Public Rows As New SortedList()
    Public PrintValues As Boolean = False

    Public IdGruppo As Integer = 0
    Public IdOperatore As Integer = 0
    Public IdPostazione As Integer = 0
End Class
