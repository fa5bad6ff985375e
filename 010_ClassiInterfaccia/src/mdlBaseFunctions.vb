' Capitalises each word of a text. Every character outside the fixed list of letters, digits and
' symbols is treated as a word separator. The text is then split on each separator, and each piece
' gets an upper-case first letter and lower-case rest.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CallType

Public Module mdlBaseFunctions
    Public Function FirstCapUpper(ByVal Text As String) As String
        Dim ns As String = Text
        Dim chars As New Collection
        Dim chr As Char
        For Each chr In ns
            ' The Collection is keyed by the character itself, so each separator is stored once.
            ' For "mario rossi" the only separator is the space.
            If Not "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZàèéìòù@1234567890+-/()[]<>=,;.:!?""£$€%&'^ç#°§".Contains(chr) AndAlso Not chars.Contains(chr) Then
                Call chars.Add(chr, chr)
            End If
        Next
        If chars.Count > 0 Then
            For Each chr In chars
                ' Empty pieces, from adjacent separators, are kept as they are, so the Join puts
                ' back the original separators. "mario rossi" becomes "Mario Rossi".
                Dim parts As String() = ns.Split(chr)
                For i As Integer = 0 To parts.Length - 1
                    Dim sw As String = parts(i)
                    If sw.Length > 0 Then
                        parts(i) = sw.Substring(0, 1).ToUpper & sw.Substring(1).ToLower
                    End If
                Next
                ns = String.Join(chr.ToString, parts)
            Next
        ElseIf ns.Length > 1 Then
            ns = ns.Substring(0, 1).ToUpper & ns.Substring(1).ToLower
        End If
        Return ns
    End Function

End Module
