' Writes whole numbers as strings in a positional system whose digits are an ordered alphabet of
' symbols, with the first symbol acting as zero. AddAlpha builds the alphabet, and the shared
' factories supply common ones such as binary, decimal, hex and letters. GetValue converts a
' number to a padded string in that base. GetList enumerates every string of a given width and can
' drop strings that repeat a symbol, or that reuse the symbols of an earlier string, using
' CheckRepeat and CheckRepeatFixPosition as filters.
Imports System.Collections.Generic
Imports Priradex
Imports Priradex.Data
Imports C = Priradex.Data


Namespace ClassiArticoli
    Public Class clsSymbNumber

        ''' <summary>
        ''' Maps position to symbol. Keys run 0, 1, 2 in the order symbols were added, and the
        ''' number of entries is the numeric base.
        ''' </summary>
        Private oAlpha As New SortedList
        Private cZero As String = ""
        Private nIndex As Long = 0
        Private nLenSymbol As Integer = 0

        Public Sub New()
        End Sub

        Public Sub New(ByVal cAlphaString As String)

            For j As Integer = 0 To cAlphaString.Length - 1
                AddAlpha(cAlphaString.Substring(j, 1))
            Next

        End Sub


        Public Property Alpha As SortedList
            Get
                Return oAlpha
            End Get
            Set(value As SortedList)
                oAlpha = value
            End Set
        End Property

        Public Property Zero() As String
            Get
                Return cZero
            End Get
            Set(ByVal value As String)
                cZero = value
            End Set
        End Property


        ''' <summary>
        ''' The first symbol added becomes Zero, which is used for the value 0 and for padding. Each
        ''' symbol takes the next position, so adding "0" then "1" gives base 2.
        ''' </summary>
        Public Sub AddAlpha(ByVal cSymbol As String)
            If oAlpha.Count = 0 Then
                nLenSymbol = cSymbol.Length
                cZero = cSymbol
            End If
            oAlpha.Add(nIndex, cSymbol)
            nIndex += 1
        End Sub

        Public Shared Function GetSymbNumberBIN() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Result.AddAlpha("0")
            Result.AddAlpha("1")
            Return Result
        End Function

        Public Shared Function GetSymbNumberOCT() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Result.AddAlpha("0")
            Result.AddAlpha("1")
            Result.AddAlpha("2")
            Result.AddAlpha("3")
            Result.AddAlpha("4")
            Result.AddAlpha("5")
            Result.AddAlpha("6")
            Result.AddAlpha("7")
            Return Result
        End Function

        Public Shared Function GetSymbNumberDEC() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Result.AddAlpha("0")
            Result.AddAlpha("1")
            Result.AddAlpha("2")
            Result.AddAlpha("3")
            Result.AddAlpha("4")
            Result.AddAlpha("5")
            Result.AddAlpha("6")
            Result.AddAlpha("7")
            Result.AddAlpha("8")
            Result.AddAlpha("9")
            Return Result
        End Function

        Public Shared Function GetSymbNumberHEX() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Result.AddAlpha("0")
            Result.AddAlpha("1")
            Result.AddAlpha("2")
            Result.AddAlpha("3")
            Result.AddAlpha("4")
            Result.AddAlpha("5")
            Result.AddAlpha("6")
            Result.AddAlpha("7")
            Result.AddAlpha("8")
            Result.AddAlpha("9")
            Result.AddAlpha("A")
            Result.AddAlpha("B")
            Result.AddAlpha("C")
            Result.AddAlpha("D")
            Result.AddAlpha("E")
            Result.AddAlpha("F")
            Return Result
        End Function

        ''' <summary>
        ''' Adds the characters with codes 0 through 128, one symbol each, giving base 129 with the
        ''' code-0 character as zero.
        ''' </summary>
        Public Shared Function GetSymbNumberASCII() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Dim c As Char
            Dim i As Byte = 0
            Do
                c = Convert.ToChar(i)
                Result.AddAlpha(c)
                i = i + 1
            Loop While i <= 128
            Return Result
        End Function

        Public Shared Function GetSymbNumberLETTERS() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Dim cString As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
            For j As Integer = 0 To cString.Length - 1
                Result.AddAlpha(cString.Substring(j, 1))
            Next
            Return Result
        End Function

        Public Shared Function GetSymbNumberLETTERSandNUMBERS() As clsSymbNumber
            Dim Result As New clsSymbNumber
            Dim cString As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
            For j As Integer = 0 To cString.Length - 1
                Result.AddAlpha(cString.Substring(j, 1))
            Next
            Return Result
        End Function

        Public Shared Function GetSymbNumberFREE(ByVal cAlphaString As String) As clsSymbNumber
            Dim Result As New clsSymbNumber
            For j As Integer = 0 To cAlphaString.Length - 1
                Result.AddAlpha(cAlphaString.Substring(j, 1))
            Next
            Return Result
        End Function


        ''' <summary>
        ''' Returns the symbol at a position, or an empty string for a position outside the
        ''' alphabet.
        ''' </summary>
        Public Function GetPosValue(ByVal nPos As Long) As String
            Dim Result As String = ""
            If oAlpha.Contains(nPos) Then
                Result = oAlpha(nPos)
            End If
            Return Result
        End Function

        ''' <summary>
        ''' Divides nComb repeatedly by the base, prepending the remainder's symbol each time, then
        ''' prepends the final quotient below the base as the leading symbol, and left-pads with
        ''' Zero to nWid. In hex, 255 gives remainder 15 ("F") and quotient 15, so the result is
        ''' "FF". In binary, 6 gives "110", which width 4 pads to "0110". Results longer than nWid
        ''' are not truncated, and a negative nComb fails in the conversion to ULong.
        ''' </summary>
        Public Function GetValue(ByVal nComb As Long, ByVal nWid As Integer) As String

            Dim Result As String = ""

            If nComb = 0 Then
                'primo valore che da sempre lo 0 sia in DEC che in BINARIO
                Result = cZero
            Else

                Dim nBase As ULong = ULong.Parse(oAlpha.Count.ToString)
                Dim nVal As ULong = CULng(nComb)

                Dim nInt As ULong = 0
                Dim nDiv As ULong = 0
                Dim nSotro As ULong = 0

                'calcolo le volte esatte
                nInt = nVal \ nBase


                'Scompongoil numero in base + resto e finchè è valido eseguendo i cicli
                While nInt > 0

                    nDiv = nInt * nBase

                    nSotro = nVal - nDiv

                    Result = GetPosValue(CLng(nSotro)) & Result

                    nVal = nInt

                    nInt = nVal \ nBase

                End While
                'scompongoe rimangoin mano il dato residuo inferiore della base>0
                'verifico se la divisione è tonda
                Dim nIntDiv As Double = Double.Parse(nVal.ToString) / Double.Parse(nBase.ToString)

                If (nVal \ nBase) <> nIntDiv Then
                    ' applico la scompostinela rimamnenza rispetto alla base
                    nSotro = nVal
                    Result = GetPosValue(CLng(nSotro)) & Result
                Else
                    Result = GetPosValue(0) & Result
                End If

            End If

            'eseguo riempimento a lunghezza fissa
            If nWid > 0 AndAlso Result.Length < nWid Then
                ' PadRight on the one-character Zero builds a run of zeros as long as the missing
                ' width; for "110" at width 5 it adds "00".
                Result = (cZero.PadRight(nWid - Result.Length, cZero)) & Result
            End If

            Return Result

        End Function


        ''' <summary>
        ''' Builds the alphabet from each character of cAlphaString in order.
        ''' </summary>
        Public Shared Function GetList(ByVal cAlphaString As String, ByVal nWid As Integer, ByVal lRepeatSymbol As Boolean, ByVal lFixPositionSymb As Boolean) As SortedList
            Return GetList(New clsSymbNumber(cAlphaString), nWid, lRepeatSymbol, lFixPositionSymb)
        End Function

        ''' <summary>
        ''' Converts every value from 0 to base^nWid - 1 at width nWid and keeps the survivors in
        ''' order, under consecutive keys from 0. With alphabet ABC and width 2, the nine strings
        ''' are AA, AB, AC, BA, BB, BC, CA, CB and CC. With lRepeatSymbol False, AA, BB and CC are
        ''' removed. With lFixPositionSymb True as well, BA, CA and CB are also removed because AB,
        ''' AC and BC already hold the same symbols, leaving AB, AC and BC.
        ''' </summary>
        Public Shared Function GetList(ByVal oSymbNumber As clsSymbNumber, ByVal nWid As Integer, ByVal lRepeatSymbol As Boolean, ByVal lFixPositionSymb As Boolean) As SortedList

            Dim oList As New SortedList

            ' Math.Pow works in Double; two symbols at width 3 give 7, so eight values are
            ' produced.
            Dim nMax As Long = CLng(Math.Pow(oSymbNumber.Alpha.Count, nWid) - 1)
            Dim nIndex As Long = 0

            For j As Long = 0 To nMax

                Dim cVal As String = oSymbNumber.GetValue(j, nWid)

                ' The repeat filter is skipped for widths of 0 or 1.
                If lRepeatSymbol OrElse nWid <= 1 OrElse (Not CheckRepeat(cVal)) Then

                    If Not lFixPositionSymb OrElse (Not CheckRepeatFixPosition(nIndex, cVal, oList)) Then

                        oList.Add(nIndex, cVal)
                        nIndex += 1

                    End If

                End If

            Next

            'torno  il risuldo
            Return oList
        End Function

        ''' <summary>
        ''' Returns True when any single-character symbol occurs again later in the string: "ABA" is
        ''' True at its first A, and "ABC" is False. Strings of length 0 or 1 are False.
        ''' </summary>
        Public Shared Function CheckRepeat(ByVal cValue As String) As Boolean
            Dim Result As Boolean = False
            If cValue.Length > 1 Then
                Dim nTot As Integer = cValue.Length
                For j As Integer = 1 To nTot
                    Dim cSymb As String = cValue.Substring(j - 1, 1)
                    If j < nTot AndAlso cValue.Substring(j).Contains(cSymb) Then
                        Result = True
                        Exit For
                    End If
                Next
            End If
            Return Result
        End Function


        ''' <summary>
        ''' Returns True when an earlier entry of oList, different from cValue, contains every
        ''' character of cValue, as "BA" does against an earlier "AB". Character counts are not
        ''' compared, so with repeats allowed "BB" matches an earlier "AB".
        ''' </summary>
        Public Shared Function CheckRepeatFixPosition(ByVal nIndex As Long, ByVal cValue As String, ByVal oList As SortedList)
            Dim Result As Boolean = False

            Dim nLen As Integer = cValue.Length


            For Each oItem As DictionaryEntry In oList

                Dim nKey As Long = oItem.Key
                Dim cVal As String = oItem.Value

                If cValue <> cVal AndAlso nKey < nIndex Then

                    'faccio conteggio di ogni singolastringa
                    Dim conta As Integer = 0
                    ' Counting stops at the first character that is not found, so conta reaches
                    ' nLen only when all of them are present.
                    For j As Integer = 1 To nLen
                        If cVal.Contains(cValue.Substring(j - 1, 1)) Then
                            conta = conta + 1
                        Else
                            Exit For
                        End If
                    Next

                    If conta = nLen Then
                        Result = True
                        Exit For
                    End If

                End If

            Next

            Return Result

        End Function

    End Class


End Namespace
