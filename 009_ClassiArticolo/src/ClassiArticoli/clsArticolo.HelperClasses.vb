' Process-wide helpers for clsArticolo: a record for one stock movement, an EAN-13 check digit
' calculation, and classes that cannot be instantiated and only hold shared state. Each flag class
' keeps one Boolean that is written under its own lock and read without one. clsOptimizeArticoli
' also keeps a shared cache of clsArticolo instances keyed by IdArticolo, filled by AddArticolo,
' read by GetArticolo and emptied by Reset.
Imports System.Data.SqlClient

Imports Microsoft.VisualBasic

Imports System.Math
Imports ClassiArticolo.ClassiArticoli.clsArticolo.clsFatturazione


Namespace ClassiArticoli

    Partial Public Class clsArticolo

#Region "Classe clsMovimentoGiacenza"

        ''' <summary>
        ''' Holds one movement: its id and the id of the movement before it, with type, quantity and
        ''' unit of measure data. The constructor sets only the two ids, so the other fields keep
        ''' their zero or empty defaults until assigned.
        ''' </summary>
        Private Class clsMovimentoGiacenza
            Public IdMov As Long = 0
            Public IdMovPrec As Long = 0
            Public Tipo As String = ""
            Public Qta As Decimal = 0
            Public IdUdm As Long = 0
            Public ScalaUdm As Long = 0
            Public Sub New(ByVal IdMov As Long, ByVal IdMovPrec As Long)
                Me.IdMov = IdMov
                Me.IdMovPrec = IdMovPrec
            End Sub
        End Class

#End Region

#Region " CheckSumEAN13 "
        ''' <summary>
        ''' Digits are weighted from the leftmost digit of the decimal text, zero-padded on the left
        ''' to 12 digits, 1 at odd positions and 3 at even ones. Example: 400638133393 gives
        ''' 20 + 23*3 = 89, so the check digit is 1.
        ''' </summary>
        Public Shared Function CheckSumEAN13(ByVal nContatore As Long) As Byte

            ' PadLeft does not shorten longer values, so every digit of a number over 12 digits is
            ' still weighted.
            Dim sContatore As String = nContatore.ToString.Trim().PadLeft(12, "0"c)
            Dim nTemp As Byte = 0
            ' For 12 digits the largest sum is 6*9 + 6*27 = 216, which fits in a Byte.
            Dim nSomma As Byte = 0

            For nC As Byte = 1 To sContatore.Length
                nTemp = Convert.ToByte(sContatore.Substring(nC - 1, 1))
                If (nC Mod 2 = 0) Then
                    nSomma += (nTemp * 3)
                Else
                    nSomma += (nTemp)
                End If
            Next
            ' Mod binds tighter than the subtraction, so this is 10 - (sum Mod 10); the outer Mod
            ' turns a sum ending in 0 into check digit 0 instead of 10.
            CheckSumEAN13 = (10 - nSomma Mod 10) Mod 10
        End Function
#End Region

    End Class

    Public Class clsLoadArticoloImage

        ''' <summary>
        ''' Defaults to True, while the other flags here default to False.
        ''' </summary>
        Private Shared lLoadArticoloImage As Boolean = True
        Private Shared oSyncLock As New Object

        ''' <summary>
        ''' The private constructor leaves only the shared members usable.
        ''' </summary>
        Private Sub New()

        End Sub

        Public Shared Property LoadArticoloImage() As Boolean
            Get
                Return lLoadArticoloImage
            End Get
            Set(ByVal Value As Boolean)
                SyncLock oSyncLock
                    lLoadArticoloImage = Value
                End SyncLock
            End Set
        End Property

    End Class

    Public Class clsLoadArticoloListinoArchive

        Private Shared lLoadArticoloListinoArchive As Boolean = False
        Private Shared oSyncLock As New Object

        Private Sub New()

        End Sub

        Public Shared Property LoadArticoloListinoArchive() As Boolean
            Get
                Return lLoadArticoloListinoArchive
            End Get
            Set(ByVal Value As Boolean)
                SyncLock oSyncLock
                    lLoadArticoloListinoArchive = Value
                End SyncLock
            End Set
        End Property

    End Class

    Public Class clsEditingArticolo

        Private Shared lEditingArticolo As Boolean = False
        Private Shared oSyncLock As New Object

        Private Sub New()

        End Sub

        Public Shared Property EditingArticolo() As Boolean
            Get
                Return lEditingArticolo
            End Get
            Set(ByVal Value As Boolean)
                SyncLock oSyncLock
                    lEditingArticolo = Value
                End SyncLock
            End Set
        End Property

    End Class

    Public Class clsOptimizeArticoli

        Private Shared lOptimizeArticoli As Boolean = False
        Private Shared oSyncLock As New Object
        Private Shared oSyncLockCollection As New Object
        Private Shared oCollection As New SortedList

        Private Sub New()

        End Sub

        Public Shared Property OptimizeArticoli() As Boolean
            Get
                Return lOptimizeArticoli
            End Get
            Set(ByVal Value As Boolean)
                SyncLock oSyncLock
                    lOptimizeArticoli = Value
                End SyncLock
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when no instance with that id has been cached.
        ''' </summary>
        Public Shared Function GetArticolo(ByVal IdArticolo As Long) As clsArticolo
            Dim oResult As clsArticolo = Nothing

            SyncLock (oSyncLockCollection)
                If oCollection.ContainsKey(IdArticolo) Then _
                    oResult = oCollection.GetByIndex(oCollection.IndexOfKey(IdArticolo))
            End SyncLock

            Return oResult
        End Function

        ''' <summary>
        ''' A second instance with an id already present is ignored, so the first one added stays
        ''' cached until Reset.
        ''' </summary>
        Public Shared Sub AddArticolo(ByVal Articolo As clsArticolo)
            SyncLock (oSyncLockCollection)
                If Not oCollection.ContainsKey(Articolo.IdArticolo) Then _
                    oCollection.Add(Articolo.IdArticolo, Articolo)
            End SyncLock
        End Sub

        Public Shared Sub Reset()
            SyncLock (oSyncLockCollection)
                oCollection.Clear()
                ' Runs while the cache lock is held, so GetArticolo and AddArticolo calls wait
                ' until the collection finishes.
                System.GC.Collect()
            End SyncLock
        End Sub

    End Class

End Namespace
