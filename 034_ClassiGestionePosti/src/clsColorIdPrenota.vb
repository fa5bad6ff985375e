' Gives each booking id a display colour that stays fixed for the life of the process, with a
' shared lock around the lookup and the palette. Colours are popped from a stack of KnownColor
' values that is rebuilt whenever it runs empty. Ids are never removed, so the table only grows.
Imports System.Drawing

Public Class clsColorIdPrenota

   Shared oLock As New Object
   Shared oColorsIdPrenota As New SortedList
   Shared oPalette As New Stack
   Private Sub New()
   End Sub
   Public Shared Function GetColor(ByVal IdPrenota As Long) As Color
      SyncLock oLock
         ' A new id consumes one palette colour; once the stack is exhausted and refilled, later
         ' ids reuse colours already given out.
         If Not oColorsIdPrenota.Contains(IdPrenota) Then
            Dim oColor As Color
            oColor = Color.FromKnownColor(GetNextColor)
            oColorsIdPrenota.Add(IdPrenota, oColor)
            Return oColor
         Else
            Return CType(oColorsIdPrenota.GetByIndex(oColorsIdPrenota.IndexOfKey(IdPrenota)), Color)
         End If
      End SyncLock
   End Function

   Private Shared Function GetNextColor() As KnownColor
      If oPalette.Count = 0 Then
         Dim nMin As KnownColor
         Dim nMax As KnownColor
         For Each nColor As KnownColor In System.Enum.GetValues(GetType(KnownColor))
            ' Zero serves as "none found", because KnownColor has no member with that value; after
            ' every colour is on the stack, nothing more is pushed.
            nMin = 0
            nMax = 0
            For Each nColorTest As KnownColor In System.Enum.GetValues(GetType(KnownColor))
               If Not oPalette.Contains(nColorTest) Then
                  If nMin = 0 Then
                     nMin = nColorTest
                  ElseIf Color.FromKnownColor(nColorTest).ToArgb < Color.FromKnownColor(nMin).ToArgb Then
                     nMin = nColorTest
                  End If
                  If nMax = 0 Then
                     nMax = nColorTest
                  ElseIf Color.FromKnownColor(nColorTest).ToArgb > Color.FromKnownColor(nMax).ToArgb Then
                     nMax = nColorTest
                  End If
               End If
            Next
            If nMin <> 0 Then
               ' Each pass pushes the lowest and the highest ARGB value not yet stacked, so the
               ' stack fills from both extremes inward. Pop then hands out the colours nearest the
               ' middle first.
               oPalette.Push(nMin)
            End If
            If nMax <> 0 Then
               oPalette.Push(nMax)
            End If
         Next
      End If
      Return CType(oPalette.Pop, KnownColor)
   End Function

End Class
