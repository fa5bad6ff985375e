' Reads a whole stream into a byte buffer and plays it as an in-memory sound through the Windows
' PlaySound call, either through an instance or through a shared one-shot helper.
Imports System.IO
Imports System.Reflection
Module mdlArticoliSound
   Public Class clsArticoliSound
      Dim m_soundBytes() As Byte
#Region "ingresso e uscita"
      Public Sub New(ByVal oMusic As Stream)
         Try
            ' ReDim takes an upper bound, so a 100-byte stream yields 101 elements, and Read fills
            ' the first 100.
            ReDim m_soundBytes(oMusic.Length)
            oMusic.Read(m_soundBytes, 0, CInt(Fix(oMusic.Length)))
         Catch ex As Exception

         End Try
      End Sub

      Public Sub Dispose()
         ' Leaves a one-element buffer, dropping the sound data.
         ReDim m_soundBytes(0)
         MyBase.Finalize()
      End Sub
#End Region
      
      Declare Auto Function PlaySound Lib "winmm.dll" (ByVal name() As Byte, ByVal hmod As Integer, ByVal flags As Integer) As Integer
      Public Const SND_SYNC = &H0
      Public Const SND_ASYNC = &H1
      Public Const SND_MEMORY = &H4

      Public Sub Play()
         Try
            ' Only SND_MEMORY is passed, so playback is synchronous and Play returns when the
            ' sound ends.
            PlaySound(m_soundBytes, CInt(IntPtr.Zero), Fix(SND_MEMORY))
         Catch ex As Exception

         End Try
      End Sub

      Public Shared Sub SharedPlay(ByVal oMusic As Stream)
         Try
            Dim oSound As New clsArticoliSound(oMusic)
            oSound.Play()
         Catch ex As Exception

         End Try
      End Sub

   End Class

End Module
