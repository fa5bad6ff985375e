' Copies catalogue data from a source database connection to a target one: article images with
' their 128 by 128 variant thumbnails, a fixed set of general properties, payment providers and
' external function DLLs. Every method reads through SourceConnection, writes through
' TargetConnection and reports progress through Optimizer, so these shared members must be set
' before any call. The provider and external-DLL methods first sync database rows inside one
' target transaction and commit or roll back. Only after a commit do they install DLLs taken from
' the application directory. Most failures are reported through Optimizer rather than rethrown.
Imports System.Text
Imports Priradex.Data
Imports System.IO
Imports ClassiInterfaccia
Imports System.Drawing
Imports ClassiArticolo.ClassiArticoli

Partial Public Module mdlPropagazione
    Partial Public Class clsPropagazione

        ''' <summary>
        ''' Replaces the stored image of one target article with the given stream and rebuilds its
        ''' variant thumbnail. Database errors are not caught here, so they reach the caller; when
        ''' the method returns normally, the result is True.
        ''' </summary>
        Private Function SaveImageTarget(ByVal nIdArticoloTarget As Long, ByVal oStream As Stream) As Boolean
            SaveImageTarget = True
            Dim sSQL As String = ""

            ' Both image tables are cleared first, so the inserts below never meet an existing row
            ' for this article, whatever the target held before.
            sSQL = "delete from immagini_articolo where idarticolo = " & nIdArticoloTarget.ToString
            TargetConnection.ExecuteNonQuery(sSQL, True)
            sSQL = "delete from immagini_varianti where idarticolo = " & nIdArticoloTarget.ToString
            TargetConnection.ExecuteNonQuery(sSQL, True)

            ' The row is inserted with null blobs and committed before SaveStream runs. SaveStream
            ' finds the row through its where clause, so the row must already exist.
            sSQL = "insert into immagini_articolo (idarticolo,immagine_small,immagine_large) values ( " & nIdArticoloTarget.ToString & ", null, null)"
            TargetConnection.ExecuteNonQuery(sSQL, True)
            TargetConnection.ExecuteNonQuery("commit", False)
            ' The stream goes into immagine_small only, and immagine_large stays null.
            ' RicreaImmaginiVarianti still reads this column through its NVL fallback.
            TargetConnection.SaveStream("immagini_articolo", "immagine_small", "idarticolo = " & nIdArticoloTarget.ToString, oStream)

            sSQL = "insert into IMMAGINI_VARIANTI (idarticolo,image) values ( " & nIdArticoloTarget.ToString & ", null)"
            TargetConnection.ExecuteNonQuery(sSQL, False)
            TargetConnection.ExecuteNonQuery("commit", False)

            ' The image is decoded from the same stream that SaveStream has just read.
            ' GetStreamSmallImageVariante then receives both the stream and the decoded image and
            ' is asked for a 128 by 128 JPEG.
            Dim oImage As Image = Image.FromStream(oStream)
            Dim oImageSmall As System.IO.MemoryStream = ClassiArticoli.clsArticolo.GetStreamSmallImageVariante(oStream, oImage, New Size(128, 128), System.Drawing.Imaging.ImageFormat.Jpeg)
            ' When no thumbnail comes back, the placeholder row keeps a null IMAGE.
            If Not oImageSmall Is Nothing Then
                sSQL = "IDARTICOLO = " & nIdArticoloTarget.ToString
                TargetConnection.SaveStream("IMMAGINI_VARIANTI", "IMAGE", sSQL, oImageSmall)
            End If
            TargetConnection.ExecuteNonQuery("commit", False)
            ' Sending the preview is best effort: any error from the output channel is swallowed,
            ' so it cannot undo an image that is already written and committed.
            Try
                Optimizer.SendOutputImage("Immagine...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, oImage, False)
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Rebuilds every variant thumbnail in the target from its article images. It always
        ''' returns True, because any failure ends in a non-blocking message instead of an
        ''' exception.
        ''' </summary>
        Public Function RicreaImmaginiVarianti() As Boolean
            RicreaImmaginiVarianti = True
            Try
                Optimizer.CurrentTable = "IMMAGINI_VARIANTI"
                Optimizer.SendOutput("Aggiornamento immagini varianti", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                Dim SQL As String = ""
                ' All variant rows are removed first, so after the loop only articles with a
                ' readable image have a thumbnail.
                SQL = "delete IMMAGINI_VARIANTI"
                TargetConnection.ExecuteNonQuery(SQL, True)

                ' NVL prefers the large image and falls back to the small one. For example, an
                ' article with only immagine_small, as written by SaveImageTarget, still gets a
                ' thumbnail from it.
                SQL = "select IDARTICOLO, NVL(IMMAGINE_LARGE, IMMAGINE_SMALL) AS IMAGE from IMMAGINI_ARTICOLO"
                Dim oRs As IRecordSet = TargetConnection.ExecuteQuery(SQL)

                ' The record point and counter drive the progress shown by Optimizer. The counter
                ' is set once from RecordCount, and the point follows the recordset pointer on
                ' each row.
                Optimizer.TableRecordPoint = 0
                Optimizer.TableRecordCounter = CLng(oRs.RecordCount)

                While Not oRs.EOF
                    Optimizer.TableRecordPoint = CLng(oRs.RecordPointer)
                    Optimizer.SendOutput("Aggiornamento immagini varianti", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, False)
                    ' Articles where both image columns are null are skipped and get no variant
                    ' row.
                    If oRs.Fields("image").IsNull = False Then
                        ' The per-row Try stops one undecodable image from ending the whole
                        ' rebuild; the failing article simply gets no thumbnail.
                        Try
                            Dim nIDARTICOLO As Long = oRs.Fields("idarticolo").Value
                            Dim byImage As Byte() = oRs.Fields("image").Value

                            Dim oMemImage As New System.IO.MemoryStream(byImage)
                            Dim oImage As Image = Image.FromStream(oMemImage)
                            Dim oSmall As System.IO.MemoryStream = clsArticolo.GetStreamSmallImageVariante(oMemImage, oImage, New Size(128, 128), System.Drawing.Imaging.ImageFormat.Jpeg)
                            If Not oSmall Is Nothing Then
                                ' The row is inserted with a null blob and then filled by
                                ' SaveStream, the same two-step pattern SaveImageTarget uses.
                                SQL = "insert into IMMAGINI_VARIANTI (IDARTICOLO, IMAGE) values (:pIDARTICOLO, NULL)"
                                TargetConnection.ExecuteNonQuery(SQL, New Priradex.Data.clsParameters(":pIDARTICOLO", nIDARTICOLO), False)
                                SQL = "IDARTICOLO = " & nIDARTICOLO.ToString
                                TargetConnection.SaveStream("IMMAGINI_VARIANTI", "IMAGE", SQL, oSmall)
                                ' Streams and images are disposed inside the loop because each row
                                ' creates a new decoded image and thumbnail.
                                oSmall.Dispose()
                            End If
                            oImage.Dispose()
                            oMemImage.Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                    oRs.MoveNext()
                End While
                oRs.Close()
            Catch ex As Exception
                Optimizer.SendOutput("Errore non bloccante nella creazione delle immagini delle varianti", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try
        End Function


        ''' <summary>
        ''' Brings a fixed list of general properties from source to target, inserting missing ones
        ''' and updating changed ones, then rebuilds the INVENTARIO_VIEW_TOTVAR rows. The return
        ''' value stays True; errors only produce an output message.
        ''' </summary>
        Public Function EseguiPropagazioneProprietaGenerali()
            EseguiPropagazioneProprietaGenerali = True

            Optimizer.MacroOperazione = "Propagazione Proprieta generali"
            Optimizer.SendOutput("Propagazione Proprieta Generali", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

            Try
                Dim sSQL As String = ""
                Dim oRs As IRecordSet = Nothing
                Dim oPar As Priradex.Data.clsParameters

                ' In this first branch the source value is ignored. Each listed flag is sent as
                ' 'DISABILITATO' whatever the source holds, so in the target these end switched
                ' off.
                sSQL = " select PROPRIETA, 'DISABILITATO' VALORE, INSERTED, UPDATED FROM PROPRIETA_GENERALI WHERE PROPRIETA IN ("
                sSQL = sSQL & " 'FLG_EDIT_ANAGRAFICA',"
                sSQL = sSQL & " 'FLG_EDIT_ARTICOLI',"
                sSQL = sSQL & " 'FLG_EDIT_LISTINO_ACQUISTO',"
                sSQL = sSQL & " 'FLG_EDIT_LISTINO_VENDITA',"
                sSQL = sSQL & " 'FLG_SCARICO_VENDITE',"
                sSQL = sSQL & " 'URL_TICKETO_CHECK',"
                sSQL = sSQL & " 'URL_TICKETO_USE',"
                sSQL = sSQL & " 'WBS_CORPORATE'"
                sSQL = sSQL & " )"

                ' UNION ALL keeps the rows of both branches as they are. The two name lists share
                ' no entry, so a property can come from only one branch.
                sSQL = sSQL & " UNION ALL"

                ' In this branch the source value is propagated, with null turned into
                ' 'DISABILITATO'. For example, a null PERC_SCONTO_DIPENDENTI reaches the target as
                ' 'DISABILITATO'.
                sSQL = sSQL & " select PROPRIETA, nvl(VALORE,'DISABILITATO') AS VALORE, INSERTED, UPDATED FROM PROPRIETA_GENERALI WHERE PROPRIETA IN ("
                sSQL = sSQL & " 'INVENTARIO_EDIT_PROVVISORIO',"
                sSQL = sSQL & " 'INVENTARIO_PROPONI_QTA_ATTESA',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_IMPONIBILE',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_MOVIMENTO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTALI',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTALI_LORDI',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTALI_NETTI',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_ATTESO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_CONSUMO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_CONTATO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_DEPERITO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_DIFFERENZA',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_ENTRATO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_ENTRATO_AUT',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_ENTRATO_RES',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_INIZIALE',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_TRASFERITO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_USCITO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTFIX_VENDUTO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTLORDO_RIGA',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTLORDO_RIGA_ATTESO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTLORDO_RIGA_DIFF',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTNETTO_RIGA',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTNETTO_RIGA_ATTESO',"
                sSQL = sSQL & " 'INVENTARIO_VIEW_TOTNETTO_RIGA_DIFF',"
                sSQL = sSQL & " 'PERC_SCONTO_DIPENDENTI')"

                oRs = SourceConnection.ExecuteQuery(sSQL)
                While Not oRs.EOF
                    sSQL = "select proprieta, valore from proprieta_generali where proprieta = :pPROPRIETA"
                    Dim oRsv As IRecordSet = Nothing
                    ' Each source property is looked up by name in the target to choose between an
                    ' insert and an update.
                    oRsv = TargetConnection.ExecuteQuery(sSQL, New Priradex.Data.clsParameters(":pPROPRIETA", CType(oRs.Fields("proprieta").Value, Object).ToString))
                    ' When there is no target row, the property is inserted with SYSDATE for both
                    ' timestamps.
                    If oRsv.EOF Then
                        Optimizer.SendOutput("Inserimento Proprieta Generali", Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                        oPar = New Priradex.Data.clsParameters
                        oPar.Add(":pPROPRIETA", CType(oRs.Fields("proprieta").Value, Object).ToString)
                        oPar.Add(":pVALORE", CType(oRs.Fields("valore").Value, Object).ToString)
                        sSQL = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE, INSERTED, UPDATED) values (:pPROPRIETA, :pVALORE, SYSDATE, SYSDATE)"
                        TargetConnection.ExecuteNonQuery(sSQL, oPar, True)
                    Else
                        '-- verifico se cambiato
                        If oRsv.Fields("valore").IsNull = True Then
                            ' A null target value cannot take part in the string comparison below,
                            ' so the code jumps straight into the update block. For example, a
                            ' null in the target and 'S' in the source leaves 'S' in the target.
                            GoTo aggiorna
                        ElseIf CType(oRsv.Fields("valore").Value, Object).ToString <> CType(oRs.Fields("valore").Value, Object).ToString Then
aggiorna:
                            Optimizer.SendOutput("Aggiornamento Proprieta Generali", Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                            oPar = New Priradex.Data.clsParameters
                            oPar.Add(":pPROPRIETA", CType(oRs.Fields("proprieta").Value, Object).ToString)
                            oPar.Add(":pVALORE", CType(oRs.Fields("valore").Value, Object).ToString)
                            ' Only VALORE is rewritten; INSERTED and UPDATED keep the values
                            ' already in the target.
                            sSQL = "update PROPRIETA_GENERALI set VALORE = :pVALORE where PROPRIETA = :pPROPRIETA"
                            TargetConnection.ExecuteNonQuery(sSQL, oPar, True)
                        End If
                    End If
                    ' A lookup recordset is opened for each source row, so it is closed on every
                    ' iteration.
                    oRsv.Close()
                    oRs.MoveNext()
                End While
                oRs.Close()

                '-- Ripeto la proprieta con flag ordinamento 
                Optimizer.SendOutput("Propagazione Proprieta Generali Inv.", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                ' The property may have any number of rows. Rather than match them one by one, all
                ' target copies are deleted and the source rows are inserted again.
                sSQL = "delete from proprieta_generali where proprieta='INVENTARIO_VIEW_TOTVAR'"
                TargetConnection.ExecuteNonQuery(sSQL, True)
                ' Source rows with a null value are left out, so after this step the target holds
                ' only non-null ones.
                sSQL = "select proprieta, valore from proprieta_generali where proprieta='INVENTARIO_VIEW_TOTVAR' AND VALORE IS NOT NULL"
                oRs = SourceConnection.ExecuteQuery(sSQL)
                While Not oRs.EOF
                    Optimizer.SendOutput("Inserimento Proprieta Generali", Nothing, clsOptiomizer_Prp.DefLevelMessage.Write, True)
                    oPar = New Priradex.Data.clsParameters
                    oPar.Add(":pPROPRIETA", CType(oRs.Fields("proprieta").Value, Object).ToString)
                    oPar.Add(":pVALORE", CType(oRs.Fields("valore").Value, Object).ToString)
                    sSQL = "insert into PROPRIETA_GENERALI (PROPRIETA, VALORE, INSERTED, UPDATED) values (:pPROPRIETA, :pVALORE, SYSDATE, SYSDATE)"
                    TargetConnection.ExecuteNonQuery(sSQL, oPar, True)

                    oRs.MoveNext()
                End While
                oRs.Close()


            Catch ex As Exception
                ' The failure is reported at Info level, and the function's return value stays
                ' True.
                Optimizer.SendOutput("Errore propagazione proprieta generali", ex, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            End Try

        End Function

        ''' <summary>
        ''' Mirrors to the target the payment providers linked with IDPOSTAZIONE 0, and deletes
        ''' target providers that are no longer in that set. After a commit it installs each
        ''' provider DLL for the target payment mode. It returns False only when the database phase
        ''' fails; installation errors are only logged.
        ''' </summary>
        Public Function EseguiPropagazioneMODPAG_PROVIDERS() As Boolean
            EseguiPropagazioneMODPAG_PROVIDERS = True


            '***********************************************************
            '** Propagazione MODPAG_PROVIDERS
            '***********************************************************
            Dim oSbQuery As New System.Text.StringBuilder
            Dim oParameters As New Priradex.Data.clsParameters
            Dim oRs As IRecordSet
            '** Variabili 
            Dim listaCodici As New List(Of String)
            ' The dictionaries are keyed by provider code. They hold, from the first source row of
            ' each code, its insert date, main DLL name, source payment-mode id and extra file
            ' names. listaCodici keeps the codes in the order they were met.
            Dim dictFiles As New Dictionary(Of String, String)
            Dim dictData As New Dictionary(Of String, DateTime)
            Dim dictIDMOD_PAG As New Dictionary(Of String, Long)
            Dim dictExternalFiles As New Dictionary(Of String, String())

            '**---------------------------------------
            '** Propagazione Modalità di Pagamento
            '**---------------------------------------
            Optimizer.SendOutput("Propagazione Provider di pagamento...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
            '
            '** apro la transazione per scrivere
            '

            TargetConnection.BeginTransaction()

            Try
                oSbQuery = New StringBuilder
                oSbQuery.Append("SELECT ")
                oSbQuery.Append(" MODPAG_PROVIDERS.CODICE, ")
                oSbQuery.Append(" MODPAG_PROVIDERS.DATA_INS, ")
                oSbQuery.Append(" MODPAG_PROVIDERS.NOME_DLL, ")
                oSbQuery.Append(" MODPAG_PROVIDERS_LINK.IDMOD_PAG ")
                oSbQuery.Append(" FROM MODPAG_PROVIDERS, MODPAG_PROVIDERS_LINK ")
                oSbQuery.Append(" WHERE ")
                oSbQuery.Append(" MODPAG_PROVIDERS.CODICE = MODPAG_PROVIDERS_LINK.CODICE")
                oSbQuery.Append(" AND ")
                ' Only links with IDPOSTAZIONE 0 and a positive payment-mode id are taken. NVL
                ' turns a null id into 0, so it is filtered out as well.
                oSbQuery.Append(" MODPAG_PROVIDERS_LINK.IDPOSTAZIONE = 0")
                oSbQuery.Append(" AND ")
                oSbQuery.Append(" NVL(MODPAG_PROVIDERS_LINK.IDMOD_PAG, 0) > 0")
                oSbQuery.Append(" ORDER BY MODPAG_PROVIDERS.CODICE")

                oRs = SourceConnection.ExecuteQuery(oSbQuery.ToString)

                ' The join yields one row per matching link, so a code linked to two payment modes
                ' appears twice. Only its first row is kept, and the IDMOD_PAG of any later row is
                ' ignored.
                While Not oRs.EOF
                    '** Variabili lette dalla source
                    Dim sCODICE As String = CType(oRs.Fields("CODICE").Value, Object).ToString
                    Dim dDATA_INS As DateTime = CType(oRs.Fields("DATA_INS").Value, DateTime)
                    Dim sNOME_DLL As String = CType(oRs.Fields("NOME_DLL").Value, Object).ToString
                    Dim nIDMOD_PAG As Long = CType(oRs.Fields("IDMOD_PAG").Value, Long)
                    '
                    Optimizer.SendOutput("Propagazione Provider di pagamento:" & sCODICE, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    'Se la chiave è assente

                    If Not listaCodici.Contains(sCODICE) Then
                        listaCodici.Add(sCODICE)
                        dictData.Add(sCODICE, dDATA_INS)
                        dictFiles.Add(sCODICE, sNOME_DLL)
                        dictIDMOD_PAG.Add(sCODICE, nIDMOD_PAG)


                        Dim oRsf As IRecordSet
                        oRsf = SourceConnection.ExecuteQuery("SELECT NOME_DLL FROM MODPAG_PROVIDERS_FILES WHERE CODICE = :pCODICE", _
                                                             New clsParameters(":pCODICE", sCODICE))
                        ' The array is sized from RecordCount. A provider with no extra files gets
                        ' an upper bound of -1, which in VB gives an empty array rather than an
                        ' error.
                        Dim Filename(CInt(oRsf.RecordCount - 1)) As String, i
                        i = 0
                        ' aggiunta nuova gestione file agg
                        While oRsf.EOF = False
                            Filename(i) = CType(oRsf.Fields("NOME_DLL").Value, Object).ToString
                            i = i + 1
                            oRsf.MoveNext()
                        End While

                        ' The empty array from the no-file case is stored as it is, and later only
                        ' its Length is read.
                        dictExternalFiles.Add(sCODICE, Filename)

                    End If
                    '
                    oRs.MoveNext()
                End While
                oRs.Close()

                oSbQuery = New StringBuilder
                ' Every target provider whose code was not collected from the source is removed
                ' together with its links and files. The child rows are deleted before the parent
                ' row.
                oSbQuery.Append("SELECT CODICE FROM MODPAG_PROVIDERS")
                oRs = TargetConnection.ExecuteQuery(oSbQuery.ToString)
                While Not oRs.EOF
                    Dim sCODICE As String = CType(oRs.Fields("CODICE").Value, Object).ToString
                    If Not listaCodici.Contains(sCODICE) Then
                        Optimizer.SendOutput("Eliminazione Provider di pagamento non piu' valido" & sCODICE, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        TargetConnection.ExecuteNonQuery("DELETE FROM MODPAG_PROVIDERS_LINK WHERE CODICE = :pCODICE", New clsParameters(":pCODICE", sCODICE), False)
                        TargetConnection.ExecuteNonQuery("DELETE FROM MODPAG_PROVIDERS_FILES WHERE CODICE = :pCODICE", New clsParameters(":pCODICE", sCODICE), False)
                        TargetConnection.ExecuteNonQuery("DELETE FROM MODPAG_PROVIDERS WHERE CODICE = :pCODICE", New clsParameters(":pCODICE", sCODICE), False)
                    End If
                    oRs.MoveNext()
                End While

                ' This point is reached only when both the source scan and the deletions have
                ' finished. Any exception before it sets the result to False, and the deletions
                ' are rolled back.
                EseguiPropagazioneMODPAG_PROVIDERS = True
            Catch ex As Exception
                EseguiPropagazioneMODPAG_PROVIDERS = False
            End Try

            '
            '** chiudo la transazione fin qui
            '
            If EseguiPropagazioneMODPAG_PROVIDERS = True Then
                ' This is the success branch of the transaction opened above, covering the
                ' deletions made since BeginTransaction.
                TargetConnection.EndTransaction()
            Else
                TargetConnection.RollBack()
            End If
            '** Verifica presenza dei Providers e Installazioneolo pagamento
            If EseguiPropagazioneMODPAG_PROVIDERS = True Then
                Try
                    Optimizer.SendOutput("Propagazione Providers di pagamento verifica...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    Optimizer.SendOutput("Propagazione Providers di pagamento verifica OK", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                    ' listaCodici drives the loop, so each provider is installed once, even when
                    ' it had several link rows.
                    For Each CodiceProvider In listaCodici
                        Optimizer.SendOutput("Propagazione Providers di pagamento CODICE " & CodiceProvider, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        '

                        'controllo esistenza file exe nella cartella  e Installazioneolo nella cartella bin del nuovo client
                        Try
                            Optimizer.SendOutput("Propagazione Providers di pagamento, Ricerca modalità per ID " & dictIDMOD_PAG(CodiceProvider).ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                            ' DECODE_FILIALE maps the source IDMOD_PAG to the id used in the
                            ' target. A missing row, a null id and a zero id each skip the
                            ' install, each with its own message.
                            Dim rsModPag As IRecordSet = TargetConnection.ExecuteQuery("SELECT IDFILIALE FROM DECODE_FILIALE WHERE TABLE_NAME = 'MOD_PAG' AND COLUMN_NAME = 'IDMOD_PAG' AND IDSOURCE = :pIDSOURCE", _
                                                                                       New clsParameters(":pIDSOURCE", dictIDMOD_PAG(CodiceProvider)))
                            If (Not rsModPag.EOF) AndAlso (Not rsModPag.Fields("IDFILIALE").IsNull) Then
                                Dim nIDFILIALE As Long = CType(rsModPag.Fields("IDFILIALE").Value, Long)
                                Optimizer.SendOutput("Propagazione Providers di pagamento, Ricerca modalità per ID " & dictIDMOD_PAG(CodiceProvider).ToString & " ID Traget " & nIDFILIALE.ToString, Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                If nIDFILIALE > 0 Then
                                    Dim sApplicationPath As String = My.Application.Info.DirectoryPath
                                    ' The main DLL and every extra file are looked for in the
                                    ' directory of the running application.
                                    Dim oFileInfo As New IO.FileInfo(sApplicationPath & "\" & dictFiles(CodiceProvider))
                                    If oFileInfo.Exists Then
                                        Dim sFilePath As String = oFileInfo.FullName
                                        Dim bExternalExists As Boolean = True

                                        Dim sExternalFilesPath() As String = Nothing
                                        ' With no extra files, the path array stays Nothing and
                                        ' bExternalExists stays True, so only the main DLL has to
                                        ' exist.
                                        If dictExternalFiles(CodiceProvider).Length > 0 Then
                                            ReDim sExternalFilesPath(dictExternalFiles(CodiceProvider).Length - 1)
                                            Dim i As Integer = 0
                                            For Each sExternalFile In dictExternalFiles(CodiceProvider)
                                                Dim oExternalFI As New IO.FileInfo(sApplicationPath & "\" & sExternalFile)
                                                ' The first missing extra file stops the scan and
                                                ' blocks the install. For example, with files A and
                                                ' B where B is absent, A's path is recorded but
                                                ' nothing is installed.
                                                bExternalExists = oExternalFI.Exists
                                                If bExternalExists = False Then
                                                    Exit For
                                                End If
                                                sExternalFilesPath(i) = oExternalFI.FullName
                                                i = i + 1
                                            Next
                                        End If
                                        If bExternalExists = True Then
                                            '
                                            Optimizer.SendOutput("Propagazione Providers di pagamento, Installazione...", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                            '** Installazione DLL 
                                            Try
                                                ' The provider is instantiated against the source
                                                ' connection. SetupDll then receives the target
                                                ' connection, the decoded payment-mode id, the main
                                                ' DLL path and the extra file paths.
                                                ClassiArticoli.clsModPagProviderAssembly.CreateInstance(SourceConnection, CodiceProvider)
                                                ClassiArticoli.clsModPagProviderAssembly.SetupDll(TargetConnection, nIDFILIALE, sFilePath, sExternalFilesPath, True)
                                            Catch exIns As Exception
                                                ' Install failures are logged per provider and leave
                                                ' the function result True.
                                                Optimizer.SendOutput("Propagazione Providers di pagamento, Errore " & exIns.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                            End Try
                                        Else
                                            Optimizer.SendOutput("Propagazione Providers di pagamento. Non tutti i Files sono stati trovati.", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                        End If
                                    Else
                                        Optimizer.SendOutput("Propagazione Providers di pagamento. Files non trovati.", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                                    End If
                                Else
                                    Optimizer.SendOutput("Propagazione Providers di pagamento, Ricerca modalità per ID " & dictIDMOD_PAG(CodiceProvider).ToString & " ID Target ZERO.", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                End If
                            Else
                                Optimizer.SendOutput("Propagazione Providers di pagamento, Ricerca modalità per ID " & dictIDMOD_PAG(CodiceProvider).ToString & " NON TROVATO.", Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)

                            End If
                        Catch ex As Exception
                            Optimizer.SendOutput("Propagazione Providers di pagamento, Errore (1) generico " & ex.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                        End Try

                    Next
                Catch ex As Exception
                    Optimizer.SendOutput("Propagazione Providers di pagamento, Errore (2) generico " & ex.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                End Try
            End If

        End Function

        ''' <summary>
        ''' Empties the external function DLL tables in the target. It then sets up each module
        ''' listed by clsFunzioneTastieraExternalAssembly.Modules and lets that module run its own
        ''' propagation. It returns False if emptying the tables fails or if any module fails to
        ''' install or propagate.
        ''' </summary>
        Public Function EseguiPropagazioneFUNZIONI_EXTERNAL_DLL() As Boolean
            EseguiPropagazioneFUNZIONI_EXTERNAL_DLL = True

            Dim oSbQuery As New System.Text.StringBuilder
            Dim oParameters As New Priradex.Data.clsParameters
            Dim oRs As IRecordSet
            '** Variabili 
            Dim listaCodici As New List(Of String)
            Dim dictExternalFiles As New Dictionary(Of String, String())

            '
            '** apro la transazione per scrivere
            '

            TargetConnection.BeginTransaction()

            Try
                oSbQuery = New StringBuilder
                ' The source codes are read only to collect the extra file names for each code.
                ' The target tables are emptied below, not refilled from these rows.
                oSbQuery.Append("SELECT CODICE FROM FUNZIONI_EXTERNAL_DLL ORDER BY CODICE")
                oRs = SourceConnection.ExecuteQuery(oSbQuery.ToString)


                While Not oRs.EOF
                    '** Variabili lette dalla source
                    Dim sCODICE As String = CType(oRs.Fields("CODICE").Value, Object).ToString

                    '
                    'Se la chiave è assente
                    If Not listaCodici.Contains(sCODICE) Then
                        ' The Contains check keeps one file list per code even if a code repeats,
                        ' so Add on the dictionary never meets a duplicate key.
                        listaCodici.Add(sCODICE)

                        Dim oRsf As IRecordSet
                        oRsf = SourceConnection.ExecuteQuery("SELECT NOME_DLL FROM FUNZIONI_EXTERNAL_DLL_FILES WHERE CODICE = :pCODICE", _
                                                             New clsParameters(":pCODICE", sCODICE))
                        ' As in the provider method, zero extra files give an empty array through
                        ' an upper bound of -1.
                        Dim Filename(CInt(oRsf.RecordCount - 1)) As String, i
                        i = 0
                        ' aggiunta nuova gestione file agg
                        While oRsf.EOF = False
                            Filename(i) = CType(oRsf.Fields("NOME_DLL").Value, Object).ToString
                            i = i + 1
                            oRsf.MoveNext()
                        End While

                        dictExternalFiles.Add(sCODICE, Filename)

                    End If
                    '
                    oRs.MoveNext()
                End While
                oRs.Close()

                oSbQuery = New StringBuilder
                ' The files table is emptied before the main table, children first, inside the
                ' same transaction, so a failure restores both.
                oSbQuery.Append("DELETE FROM FUNZIONI_EXTERNAL_DLL_FILES")
                TargetConnection.ExecuteNonQuery(oSbQuery.ToString, False)

                oSbQuery = New StringBuilder
                oSbQuery.Append("DELETE FROM FUNZIONI_EXTERNAL_DLL")
                TargetConnection.ExecuteNonQuery(oSbQuery.ToString, False)

            Catch ex As Exception
                EseguiPropagazioneFUNZIONI_EXTERNAL_DLL = False
            End Try

            '
            '** chiudo la transazione fin qui
            '
            If EseguiPropagazioneFUNZIONI_EXTERNAL_DLL = True Then
                TargetConnection.EndTransaction()
            Else
                TargetConnection.RollBack()
            End If

            ' Modules is a SortedList, so modules are processed in key order. A missing or empty
            ' list leaves the result True.
            If EseguiPropagazioneFUNZIONI_EXTERNAL_DLL = True Then
                Try
                    Dim oListaAssembly As SortedList = clsFunzioneTastieraExternalAssembly.Modules
                    If Not oListaAssembly Is Nothing AndAlso oListaAssembly.Count > 0 Then
                        For Each DictValue As DictionaryEntry In oListaAssembly
                            Dim oMod As clsFunzioneTastieraExternalAssembly = CType(DictValue.Value, clsFunzioneTastieraExternalAssembly)
                            Try
                                ' SetupDll takes its extra files from dictExternalFiles by module
                                ' code. A module whose code is not in the source table raises
                                ' KeyNotFoundException, which is caught below and marks the run as
                                ' failed.
                                Dim oFunzExt As IFunzioneTastieraExternal = clsFunzioneTastieraExternalAssembly.CreateInstance(SourceConnection, oMod.Codice)
                                '** Installazione DLL 
                                clsFunzioneTastieraExternalAssembly.SetupDll(TargetConnection, My.Application.Info.DirectoryPath & "\" & oFunzExt.NomeDll, dictExternalFiles(oMod.Codice), True)
                                '** Se installato OBJ diverso da Nothing 
                                If Not oMod Is Nothing Then
                                    ' Propagazione runs only after SetupDll, and it receives both
                                    ' connections so the module can copy its own data from source
                                    ' to target.
                                    oFunzExt.Propagazione(SourceConnection, TargetConnection)
                                End If
                            Catch exIns As Exception
                                ' A failing module sets the result to False, but the loop
                                ' continues with the next module.
                                Optimizer.SendOutput("Propagazione funzioni esterne, Errore " & exIns.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                                EseguiPropagazioneFUNZIONI_EXTERNAL_DLL = False
                            End Try
                        Next

                    End If
                Catch ex As Exception
                    Optimizer.SendOutput("Propagazione funzioni esterne, Errore generico " & ex.ToString(), Nothing, clsOptiomizer_Prp.DefLevelMessage.Info, True)
                    EseguiPropagazioneFUNZIONI_EXTERNAL_DLL = False
                End Try
            End If

        End Function


    End Class

End Module
