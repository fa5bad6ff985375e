' Offers a shared EmissioneComanda that creates two empty sorted lists and returns True as Object,
' printing nothing.
Imports Printers.mdlPrintDef
Imports System.Collections
Imports System.Math
Public Class clsEmissioneComanda

    Public Shared Function EmissioneComanda()

        Dim bRet As Boolean = True
        Dim ListaGruppi As New SortedList()
        Try
            Dim ListaStampe As New SortedList()
        Catch ex As Exception

        End Try


        Return bRet
    End Function

End Class
