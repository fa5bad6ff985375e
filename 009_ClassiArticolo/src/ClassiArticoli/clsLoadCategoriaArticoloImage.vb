' Caches category images for the whole process, keyed by category id, and stores each image with
' the update timestamp it was loaded for. GetBufferedImages returns an image only when the
' caller's timestamp matches the stored one, and it evicts a stale entry so the caller reloads the
' image and stores it again with SetBufferedImages. Both methods and the flag setter take the same
' shared lock.
Imports System.Drawing

Namespace ClassiArticoli
Public Class clsLoadCategoriaArticoloImage
    Private Shared lLoadCategoriaArticoloImage As Boolean = True
    Private Shared oSyncLock As New Object
    Private Shared oBufferedImages As New Dictionary(Of Long, KeyValuePair(Of DateTime, Drawing.Image))

    Private Sub New()
    End Sub

    Public Shared Property LoadCategoriaArticoloImage() As Boolean
        Get
            Return lLoadCategoriaArticoloImage
        End Get
        Set(value As Boolean)
            SyncLock oSyncLock
                lLoadCategoriaArticoloImage = value
            End SyncLock
        End Set
    End Property

    Public Shared Function GetBufferedImages(ByVal IdCategoria As Long, ByVal DataAgg As DateTime) As Image
        Dim oImage As Image = Nothing

        SyncLock oSyncLock
        If oBufferedImages.ContainsKey(IdCategoria) Then
            ' The match is exact DateTime equality, so any difference in DataAgg discards the
            ' entry and the method returns Nothing.
            If oBufferedImages(IdCategoria).Key = DataAgg Then
                oImage = oBufferedImages(IdCategoria).Value
            Else
                oBufferedImages.Remove(IdCategoria)
            End If
        End If
        End SyncLock

        Return oImage
    End Function

    Public Shared Sub SetBufferedImages(ByVal IdCategoria As Long, ByVal DataAgg As DateTime, ByVal oImage As Image)
        SyncLock oSyncLock
        ' Removing first lets a second store for the same id replace the entry, because
        ' Dictionary.Add throws on an existing key.
        If oBufferedImages.ContainsKey(IdCategoria) Then
            oBufferedImages.Remove(IdCategoria)
        End If

        oBufferedImages.Add(IdCategoria, New KeyValuePair(Of DateTime, Image)(DataAgg, oImage))
        End SyncLock
    End Sub

End Class
End Namespace
