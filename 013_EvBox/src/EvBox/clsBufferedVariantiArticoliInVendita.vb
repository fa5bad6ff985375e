' Process-wide caches keyed by article id, shared by the background preload and the variant
' buttons. They hold the article object, its image, its computed button size, whether a variant is
' sellable, and whether the article has a current price list. Every method except GetSizeArticolo
' works under oLockLists, and each cache is filled on first request and then answered from memory
' until ResetBuffers replaces all five lists.
Imports Priradex.Data

Namespace EvBox
Public Class clsBufferedVariantiArticoliInVendita


    ''' <summary>
    ''' Within this file ListArt, ListImg and ListSize always receive the same keys together, so the
    ''' index of a key in ListArt also locates that article's image in ListImg.
    ''' </summary>
    Public Shared ListArt As New SortedList
    Public Shared ListImg As New SortedList
    Public Shared ListSize As New SortedList
    Public Shared ListVariantiEnabled As New SortedList
    Public Shared ListArtListinoValid As New SortedList


    Private Shared oLockLists As New Object

    ''' <summary>
    ''' On a miss it builds the article from the connection, loads its variant image and computes
    ''' its button size, then caches all three. On a hit it returns the cached article. Image is
    ''' cleared first, so it always reflects this call's result.
    ''' </summary>
    Public Shared Function GetArticolo(ByVal IdArticolo As Long, ByVal Connection As IConnection, ByRef Image As Image) As ClassiArticolo.ClassiArticoli.clsArticolo
        Dim oArt As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        SyncLock oLockLists
            Image = Nothing
            If ListArt.Contains(IdArticolo) Then
                Dim nIndex As Integer = ListArt.IndexOfKey(IdArticolo)
                oArt = ListArt.GetByIndex(nIndex)
                Image = ListImg.GetByIndex(nIndex)
            Else
                oArt = New ClassiArticolo.ClassiArticoli.clsArticolo(IdArticolo, Connection)
                Dim nImage As Image = oArt.GetImageArticoloPerVarinate
                Dim nSize As Size = CalcSize(oArt.Descr, nImage)
                ListArt.Add(IdArticolo, oArt)
                ListImg.Add(IdArticolo, nImage)
                ListSize.Add(IdArticolo, nSize)
            End If
        End SyncLock
        Return oArt
    End Function

    Public Shared Function GetSizeArticolo(ByVal IdArticolo As Long) As Size
        ' Falls back to 128x128 when GetArticolo has not yet cached a size for this id.
        Dim oSize As New Size(128, 128)
        If ListSize.Contains(IdArticolo) Then
            Dim nIndex As Integer = ListSize.IndexOfKey(IdArticolo)
            oSize = ListSize.GetByIndex(nIndex)
        End If
        Return oSize
    End Function
    ''' <summary>
    ''' The result is the larger of text and image in each dimension, capped at 600 wide and 200
    ''' high. Example: text 180x30 and image 300x90 give image 128x90 and result 180x90. Any
    ''' exception yields 128x128.
    ''' </summary>
    Public Shared Function CalcSize(ByVal Text As String, ByVal Image As Image) As Size
        Dim oSize As New Size(128, 128)
        Try
            ' Built with no article only to obtain the button's font, so measurement matches what
            ' the button paints.
            Dim oButVariantiRigaVendita As New clsButtonVariantiRigaVendita(Nothing, Image)
            Dim oSizeText As Size = TextRenderer.MeasureText(Text, oButVariantiRigaVendita.Font, New Size(200, 128), TextFormatFlags.Bottom)
            Dim oSizeImage As New Size(0, 0)
            If Not Image Is Nothing Then
                oSizeImage = New Size(Math.Min(Image.Width, 128), Math.Min(Image.Height, 128))
            Else
                ' With no image, 128x128 is reserved, so the result is never smaller than that.
                oSizeImage = New Size(128, 128)
            End If
            Dim nWidth As Single = Math.Min(Math.Max(oSizeText.Width, oSizeImage.Width), 600)
            Dim nHeight As Single = Math.Min(Math.Max(oSizeText.Height, oSizeImage.Height), 200)
            Dim oSizeCalc As New Size(nWidth, nHeight)
            oSize = oSizeCalc
        Catch ex As Exception

        End Try

        Return oSize
    End Function

    ''' <summary>
    ''' Valid when the query finds a row for this id with idstato and vendibile both 0.
    ''' </summary>
    Public Shared Function VarianteValida(ByVal IdVariante As Long, ByVal Connection As Priradex.Data.IConnection) As Boolean
        Dim lValid As Boolean = True
        SyncLock oLockLists
        If Not ListVariantiEnabled.ContainsKey(IdVariante) Then
            Try
                Dim sSql As String
                sSql = "select idarticolo from articoli where idstato = 0 and vendibile = 0 and idarticolo = :pIDARTICOLO"
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql, New clsParameters(":pIDARTICOLO", IdVariante))
                lValid = Not oRs.EOF
                oRs.Close()
                oRs = Nothing
            Catch ex As Exception
                ' This fallback result is cached like any other and stays until ResetBuffers.
                lValid = True 'forzo a video nel caso di connessione persa
            End Try
            ListVariantiEnabled.Add(IdVariante, lValid)
        Else
            lValid = ListVariantiEnabled(IdVariante)
        End If
        End SyncLock
        Return lValid
    End Function

    Public Shared Function VarianteListinoValido(ByVal oVarianteArt As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento) As Boolean
        Dim lValid As Boolean = True
        SyncLock oLockLists
        ' Keyed only by article id, so the first document checked decides the cached result for
        ' every later document.
        If Not ListArtListinoValid.ContainsKey(oVarianteArt.IdArticolo) Then
            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Nothing
            Try

                'Eseguo il controllo sulla validita del listino
                If oDocumento.TipiListinoDefault.Count = 0 Then
                    oListino = oVarianteArt.GetCurrentListino(oDocumento.Destinatario.TipoListino.IdTipoListino, oDocumento.Valuta.IdValuta, oDocumento.DataIns)
                Else
                    ' The document's default price-list types are tried in order, and the first
                    ' one with a current list wins. If none has one, the recipient's list type is
                    ' used, always with the document's currency and DataIns.
                    For Each nTipoListinoDefault As Long In oDocumento.TipiListinoDefault
                        oListino = oVarianteArt.GetCurrentListino(nTipoListinoDefault, oDocumento.Valuta.IdValuta, oDocumento.DataIns)
                        If Not oListino Is Nothing Then Exit For
                    Next
                    If oListino Is Nothing Then
                        oListino = oVarianteArt.GetCurrentListino(oDocumento.Destinatario.TipoListino.IdTipoListino, oDocumento.Valuta.IdValuta, oDocumento.DataIns)
                    End If
                End If

                lValid = Not oListino Is Nothing
                If Not lValid Then
                    lValid = False
                End If

            Catch ex As Exception
                lValid = True 'forzo a video nel caso di connessione persa
            End Try
            ListArtListinoValid.Add(oVarianteArt.IdArticolo, lValid)
        Else
            lValid = ListArtListinoValid(oVarianteArt.IdArticolo)
        End If
        End SyncLock
        Return lValid
    End Function

    Public Shared Sub ResetBuffers()
        ' New lists are assigned instead of clearing the old ones; readers inside the lock always
        ' see a consistent set.
        SyncLock oLockLists
            ListArt = New SortedList
            ListImg = New SortedList
            ListSize = New SortedList
            ListVariantiEnabled = New SortedList
            ListArtListinoValid = New SortedList
        End SyncLock
    End Sub

End Class
End Namespace
