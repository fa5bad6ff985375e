' Stores print-line records in a SortedList under the string key "IdGruppo.NumRiga", so each group
' and line pair appears only once.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports Microsoft.VisualBasic

Namespace EvBox
Public Class clsPrintRigheOrdineRiordino

    Public Righe As New SortedList


    ''' <summary>
    ''' Duplicate pairs are ignored, so the first IdPrint is kept: AddRiga(5,2,7) then
    ''' AddRiga(9,2,7) leaves key "2.7" with IdPrint 5.
    ''' </summary>
    Public Sub AddRiga(ByVal IdPrint As Long, ByVal IdGruppo As Long, ByVal NumRiga As Long)
        If ExistRiga(IdGruppo, NumRiga) = False Then
            Dim RigaOrdineRiordino As New clsPrintRigaOrdineRiordino(IdPrint, IdGruppo, NumRiga)
            Righe.Add(IdGruppo.ToString & "." & NumRiga.ToString, RigaOrdineRiordino)
        End If
    End Sub

    Public Function ExistRiga(ByVal IdGruppo As Long, ByVal NumRiga As Long) As Boolean
        Return Righe.ContainsKey(IdGruppo.ToString & "." & NumRiga.ToString)
    End Function

    ''' <summary>
    ''' Returns False when the pair is absent or is stored with a different IdPrint.
    ''' </summary>
    Public Function ExistRiga(ByVal IdPrint As Long, ByVal IdGruppo As Long, ByVal NumRiga As Long) As Boolean
        Dim bExistRiga As Boolean = False
        If ExistRiga(IdGruppo, NumRiga) Then
            bExistRiga = CType(Righe(IdGruppo.ToString & "." & NumRiga.ToString), clsPrintRigaOrdineRiordino).IdPrint = IdPrint
        End If
        Return bExistRiga
    End Function


End Class
End Namespace
