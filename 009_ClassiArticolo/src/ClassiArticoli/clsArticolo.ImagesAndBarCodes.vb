' Stores and reads three kinds of article data through the shared IConnection: sale protection
' rows in ARTICOLI_PROTETTI_VENDITE, article and variant images kept as database blobs with a file
' cache in the temp folder beside the executable, and barcodes built from per-prefix counters in
' BARCODE_CONTATORI. Image reads try a cache file first, fall back to the database, then write the
' file back. The shared flag lCanCacheImages turns that cache off. Cache invalidation runs through
' POSTAZIONI_DELETE_CACHE: SetClearCacheImages flags every workstation, and CheckClearCacheImages
' consumes the current workstation's flag and calls ClearCacheImages. Failures are caught and
' turned into default results (True, Nothing, False or an empty string) rather than raised.
Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices
Imports System.Text
Imports ClassiArticolo.ClassiArticoli.clsArticolo.enumStatusGiacenza
Imports Newtonsoft.Json
Imports Priradex.Data

Namespace ClassiArticoli
Partial Public Class clsArticolo


#Region " Constants "

#End Region 'Constants

#Region " Functions "

    ''' <summary>
    ''' Returns True when there is no protection row for this article and operator in the current
    ''' 06:00-to-06:00 window that is linked to a sale whose IDSTATO is 0, and False when one
    ''' exists. lRet starts True and the catch leaves it unchanged, so a failed query also yields
    ''' True. With no As clause, the Boolean comes back typed as Object.
    ''' </summary>
    Public Shared Function CheckArticoloProtettoVendite(ByVal IdArticolo As Long, ByVal IdOperatore As Long, ByVal Connection As IConnection)
        Dim lRet As Boolean = True
        Try
            Dim sSQL As New StringBuilder
            sSQL.Append("select ")
            sSQL.Append(" V.IDVEND ")
            sSQL.Append(" from ")
            sSQL.Append(" ARTICOLI_PROTETTI_VENDITE AP, ")
            sSQL.Append(" V_VENDITE V,")
            sSQL.Append(" (")
            sSQL.Append(" select ")
            ' decode compares greatest(today 06:00, now) with now. At or after 06:00 the window
            ' runs from today 06:00 to tomorrow 06:00; before 06:00 it runs from yesterday 06:00
            ' to today 06:00. For example, at 03:00 it counts rows inserted since 06:00 of the
            ' previous day.
            sSQL.Append(" decode(greatest(trunc(sysdate)+(6/24), sysdate), sysdate, trunc(sysdate)+(6/24), trunc(sysdate-1)+(6/24)) as data_inizio,")
            sSQL.Append(" decode(greatest(trunc(sysdate)+(6/24), sysdate), sysdate, trunc(sysdate+1)+(6/24), trunc(sysdate)+(6/24)) as data_fine")
            sSQL.Append(" from ")
            sSQL.Append(" dual")
            sSQL.Append(" ) S ")
            sSQL.Append(" where ")
            sSQL.Append(" V.IDSTATO = 0 ")
            sSQL.Append(" and ")
            sSQL.Append(" AP.IDVEND = V.IDVEND")
            sSQL.Append(" and")
            sSQL.Append(" AP.DATA_INS >= S.DATA_INIZIO")
            sSQL.Append(" and")
            sSQL.Append(" AP.DATA_INS <= S.DATA_FINE")
            sSQL.Append(" and")
            sSQL.Append(" AP.IDARTICOLO = :pIDARTICOLO")
            sSQL.Append(" AND")
            sSQL.Append(" AP.IDOPERATORE = :pIDOPERATORE")

            Dim params As New clsParameters
            params.Add(":pIDARTICOLO", IdArticolo)
            params.Add(":pIDOPERATORE", IdOperatore)

            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, params)
            ' EOF means no row matched, which is what the True result stands for.
            lRet = oRs.EOF
            oRs.Close()
        Catch ex As Exception
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Inserts a protection row, stamped with the database's sysdate, only when no row exists yet
    ''' for IdVend, so repeated calls for the same sale add nothing. That DATA_INS is what
    ''' CheckArticoloProtettoVendite compares against its window. lRet is never changed, so the
    ''' result is True in every case, including when the select or insert throws.
    ''' </summary>
    Public Shared Function InsertArticoloProtettoVendite(ByVal IdArticolo As Long, ByVal IdOperatore As Long, ByVal IdVend As Long, ByVal Connection As IConnection)
        Dim lRet As Boolean = True
        Try
            Dim sSQL As String = ""
            Dim Params As clsParameters = Nothing
            Dim oRs As IRecordSet = Nothing
            'verifico se il preventivo è gia r3servato
            Params = New clsParameters
            Params.Add(":pIDVEND", IdVend)
            sSQL = "select * from ARTICOLI_PROTETTI_VENDITE where IDVEND = :pIDVEND"
            oRs = Connection.ExecuteQuery(sSQL, Params)
            Dim lEOF As Boolean = oRs.EOF
            oRs.Close()
            If lEOF = True Then
                Params = New clsParameters
                Params.Add(":pIDARTICOLO", IdArticolo)
                Params.Add(":pIDOPERATORE", IdOperatore)
                Params.Add(":pIDVEND", IdVend)
                sSQL = "insert into ARTICOLI_PROTETTI_VENDITE (IDARTICOLO, IDOPERATORE, DATA_INS, IDVEND) values (:pIDARTICOLO, :pIDOPERATORE, sysdate, :pIDVEND)"
                Connection.ExecuteNonQuery(sSQL, Params, False)
            End If
        Catch ex As Exception
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Removes every protection row of the sale IdVendPrec; IdArticolo and IdOperatore take no part
    ''' in the condition. The result is True even when the delete throws.
    ''' </summary>
    Public Shared Function DeleteArticoloProtettoVendite(ByVal IdArticolo As Long, ByVal IdOperatore As Long, ByVal IdVendPrec As Long, ByVal Connection As IConnection)
        Dim lRet As Boolean = True
        Try
            Dim sSQL As String = ""
            Dim Params As clsParameters = Nothing

            Params = New clsParameters
            Params.Add(":pIDVEND", IdVendPrec)
            sSQL = "delete from ARTICOLI_PROTETTI_VENDITE where IDVEND = :pIDVEND"
            Connection.ExecuteNonQuery(sSQL, Params, False)
        Catch ex As Exception
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Finds the current workstation by matching the machine name, trimmed and upper-cased, against
    ''' POSTAZIONI.STRINGID, then passes its id to the other overload. No matching row or a null id
    ''' means nothing is cleared.
    ''' </summary>
    Public Shared Sub CheckClearCacheImages(ByVal Connection As IConnection)
        Try
            Dim IdPostazione As Object = Environment.MachineName.Trim.ToUpper()
            Dim sSQL As String = "SELECT IDPOSTAZIONE FROM POSTAZIONI WHERE STRINGID = :pSTRINGID"
            Dim RS As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pSTRINGID", IdPostazione))
            If RS.EOF = False Then
                If RS.Fields("idpostazione").IsNull = False Then
                    CheckClearCacheImages(Connection, CType(RS.Fields("idpostazione").Value, Long))
                End If
            End If
            RS.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Consumes a one-time clear request. If POSTAZIONI_DELETE_CACHE exists and holds a row for
    ''' this workstation, the local image cache is emptied. The USER_TABLES lookup only finds the
    ''' table in the connected user's own schema. It runs first because the table is created only by
    ''' SetClearCacheImages.
    ''' </summary>
    Public Shared Sub CheckClearCacheImages(ByVal Connection As IConnection, ByVal IdPostazione As Long)
        Try
            Dim bToClear As Boolean = False
            Dim bTableExists As Boolean = False

            Dim sSQL As String = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'POSTAZIONI_DELETE_CACHE'"
            Dim RS As IRecordSet = Connection.ExecuteQuery(sSQL)
            bTableExists = RS.EOF = False
            RS.Close()
            If bTableExists = True Then
                sSQL = "SELECT IDPOSTAZIONE FROM POSTAZIONI_DELETE_CACHE WHERE IDPOSTAZIONE = :pIDPOSTAZIONE"
                RS = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDPOSTAZIONE", IdPostazione))
                bToClear = RS.EOF = False
                RS.Close()
                ' The flag row is deleted before the files are cleared, so each request fires
                ' once. This delete also runs when no row matched, which changes nothing. If it
                ' throws, the catch skips ClearCacheImages.
                sSQL = "DELETE FROM POSTAZIONI_DELETE_CACHE WHERE IDPOSTAZIONE = :pIDPOSTAZIONE"
                Connection.ExecuteNonQuery(sSQL, New clsParameters(":pIDPOSTAZIONE", IdPostazione), False)
            End If
            If bToClear = True Then
                ClearCacheImages()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Flags every workstation for a cache clear. It creates POSTAZIONI_DELETE_CACHE on first use,
    ''' then, in one transaction, replaces its contents with one row per POSTAZIONI id. Each station
    ''' then empties its cache on its next CheckClearCacheImages. If the delete or insert fails, the
    ''' rollback leaves the previous flags in place.
    ''' </summary>
    Public Shared Sub SetClearCacheImages(ByVal Connection As IConnection)
        Try
            Dim sSQL As String = ""
            sSQL = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'POSTAZIONI_DELETE_CACHE'"
            Dim RS As IRecordSet = Connection.ExecuteQuery(sSQL)
            If RS.EOF = True Then
                sSQL = "CREATE TABLE POSTAZIONI_DELETE_CACHE (IDPOSTAZIONE NUMBER NOT NULL, DATA_INS DATE DEFAULT SYSDATE NOT NULL)"
                ' CREATE TABLE is DDL and commits implicitly in Oracle; running it before
                ' BeginTransaction keeps that commit out of the DELETE/INSERT pair below.
                Connection.ExecuteNonQuery(sSQL, False)
            End If
            RS.Close()
            Connection.BeginTransaction()
            Try
                Connection.ExecuteNonQuery("DELETE FROM POSTAZIONI_DELETE_CACHE", False)
                Connection.ExecuteNonQuery("INSERT INTO POSTAZIONI_DELETE_CACHE (IDPOSTAZIONE) SELECT IDPOSTAZIONE FROM POSTAZIONI", False)
                Connection.EndTransaction()
            Catch ex As Exception
                Connection.RollBack()
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every file in the temp folder beside the executable, where the image getters write
    ''' their cacheIMG_ files. Each delete has its own Try, so a locked file is skipped without
    ''' stopping the loop. A missing folder makes GetFiles throw, which is swallowed.
    ''' </summary>
    Public Shared Sub ClearCacheImages()
        Try
            Dim DirInfo As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(My.Application.Info.DirectoryPath & "\temp\")
            For Each FileInfo As System.IO.FileInfo In DirInfo.GetFiles()
                Try
                    IO.File.Delete(FileInfo.FullName)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cached read of the article thumbnail, keyed by article id and dDataAggImage. It tries a
    ''' cache file whose name carries that timestamp, then IMMAGINE_SMALL from the database, and
    ''' finally writes what it loaded to the file. Because the timestamp is part of the name, a
    ''' newer update date gives a new name, so an older file is never matched. When lCanCacheImages
    ''' is False or the date is Date.MinValue, the file cache is bypassed entirely.
    ''' </summary>
    Public Shared Function GetImageArticoloStatic(ByVal Connection As IConnection, ByVal IdArticolo As Long, ByVal dDataAggImage As Date) As Image
        Dim oRet As Image = Nothing
        If lCanCacheImages = False OrElse dDataAggImage = Date.MinValue OrElse dDataAggImage = Date.MinValue Then
            oRet = GetImageArticoloStatic(Connection, IdArticolo)
        Else
            Dim sFile As String = ""
            Try
                ' The name is the Prefix of clsCacheImageFileSettings, the id, and the date as a
                ' four-digit year plus two digits each for month, day, hour, minute and second.
                ' The milliseconds follow, padded to at least two digits: 5 ms gives "05" and 250
                ' ms gives "250".
                sFile = String.Format(My.Application.Info.DirectoryPath & "\temp\cacheIMG_ART_{0}_{1}_{2}.jpg",
                                             clsCacheImageFileSettings.Prefix,
                                             IdArticolo.ToString,
                                             dDataAggImage.Year.ToString("0000") & dDataAggImage.Month.ToString("00") & dDataAggImage.Day.ToString("00") & dDataAggImage.Hour.ToString("00") & dDataAggImage.Minute.ToString("00") & dDataAggImage.Second.ToString("00") & dDataAggImage.Millisecond.ToString("00").Replace(",", "."))

                If System.IO.File.Exists(sFile) Then
                    ' Image.FromFile keeps the file locked while the image lives. Cloning and
                    ' disposing the loaded image releases the file, so ClearCacheImages can delete
                    ' it later.
                    Dim ImageFileRet As Image = Image.FromFile(sFile)
                    oRet = ImageFileRet.Clone
                    ImageFileRet.Dispose()
                End If
            Catch ex As Exception
            End Try
            ' Reached on a cache miss or when the file could not be read, since the catch leaves
            ' oRet Nothing. The database is queried only if the connection is open.
            If oRet Is Nothing Then
                Try
                    If Connection.State = ConnectionState.Open Then
                        Dim sSQL As String = "select IMMAGINE_SMALL from immagini_articolo where idarticolo = :pIDARTICOLO"
                        Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDARTICOLO", IdArticolo))
                        If oRs.EOF = False Then
                            If oRs.Fields("immagine_small").IsNull = False Then
                                Dim cBuffer() As Byte 'image buffer
                                cBuffer = CType(oRs.Fields("immagine_small").Value, Byte())
                                If cBuffer.Length > 0 Then  'controllo sull'effettiva esistenza dei dati nell'immagine 
                                    ' The MemoryStream stays undisposed because GDI+ needs the
                                    ' source stream alive for the whole life of an image built
                                    ' with FromStream.
                                    Dim ImageReaded As Image = Image.FromStream(New IO.MemoryStream(cBuffer)) 'recupero l'immagine
                                    oRet = ImageReaded
                                End If
                            End If
                        End If
                        oRs.Close()
                    End If
                Catch ex As Exception
                    oRet = Nothing
                End Try
                ' A clone is saved so the returned image stays separate from the one written to
                ' disk, and the temp folder is created when missing. Any failure here sets the
                ' shared lCanCacheImages to False, so every later cached call in the process goes
                ' straight to the database.
                Try
                    If oRet IsNot Nothing Then
                        Dim fi As New System.IO.FileInfo(sFile)
                        If System.IO.Directory.Exists(fi.DirectoryName) = False Then
                            System.IO.Directory.CreateDirectory(fi.DirectoryName)
                        End If
                        Dim clssalvataggio As Image = CType(oRet.Clone, Image)
                        clssalvataggio.Save(sFile)
                        clssalvataggio.Dispose()
                    End If
                Catch ex As Exception
                    lCanCacheImages = False
                End Try
            End If
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Uncached read of IMMAGINE_SMALL from the first row for the article. Returns Nothing when the
    ''' connection is not open, no row exists, the blob is null or zero-length, or decoding throws.
    ''' </summary>
    Public Shared Function GetImageArticoloStatic(ByVal Connection As IConnection, ByVal IdArticolo As Long) As Image
        Dim oRet As Image = Nothing
        Try
            If Connection.State = ConnectionState.Open Then
                Dim sSQL As String = "select IMMAGINE_SMALL from immagini_articolo where idarticolo = :pIDARTICOLO"
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDARTICOLO", IdArticolo))
                If oRs.EOF = False Then
                    If oRs.Fields("immagine_small").IsNull = False Then
                        Dim cBuffer() As Byte 'image buffer
                        cBuffer = CType(oRs.Fields("immagine_small").Value, Byte())
                        If cBuffer.Length > 0 Then  'controllo sull'effettiva esistenza dei dati nell'immagine 
                            Dim ImageReaded As Image = Image.FromStream(New IO.MemoryStream(cBuffer)) 'recupero l'immagine
                            oRet = ImageReaded
                        End If
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Restituisce l'immagine dell'articolo
    ''' </summary>
    ''' <remarks>Restituisce la mini immagine dell'articolo.</remarks>
    Public Function GetImageArticolo(Optional ByVal ForceLoadImage As Boolean = False, Optional ByVal dDataAggImage As Date = Nothing) As Image
        Dim imgRet As Image = Nothing
        ' Loads only when clsLoadArticoloImage.LoadArticoloImage is on or the caller forces it,
        ' and only with an open connection and a real update date. The default dDataAggImage of
        ' Nothing equals Date.MinValue, so a call without a date yields no image.
        If clsLoadArticoloImage.LoadArticoloImage = True OrElse ForceLoadImage = True Then
            Try
                If Connection.State = ConnectionState.Open AndAlso dDataAggImage <> Date.MinValue Then
                    imgRet = GetImageArticoloStatic(Connection, IdArticolo, dDataAggImage)
                End If
            Catch ex As Exception
                imgRet = Nothing
            End Try
        End If
        ' The result always replaces the Image property, so a call that loads nothing clears it.
        Image = imgRet
        Return imgRet
    End Function

    ''' <summary>
    ''' Same steps as the uncached article read, but on the IMAGE column of immagini_varianti, which
    ''' the save methods fill through GetStreamSmallImageVariante.
    ''' </summary>
    Public Shared Function GetImageArticoloPerVarinateStatic(ByVal Connection As IConnection, ByVal IdArticolo As Long) As Image
        Dim oRet As Image = Nothing
        Try
            If Connection.State = ConnectionState.Open Then
                Dim sSQL As String = "select IMAGE from immagini_varianti where idarticolo = :pIDARTICOLO"
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDARTICOLO", IdArticolo))
                If oRs.EOF = False Then
                    If oRs.Fields("image").IsNull = False Then
                        Dim cBuffer() As Byte 'image buffer
                        cBuffer = CType(oRs.Fields("image").Value, Byte())
                        If cBuffer.Length > 0 Then  'controllo sull'effettiva esistenza dei dati nell'immagine 
                            Dim ImageReaded As Image = Image.FromStream(New IO.MemoryStream(cBuffer)) 'recupero l'immagine
                            oRet = ImageReaded
                        End If
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Cached variant read with the same file, then database, then file steps as the article
    ''' overload. The cacheIMG_VAR_ prefix keeps these files apart from the cacheIMG_ART_ files for
    ''' the same article and date.
    ''' </summary>
    Public Shared Function GetImageArticoloPerVarinateStatic(ByVal Connection As IConnection, ByVal IdArticolo As Long, ByVal dDataAggImage As Date) As Image
        Dim oRet As Image = Nothing
        If lCanCacheImages = False OrElse dDataAggImage = Date.MinValue OrElse dDataAggImage = Date.MinValue Then
            oRet = GetImageArticoloPerVarinateStatic(Connection, IdArticolo)
        Else
            Dim sFile As String = ""
            Try
                sFile = String.Format(My.Application.Info.DirectoryPath & "\temp\cacheIMG_VAR_{0}_{1}_{2}.jpg",
                                             clsCacheImageFileSettings.Prefix,
                                             IdArticolo.ToString,
                                             dDataAggImage.Year.ToString("0000") & dDataAggImage.Month.ToString("00") & dDataAggImage.Day.ToString("00") & dDataAggImage.Hour.ToString("00") & dDataAggImage.Minute.ToString("00") & dDataAggImage.Second.ToString("00") & dDataAggImage.Millisecond.ToString("00").Replace(",", "."))

                If System.IO.File.Exists(sFile) Then
                    Dim ImageFileRet As Image = Image.FromFile(sFile)
                    oRet = ImageFileRet.Clone
                    ImageFileRet.Dispose()
                End If
            Catch ex As Exception
            End Try
            If oRet Is Nothing Then
                Try
                    If Connection.State = ConnectionState.Open Then
                        Dim sSQL As String = "select IMAGE from immagini_varianti where idarticolo = :pIDARTICOLO"
                        Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDARTICOLO", IdArticolo))
                        If oRs.EOF = False Then
                            If oRs.Fields("image").IsNull = False Then
                                Dim cBuffer() As Byte 'image buffer
                                cBuffer = CType(oRs.Fields("image").Value, Byte())
                                If cBuffer.Length > 0 Then  'controllo sull'effettiva esistenza dei dati nell'immagine 
                                    Dim ImageReaded As Image = Image.FromStream(New IO.MemoryStream(cBuffer)) 'recupero l'immagine
                                    oRet = ImageReaded
                                End If
                            End If
                        End If
                        oRs.Close()
                    End If
                Catch ex As Exception
                    oRet = Nothing
                End Try
                Try
                    If oRet IsNot Nothing Then
                        Dim fi As New System.IO.FileInfo(sFile)
                        If System.IO.Directory.Exists(fi.DirectoryName) = False Then
                            System.IO.Directory.CreateDirectory(fi.DirectoryName)
                        End If
                        Dim clssalvataggio As Image = CType(oRet.Clone, Image)
                        clssalvataggio.Save(sFile)
                        clssalvataggio.Dispose()
                    End If
                Catch ex As Exception
                    lCanCacheImages = False
                End Try
            End If
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Instance form of the uncached variant read, using this object's Connection and IdArticolo.
    ''' Unlike GetImageArticolo, it leaves the Image property untouched.
    ''' </summary>
    Public Function GetImageArticoloPerVarinate() As Image
        Dim oRet As Image = Nothing
        Try
            If Connection.State = ConnectionState.Open Then
                Dim sSQL As String = "select IMAGE from immagini_varianti where idarticolo = " & IdArticolo.ToString
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
                If oRs.EOF = False Then
                    If oRs.Fields("image").IsNull = False Then
                        Dim cBuffer() As Byte 'image buffer
                        cBuffer = CType(oRs.Fields("image").Value, Byte())
                        If cBuffer.Length > 0 Then  'controllo sull'effettiva esistenza dei dati nell'immagine 
                            Dim ImageReaded As Image = Image.FromStream(New IO.MemoryStream(cBuffer)) 'recupero l'immagine
                            oRet = ImageReaded
                        End If
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Resizes OriginalStream to NewSize as a JPEG through ImageResizer in carve mode, and returns
    ''' the result only if it is smaller than the original. Otherwise the very same OriginalStream
    ''' instance comes back, so callers must use the result before disposing the original. Any
    ''' exception returns Nothing.
    ''' </summary>
    Public Shared Function GetStreamSmallImageVariante(ByVal OriginalStream As System.IO.MemoryStream, ByVal OriginalImage As Image, ByVal NewSize As Size, ByVal ImageFileFormat As System.Drawing.Imaging.ImageFormat) As System.IO.MemoryStream
        Dim ret As System.IO.MemoryStream = Nothing
        Try
            'conversione della dimensione dell'immagine in pixels utilizzando un oggetto Bitmap
            Dim NewImage As New System.Drawing.Bitmap(OriginalImage)
            Dim wa As Integer = NewSize.Width
            Dim ha As Integer = NewSize.Height

            Dim w As Integer = CInt(Val(wa))
            Dim h As Integer = CInt(Val(ha))

            Dim str As IO.MemoryStream = OriginalStream

            'Create a job
            Dim j As New ImageResizer.ImageJob() With {
                .Instructions = New ImageResizer.Instructions(
                    String.Format("width={0}&height={1}&format={2}&mode=carve", w, h, "jpg")),
                .DisposeSourceObject = True
            }
            Dim T As New IO.MemoryStream
            j.Source = New Bitmap(str)
            j.Dest = T
            j.Build()

            ' Example: a 40,000-byte original and a 9,000-byte resize return the resize; a
            ' 50,000-byte resize returns the original stream.
            If T.Length < OriginalStream.Length Then
                ret = T
            Else
                ret = OriginalStream
            End If

            NewImage.Dispose()
            NewImage = Nothing
        Catch ex As Exception
            ret = Nothing
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Replaces this article's stored images. Both image rows are deleted first, so with no Image
    ''' set the images are simply removed and True is returned. With an image, a JPEG goes into
    ''' immagini_articolo.immagine_small, immagine_large stays null, and a reduced copy goes into
    ''' IMMAGINI_VARIANTI.IMAGE. Any exception returns False, and work already committed by the
    ''' explicit commits is not undone here.
    ''' </summary>
    Public Function SaveImageArticolo() As Boolean
        Dim bRet As Boolean = False
        Try
            Dim sSQL As String = "delete from immagini_articolo where idarticolo = " & IdArticolo.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            sSQL = "delete from IMMAGINI_VARIANTI where idarticolo = " & IdArticolo.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            If Image Is Nothing Then
                bRet = True
            Else
                ' SaveStream writes into the row picked by its where condition, so a row with null
                ' blobs is inserted and committed first to give it a target.
                sSQL = "insert into immagini_articolo (idarticolo,immagine_small,immagine_large)" & _
                " values ( " & IdArticolo.ToString & ", null, null)"
                Connection.ExecuteNonQuery(sSQL, False)
                Connection.ExecuteNonQuery("commit", False)

                Dim OriginalStream As New System.IO.MemoryStream()
                ' The image is encoded as JPEG whatever its source format was.
                Image.Save(OriginalStream, System.Drawing.Imaging.ImageFormat.Jpeg)

                'Create a job
                Dim j As New ImageResizer.ImageJob() With {
                    .Instructions = New ImageResizer.Instructions("format=jpg"),
                    .DisposeSourceObject = True
                    }
                Dim str As New IO.MemoryStream

                j.Source = New Bitmap(OriginalStream)
                j.Dest = str
                j.Build()

                If OriginalStream.Length < str.Length Then
                    str.Dispose()
                    str = OriginalStream
                End If

                Connection.SaveStream("immagini_articolo",
                              "immagine_small",
                              "idarticolo = " & IdArticolo.ToString,
                              str)
                bRet = True

                sSQL = "insert into IMMAGINI_VARIANTI (idarticolo,image)" &
                " values ( " & IdArticolo.ToString & ", null)"
                Connection.ExecuteNonQuery(sSQL, False)
                Connection.ExecuteNonQuery("commit", False)

                ' A 128x128 target is requested. If the helper returns Nothing, the variant row
                ' keeps a null IMAGE.
                Dim strVar As IO.MemoryStream = GetStreamSmallImageVariante(OriginalStream, Image, New Size(128, 128), Imaging.ImageFormat.Jpeg)

                If strVar IsNot Nothing Then
                    sSQL = "IDARTICOLO = " & nIdArticolo.ToString
                    Connection.SaveStream("IMMAGINI_VARIANTI",
                                                      "IMAGE",
                                                      sSQL,
                                                      strVar)
                End If

                ' str can be the same object as OriginalStream; disposing a MemoryStream twice is
                ' harmless.
                OriginalStream.Dispose()
                OriginalStream = Nothing
                str.Dispose()
                str = Nothing
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Shared form of SaveImageArticolo, with the connection, id and image passed in. It takes the
    ''' same steps and gives the same results. Deletes and inserts use bind parameters, while the
    ''' SaveStream conditions concatenate the id.
    ''' </summary>
    Public Shared Function SaveImageArticoloStatic(ByVal Connection As IConnection,
                                                   ByVal IdArticolo As Long,
                                                   ByVal Image As Image) As Boolean
        Dim bRet As Boolean = False
        Try
            Dim sSQL As String
            Dim Params As clsParameters
            sSQL = "delete from immagini_articolo where idarticolo = :pIDARTICOLO"
            Params = New clsParameters(":pIDARTICOLO", IdArticolo)
            Connection.ExecuteNonQuery(sSQL, Params, False)
            sSQL = "delete from IMMAGINI_VARIANTI where idarticolo = :pIDARTICOLO"
            Params = New clsParameters(":pIDARTICOLO", IdArticolo)
            Connection.ExecuteNonQuery(sSQL, Params, False)
            If Image Is Nothing Then
                bRet = True
            Else
                sSQL = "insert into immagini_articolo (idarticolo,immagine_small,immagine_large)" & _
                " values ( :pIDARTICOLO, null, null)"
                Params = New clsParameters(":pIDARTICOLO", IdArticolo)
                Connection.ExecuteNonQuery(sSQL, Params, False)
                Connection.ExecuteNonQuery("commit", False)

                Dim OriginalStream As New System.IO.MemoryStream()
                Image.Save(OriginalStream, System.Drawing.Imaging.ImageFormat.Jpeg)

                'Create a job
                Dim j As New ImageResizer.ImageJob() With {
                    .Instructions = New ImageResizer.Instructions("format=jpg"),
                    .DisposeSourceObject = True
                    }
                Dim str As New IO.MemoryStream

                j.Source = New Bitmap(OriginalStream)
                j.Dest = str
                j.Build()

                If OriginalStream.Length < str.Length Then
                    str.Dispose()
                    str = OriginalStream
                End If

                Connection.SaveStream("immagini_articolo",
                              "immagine_small",
                              "idarticolo = " & IdArticolo.ToString,
                              str)
                bRet = True

                sSQL = "insert into IMMAGINI_VARIANTI (idarticolo,image)" & _
                " values (:pIDARTICOLO, null)"
                Params = New clsParameters(":pIDARTICOLO", IdArticolo)
                Connection.ExecuteNonQuery(sSQL, Params, False)
                Connection.ExecuteNonQuery("commit", False)

                Dim strVar As IO.MemoryStream = GetStreamSmallImageVariante(OriginalStream, Image, New Size(128, 128), Imaging.ImageFormat.Jpeg)

                If strVar IsNot Nothing Then
                    sSQL = "IDARTICOLO = " & IdArticolo.ToString
                    Connection.SaveStream("IMMAGINI_VARIANTI",
                                                      "IMAGE",
                                                      sSQL,
                                                      strVar)
                End If

                OriginalStream.Dispose()
                OriginalStream = Nothing
                str.Dispose()
                str = Nothing
            End If
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Interactive entry point. No counter rows returns an empty string; exactly one row uses its
    ''' prefix and stored length. With several rows, a frmBoxMenu list of the prefixes is shown and
    ''' a code is generated for the returned string; a blank string returns empty. RecordCount is
    ''' relied on to count the rows before they are read.
    ''' </summary>
    Public Shared Function GetNewBarCode(Connection As IConnection) As String
        Dim Ret As String = ""
        Try
            Dim sSQL As String = "SELECT PREFISSO, LUNGHEZZA FROM BARCODE_CONTATORI ORDER BY PREFISSO"
            Dim RS As IRecordSet = Connection.ExecuteQuery(sSQL)
            If RS.RecordCount <> 0 Then
                If RS.RecordCount = 1 Then
                    Ret = GetNewBarCode(RS.Fields("prefisso").Value.ToString, RS.Fields("lunghezza").Value, Connection)
                Else
                    Dim Col As New Collection
                    While RS.EOF = False
                        Col.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(RS.Fields("prefisso").Value.ToString, RS.Fields("prefisso").Value.ToString))
                        RS.MoveNext()
                    End While
                    Dim BarCodeSelected As String = New ClassiInterfaccia.frmBoxMenu().MsgBoxMenu(False, "BarCode", "Selezione tipo di barcode", Col, False, Nothing, Nothing)
                    If BarCodeSelected.Trim <> "" Then
                        Ret = GetNewBarCode(BarCodeSelected, Connection)
                    End If
                End If
            End If
            RS.Close()
        Catch ex As Exception
        End Try
        Return Ret
    End Function

    ''' <summary>
    ''' Passes length 0. For an existing prefix, the stored length replaces it. For a new prefix, a
    ''' counter row with length 0 is created, which later gives unpadded codes with no check part.
    ''' </summary>
    Public Shared Function GetNewBarCode(Prefisso As String, Connection As IConnection) As String
        'lunghezza del prefisso più quella del contatore
        Return GetNewBarCode(Prefisso, 0, Connection)
    End Function

    ''' <summary>
    ''' Produces the next barcode for Prefisso. A missing prefix gets a counter row with CONTATORE 0
    ''' and the given Lunghezza; otherwise the stored length is read back into the ByRef Lunghezza,
    ''' where the caller can see it. The counter is then incremented in the database, and its new
    ''' value comes from the CONTATORE return of ExecuteNonQuery.
    ''' </summary>
    Public Shared Function GetNewBarCode(Prefisso As String, ByRef Lunghezza As Long, Connection As IConnection) As String
        'lunghezza del prefisso più quella del contatore
        Dim Ret As String = ""
        Try
            Dim sSQL As String
            Dim Param As clsParameters
            sSQL = "SELECT PREFISSO, LUNGHEZZA FROM BARCODE_CONTATORI WHERE PREFISSO = :pPREFISSO"
            Param = New clsParameters
            Param.Add(":pPREFISSO", Prefisso)
            Dim RS As IRecordSet = Connection.ExecuteQuery(sSQL, Param)
            If RS.EOF = True Then
                Param = New clsParameters
                Param.Add(":pPREFISSO", Prefisso)
                Param.Add(":pLUNGHEZZA", Lunghezza)
                sSQL = "INSERT INTO BARCODE_CONTATORI (PREFISSO, LUNGHEZZA, CONTATORE) VALUES (:pPREFISSO, :pLUNGHEZZA, 0)"
                Connection.ExecuteNonQuery(sSQL, Param, True)
            Else
                Lunghezza = RS.Fields("lunghezza").Value
            End If
            RS.Close()
            Param = New clsParameters
            Param.Add(":pPREFISSO", Prefisso)
            sSQL = "UPDATE BARCODE_CONTATORI SET CONTATORE = CONTATORE + 1 WHERE PREFISSO = :pPREFISSO"
            ' From here on the counter is consumed even if an exception below discards the code
            ' being built.
            Dim Contatore As Long = Convert.ToInt64(Connection.ExecuteNonQuery(sSQL, "CONTATORE", Param, True))
            ' Length 0 gives plain concatenation: prefix "12" and counter 7 give "127". Otherwise
            ' the counter is zero-padded so that prefix plus counter fill Lunghezza minus one
            ' positions, leaving the last for CheckSumEAN13's part. Prefix "20", length 13 and
            ' counter 45 pad to 10 digits, giving "200000000045" before the check part is
            ' appended. A non-numeric prefix makes Long.Parse throw, so the padded code returns
            ' without a check part. A length below the prefix length plus one makes PadLeft throw
            ' and the result is empty.
            If Lunghezza = 0 Then
                Ret = Prefisso.Trim & Contatore.ToString.Trim
            Else
                Ret = Prefisso.Trim & Contatore.ToString.Trim.PadLeft(CInt(Lunghezza - Prefisso.Trim.Length - 1), "0"c)
                Ret &= CheckSumEAN13(Long.Parse(Ret))
            End If
        Catch ex As Exception
        End Try
        Return Ret
    End Function

#End Region 'Functions

End Class
End Namespace
