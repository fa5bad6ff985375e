' Keeps two shared registries of plug-in modules: check modules that implement
' ICheckDatiAnagrafici, and QR-code modules that implement ICaptureQrCodeAnagrafica. The DLLs are
' stored as blobs in database tables, and each registry maps a module code to an assembly/type
' wrapper. SetupDll and SetupDllQRCODE install a DLL and its companion files into the tables.
' CheckDll writes the stored files back into the folder of the executing assembly and registers
' the modules it finds there. GetModulesPerTipo and GetModulesQRCode only enumerate the
' registries, so they return nothing until CheckDll or a LoadAssemblyFromFile method has filled
' them. Two helpers shrink images with the ImageResizer library.
Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.Collections
Imports System.Drawing.Imaging

Imports Priradex.Data

Public Class clsFunzioniCheckAnagraficaCollector
    ''' <summary>
    ''' Shared by every caller, keyed by the module code, with a
    ''' clsFunzioneCheckAnagraficaGenericaAssembly as each value; being a SortedList, it is
    ''' enumerated in key order, which fixes the order of GetModulesPerTipo results.
    ''' </summary>
    Public Shared oModules As New Collections.SortedList
    ''' <summary>
    ''' Same role as oModules but for QR-code modules, holding
    ''' clsFunzioneQRCodeAnagraficaGenericaAssembly values; only the QR-code methods read or write
    ''' it.
    ''' </summary>
    Public Shared oModulesQRCodeReader As New Collections.SortedList
    'cerca nella hashtable
    Private Shared Function GetDllAssembly(ByVal cCodice As String) As clsFunzioneCheckAnagraficaGenericaAssembly
        ' Nothing is the "not loaded yet" signal: CheckDll only downloads or loads a module when
        ' this returns Nothing, so a registered code is never reloaded there.
        GetDllAssembly = Nothing
        'prendo dall'hashtable
        If (oModules.ContainsKey(cCodice)) Then
            GetDllAssembly = CType(oModules(cCodice), clsFunzioneCheckAnagraficaGenericaAssembly)
        Else
            'l'oggetto non viene trovato perchè non è presente in memoria
        End If
    End Function
    'cerca nella hashtable
    Private Shared Function GetDllAssemblyQRCode(ByVal cCodice As String) As clsFunzioneQRCodeAnagraficaGenericaAssembly
        ' Returns Nothing for an unknown code, which CheckDll reads as "load this QR-code module".
        GetDllAssemblyQRCode = Nothing
        'prendo dall'hashtable
        If (oModulesQRCodeReader.ContainsKey(cCodice)) Then
            GetDllAssemblyQRCode = CType(oModulesQRCodeReader(cCodice), clsFunzioneQRCodeAnagraficaGenericaAssembly)
        Else
            'l'oggetto non viene trovato perchè non è presente in memoria
        End If
    End Function
    'restituisce il percorso completo del dll nella cartella indicata, Nothing se il nome porta fuori dalla cartella
    Private Shared Function GetPathInFolder(ByVal cPath As String, ByVal cNomeDLL As String) As String
        ' Trimming and then re-adding the separator gives a base that always ends in exactly one
        ' separator, so "C:\App" cannot match a sibling folder such as "C:\AppX\lib.dll".
        Dim cBase As String = IO.Path.GetFullPath(cPath).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' GetFullPath resolves ".." segments, e.g. cPath "C:\App" with "x.dll" gives
        ' "C:\App\x.dll", which is returned; with "..\x.dll" it gives "C:\x.dll", which fails the
        ' prefix test and yields Nothing.
        Dim cFullName As String = IO.Path.GetFullPath(cPath & "\" & cNomeDLL)
        If cFullName.StartsWith(cBase, StringComparison.OrdinalIgnoreCase) Then
            Return cFullName
        End If
        Return Nothing
    End Function
    'scarica da database il dll e lo carica in memoria come assembly
    Private Shared Function DownloadAssemblyDll(ByVal Connection As Priradex.Data.IConnection, ByVal cCodice As String) As Boolean
        ' Stays False unless the row exists, has both a name and a blob, and LoadAssemblyFromFile
        ' finds the interface in the written file.
        DownloadAssemblyDll = False
        Try
            ' Files are written into the folder holding this assembly, the same folder CheckDll
            ' checks dates against.
            Dim cPath As String = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName

            Dim cSql As New System.Text.StringBuilder
            cSql.Append("select * from FUNZIONI_CHECK_ANAGRAFICA where CODICE = :pCODICE")
            Dim oReaderDLL As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery(cSql.ToString, New Priradex.Data.clsParameters(":pCODICE", cCodice)), Priradex.Data.IRecordSet) 'ora leggo i files salvati e li scrivo su disco
            ' A missing row, a null file name or a null blob skips the write and leaves the result
            ' False.
            If Not oReaderDLL.EOF AndAlso Not oReaderDLL.Fields("nome_dll").IsNull AndAlso Not oReaderDLL.Fields("packeg").IsNull Then
                'prendo il nome-dll da database
                Dim cNomeDLL As String = oReaderDLL.Fields("nome_dll").Value.ToString
                Dim cFullName As String = GetPathInFolder(cPath, cNomeDLL)
                ' A name that resolves outside the folder is neither written nor loaded.
                If Not cFullName Is Nothing Then
                    If IO.File.Exists(cFullName) Then
                        IO.File.Delete(cFullName)
                    End If
                    'prendo i byte del file dell'applicazione principale salvato su database
                    Dim oStream As New System.IO.FileStream(cFullName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                    ' The blob is expected to come back as a Byte array; any other value type
                    ' makes the cast throw, which the Catch turns into False.
                    Dim aBytes() As Byte = CType(oReaderDLL.Fields("packeg").Value, System.Byte())
                    oStream.Write(aBytes, 0, aBytes.Length)
                    oStream.Close()
                    oStream.Dispose()

                    'ora carico l'assembly
                    DownloadAssemblyDll = LoadAssemblyFromFile(cCodice, cFullName)
                End If
            End If
            oReaderDLL.Close()

        Catch ex As Exception
            ' Any database, file or cast failure ends here as False; the caller in CheckDll
            ' ignores the result, so the code simply stays unregistered until the next CheckDll.
            DownloadAssemblyDll = False
        End Try
    End Function
    ''' <summary>
    ''' Registers the first type whose interfaces include ICheckDatiAnagrafici under cCodice and
    ''' returns True; if no type qualifies, or loading throws, it returns False and oModules is left
    ''' unchanged.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFile(ByVal cCodice As String, ByVal cFullName As String) As Boolean
        LoadAssemblyFromFile = False
        Try
            ' GetTypes throws when a type's dependencies cannot be resolved, which is why CheckDll
            ' writes the companion DLLs to disk before loading any main module.
            Dim aTypeList() As Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes

            Dim cNome As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim trovata As Boolean = False
            For Each t As Type In aTypeList
                Dim aInterfacce As Type() = t.GetInterfaces
                For i As Integer = 0 To aInterfacce.Length - 1
                    ' The interface is matched by its full name as a string rather than by Type
                    ' identity, so it is recognised even when the plug-in was bound against a
                    ' separately loaded copy of the interface.
                    If aInterfacce(i).FullName = _
                     "ClassiAnagrafica.ICheckDatiAnagrafici" Then
                        Dim a As System.Reflection.Assembly
                        a = System.Reflection.Assembly.LoadFrom(cFullName)

                        ' SortedList.Add throws on a duplicate key, so removing first turns this
                        ' into a replace, e.g. reloading code "A" swaps the old wrapper for the
                        ' new one.
                        If oModules.ContainsKey(cCodice) Then
                            oModules.Remove(cCodice)
                        End If
                        oModules.Add(cCodice, New clsFunzioneCheckAnagraficaGenericaAssembly(a, t, cCodice))

                        trovata = True
                        LoadAssemblyFromFile = True
                    End If
                    ' Both exits stop the scan at the first qualifying type; later types in
                    ' GetTypes order are never considered.
                    If trovata Then Exit For
                Next
                If trovata Then Exit For
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Installs a check module from a local file: it finds the implementing type, runs its
    ''' ExecuteOnSetup, replaces the database row for its code, then uploads the DLL and each file
    ''' in aFiles as blobs. Returns True only when all of that completes.
    ''' </summary>
    Public Shared Function SetupDll(ByVal Connection As Priradex.Data.IConnection, ByVal cFullName As String, ByVal aFiles() As String, ByVal Silent As Boolean) As Boolean
        SetupDll = False
        ' Stays Nothing if the file cannot be loaded or has no qualifying type, in which case no
        ' database work happens at all.
        Dim oModule As ICheckDatiAnagrafici = Nothing
        Dim xFile As IO.FileInfo = New IO.FileInfo(cFullName)
        Dim cFileNameCaricato As String = xFile.Name
        Try
            Dim aTypeList() As Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes

            Dim cNome As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim trovata As Boolean = False
            For Each t As Type In aTypeList
                Dim aInterfacce As Type() = t.GetInterfaces
                For i As Integer = 0 To aInterfacce.Length - 1
                    If aInterfacce(i).FullName = _
                     "ClassiAnagrafica.ICheckDatiAnagrafici" Then
                        ' An instance is created only to read its Codice, Tipo, NomeDll and
                        ' Descrizione and to run ExecuteOnSetup; it is not added to oModules.
                        oModule = clsFunzioneCheckAnagraficaGenericaAssembly.CreateInstanceFromAssembly(System.Reflection.Assembly.LoadFrom(cFullName), t)
                        trovata = True
                        SetupDll = True
                    End If
                    If trovata Then Exit For
                Next
                If trovata Then Exit For
            Next
        Catch ex As Exception
            oModule = Nothing
        End Try
        If Not oModule Is Nothing Then
            ' The transaction covers ExecuteOnSetup, the delete and the insert, so a refusal or
            ' error in that span rolls them back together.
            Connection.BeginTransaction()
            Try
                ' The module itself decides whether installation proceeds; False here skips all
                ' writes and leads to the rollback below.
                If oModule.ExecuteOnSetup(Connection, Silent) Then
                    Dim oSQL As System.Text.StringBuilder = Nothing
                    Dim oParameters As Priradex.Data.clsParameters = Nothing

                    'drop RECORD
                    oSQL = New System.Text.StringBuilder
                    oSQL.Append("select * from FUNZIONI_CHECK_ANAGRAFICA WHERE CODICE = :pCODICE")
                    ' The code is looked up first so that an existing row is deleted and
                    ' re-inserted, making repeated installs of the same code act as replacements.
                    Dim oReader As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pCODICE", oModule.Codice)), Priradex.Data.IRecordSet)
                    If Not oReader.EOF Then
                        oSQL = New System.Text.StringBuilder
                        oSQL.Append("delete from FUNZIONI_CHECK_ANAGRAFICA WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pCODICE", oModule.Codice), False)
                    End If
                    oReader.Close()

                    'insert RECORD
                    oSQL = New System.Text.StringBuilder
                    oParameters = New Priradex.Data.clsParameters
                    ' PACKEG is inserted as null because the bytes are written afterwards by
                    ' SaveStream.
                    oSQL.Append("insert into FUNZIONI_CHECK_ANAGRAFICA (TIPO, CODICE, NOME_DLL, DESCR, PACKEG) VALUES (:pTIPO, :pCODICE, :pNOME_DLL, :pDESCR, null)")
                    oParameters.Add(":pCODICE", oModule.Codice)
                    oParameters.Add(":pTIPO", oModule.Tipo)
                    oParameters.Add(":pNOME_DLL", oModule.NomeDll)
                    oParameters.Add(":pDESCR", oModule.Descrizione)
                    Connection.ExecuteNonQuery(oSQL.ToString, oParameters, False)
                    ' Committed before the blob upload, so the metadata row survives even if the
                    ' upload that follows fails.
                    Connection.EndTransaction()
                    'salvo la stream del file fisiicamente - senza transazione perchè ci mette troppo tempo a finire
                    'carico il file in byte nello stream
                    Dim oFileStream As New System.IO.FileStream(cFullName, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim oDataStream As New System.IO.MemoryStream()
                    ' A VB array declared with bound Length has Length+1 elements, e.g. a
                    ' 1000-byte file gives indices 0..1000, but only the first 1000 bytes are read
                    ' and written to the stream.
                    Dim aByteData(CInt(oFileStream.Length)) As Byte
                    oFileStream.Read(aByteData, 0, CInt(oFileStream.Length))
                    oDataStream.Write(aByteData, 0, CInt(oFileStream.Length))
                    oFileStream.Close()
                    oFileStream.Dispose()
                    ' The filter is passed as literal SQL text, so single quotes in the code are
                    ' doubled to keep it inside the literal, e.g. O'X becomes 'O''X'.
                    Connection.SaveStream("FUNZIONI_CHECK_ANAGRAFICA", "PACKEG", "CODICE = '" & oModule.Codice.Replace("'", "''") & "'", oDataStream)
                    oDataStream.Close()
                    oDataStream.Dispose()

                    ' Companion files go to FUNZIONI_CHECK_ANAGRAFICA_DLL keyed by code and file
                    ' name; CheckDll later writes them back next to the main DLL. A null or empty
                    ' aFiles skips this step.
                    If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
                        For Each cFullNameFile As String In aFiles
                            Dim f As IO.FileInfo = New IO.FileInfo(cFullNameFile)
                            'insert RECORD
                            oSQL = New System.Text.StringBuilder
                            oParameters = New Priradex.Data.clsParameters
                            oSQL.Append("insert into FUNZIONI_CHECK_ANAGRAFICA_DLL (CODICE, NOME_DLL, PACKEG) VALUES (:pCODICE, :pNOME_DLL, NULL)")
                            oParameters.Add(":pCODICE", oModule.Codice)
                            oParameters.Add(":pNOME_DLL", f.Name)
                            Connection.ExecuteNonQuery(oSQL.ToString, oParameters, False)

                            'salvo la stream del file fisiicamente - senza transazione perchè ci mette troppo tempo a finire
                            'carico il file in byte nello stream
                            oFileStream = New System.IO.FileStream(cFullNameFile, IO.FileMode.Open, IO.FileAccess.Read)
                            oDataStream = New System.IO.MemoryStream()
                            ReDim aByteData(CInt(oFileStream.Length))
                            oFileStream.Read(aByteData, 0, CInt(oFileStream.Length))
                            oDataStream.Write(aByteData, 0, CInt(oFileStream.Length))
                            oFileStream.Close()
                            oFileStream.Dispose()

                            ' The row is addressed by both code and file name, so each companion
                            ' file receives its own blob.
                            Connection.SaveStream("FUNZIONI_CHECK_ANAGRAFICA_DLL", "PACKEG", "CODICE = '" & oModule.Codice.Replace("'", "''") & "' AND NOME_DLL = '" & f.Name.Replace("'", "''") & "'", oDataStream)
                            oDataStream.Close()
                            oDataStream.Dispose()
                        Next

                    End If

                    SetupDll = True
                Else
                    SetupDll = False
                End If
            Catch ex As Exception
                ex.ToString()
                SetupDll = False
            End Try
            ' Any False result, whether from ExecuteOnSetup or from an exception, triggers
            ' RollBack.
            If Not SetupDll Then
                Connection.RollBack()
            End If
        End If
    End Function
    ''' <summary>
    ''' Same installation flow as SetupDll but for ICaptureQrCodeAnagrafica modules and the
    ''' FUNZIONI_QRCODE tables, whose main row has no TIPO column.
    ''' </summary>
    Public Shared Function SetupDllQRCODE(ByVal Connection As Priradex.Data.IConnection, ByVal cFullName As String, ByVal aFiles() As String, ByVal Silent As Boolean) As Boolean
        SetupDllQRCODE = False
        Dim oModule As ICaptureQrCodeAnagrafica = Nothing
        Dim xFile As IO.FileInfo = New IO.FileInfo(cFullName)
        Dim cFileNameCaricato As String = xFile.Name
        Try
            Dim aTypeList() As Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes

            Dim cNome As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim trovata As Boolean = False
            For Each t As Type In aTypeList
                Dim aInterfacce As Type() = t.GetInterfaces
                For i As Integer = 0 To aInterfacce.Length - 1
                    If aInterfacce(i).FullName = _
                     "ClassiAnagrafica.ICaptureQrCodeAnagrafica" Then
                        ' As in SetupDll, the instance only supplies metadata and runs
                        ' ExecuteOnSetup; oModulesQRCodeReader is not touched.
                        oModule = clsFunzioneQRCodeAnagraficaGenericaAssembly.CreateInstanceFromAssembly(System.Reflection.Assembly.LoadFrom(cFullName), t)
                        trovata = True
                        SetupDllQRCODE = True
                    End If
                    If trovata Then Exit For
                Next
                If trovata Then Exit For
            Next
        Catch ex As Exception
            oModule = Nothing
        End Try
        If Not oModule Is Nothing Then
            Connection.BeginTransaction()
            Try
                If oModule.ExecuteOnSetup(Connection, Silent) Then
                    Dim oSQL As System.Text.StringBuilder = Nothing
                    Dim oParameters As Priradex.Data.clsParameters = Nothing

                    'drop RECORD
                    oSQL = New System.Text.StringBuilder
                    oSQL.Append("select * from FUNZIONI_QRCODE_ANAGRAFICA WHERE CODICE = :pCODICE")
                    Dim oReader As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pCODICE", oModule.Codice)), Priradex.Data.IRecordSet)
                    If Not oReader.EOF Then
                        oSQL = New System.Text.StringBuilder
                        oSQL.Append("delete from FUNZIONI_QRCODE_ANAGRAFICA WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(oSQL.ToString, New Priradex.Data.clsParameters(":pCODICE", oModule.Codice), False)
                    End If
                    oReader.Close()

                    'insert RECORD
                    oSQL = New System.Text.StringBuilder
                    oParameters = New Priradex.Data.clsParameters
                    ' PACKEG starts null and is filled by SaveStream after the commit below.
                    oSQL.Append("insert into FUNZIONI_QRCODE_ANAGRAFICA (CODICE, NOME_DLL, DESCR, PACKEG) VALUES (:pCODICE, :pNOME_DLL, :pDESCR, null)")
                    oParameters.Add(":pCODICE", oModule.Codice)
                    oParameters.Add(":pNOME_DLL", oModule.NomeDll)
                    oParameters.Add(":pDESCR", oModule.Descrizione)
                    Connection.ExecuteNonQuery(oSQL.ToString, oParameters, False)
                    Connection.EndTransaction()
                    'salvo la stream del file fisiicamente - senza transazione perchè ci mette troppo tempo a finire
                    'carico il file in byte nello stream
                    Dim oFileStream As New System.IO.FileStream(cFullName, IO.FileMode.Open, IO.FileAccess.Read)
                    Dim oDataStream As New System.IO.MemoryStream()
                    ' The array has one spare element; exactly Length bytes are copied into the
                    ' upload stream.
                    Dim aByteData(CInt(oFileStream.Length)) As Byte
                    oFileStream.Read(aByteData, 0, CInt(oFileStream.Length))
                    oDataStream.Write(aByteData, 0, CInt(oFileStream.Length))
                    oFileStream.Close()
                    oFileStream.Dispose()
                    ' Quotes in the code are doubled because the filter is concatenated into the
                    ' SQL text.
                    Connection.SaveStream("FUNZIONI_QRCODE_ANAGRAFICA", "PACKEG", "CODICE = '" & oModule.Codice.Replace("'", "''") & "'", oDataStream)
                    oDataStream.Close()
                    oDataStream.Dispose()

                    If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
                        For Each cFullNameFile As String In aFiles
                            Dim f As IO.FileInfo = New IO.FileInfo(cFullNameFile)
                            'insert RECORD
                            oSQL = New System.Text.StringBuilder
                            oParameters = New Priradex.Data.clsParameters
                            ' Each companion file becomes its own row, keyed by code and bare file
                            ' name.
                            oSQL.Append("insert into FUNZIONI_QRCODE_ANAGRAFICA_DLL (CODICE, NOME_DLL, PACKEG) VALUES (:pCODICE, :pNOME_DLL, NULL)")
                            oParameters.Add(":pCODICE", oModule.Codice)
                            oParameters.Add(":pNOME_DLL", f.Name)
                            Connection.ExecuteNonQuery(oSQL.ToString, oParameters, False)

                            'salvo la stream del file fisiicamente - senza transazione perchè ci mette troppo tempo a finire
                            'carico il file in byte nello stream
                            oFileStream = New System.IO.FileStream(cFullNameFile, IO.FileMode.Open, IO.FileAccess.Read)
                            oDataStream = New System.IO.MemoryStream()
                            ReDim aByteData(CInt(oFileStream.Length))
                            oFileStream.Read(aByteData, 0, CInt(oFileStream.Length))
                            oDataStream.Write(aByteData, 0, CInt(oFileStream.Length))
                            oFileStream.Close()
                            oFileStream.Dispose()

                            Connection.SaveStream("FUNZIONI_QRCODE_ANAGRAFICA_DLL", "PACKEG", "CODICE = '" & oModule.Codice.Replace("'", "''") & "' AND NOME_DLL = '" & f.Name.Replace("'", "''") & "'", oDataStream)
                            oDataStream.Close()
                            oDataStream.Dispose()
                        Next

                    End If

                    SetupDllQRCODE = True
                Else
                    SetupDllQRCODE = False
                End If
            Catch ex As Exception
                SetupDllQRCODE = False
            End Try
            ' Rolls back whenever the result is False, including when ExecuteOnSetup refuses.
            If Not SetupDllQRCODE Then
                Connection.RollBack()
            End If
        End If
    End Function

    ''' <summary>
    ''' Syncs disk and registries in four passes: check companion files, check main modules, then
    ''' the same two steps for QR-code. Companion files are written first so main modules can
    ''' resolve them when loaded. Returns True when the check-module half finishes; the QR-code half
    ''' runs in its own Try and does not affect the result.
    ''' </summary>
    Public Shared Function CheckDll(ByVal Connection As Priradex.Data.IConnection) As Boolean
        CheckDll = False

        Try
            'PER PRIMA COSA MI LEGGO LE DLL SALVATE FISICAMENTE E LE SOSTITUISCO SE PIU VECCHIE
            Dim cPath As String = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            ' Every stored companion file is visited, with no filter by code.
            Dim oReader As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery("select * from FUNZIONI_CHECK_ANAGRAFICA_DLL"), Priradex.Data.IRecordSet)
            'ora leggo i files salvati e li scrivo su disco
            While Not oReader.EOF
                ' Rows missing either the name or the blob are skipped without touching the disk.
                If Not oReader.Fields("nome_dll").IsNull AndAlso Not oReader.Fields("packeg").IsNull Then
                'prendo il nome-dll da database
                Dim cNomeDLL As String = oReader.Fields("nome_dll").Value.ToString
                Dim cFullName As String = GetPathInFolder(cPath, cNomeDLL)
                ' A null DATA_INS makes this cast throw, which abandons the rest of the
                ' check-module half and leaves the result False; the QR-code half still runs.
                Dim dInsert As Date = CType(oReader.Fields("DATA_INS").Value, Date)
                'controllo di che data è... se è più vecchia verifico se è modificata
                Dim bScaricoDll As Boolean = False
                ' A name that escapes the folder is never written.
                If cFullName Is Nothing Then
                    bScaricoDll = False
                ElseIf IO.File.Exists(cFullName) Then
                    'prendo la data ultima modifica
                    If dInsert > (New IO.FileInfo(cFullName)).LastWriteTime Then
                        bScaricoDll = True
                    End If
                Else
                    bScaricoDll = True
                End If

                ' The AndAlso guard keeps File.Exists from seeing a Nothing path, because
                ' bScaricoDll is always False when cFullName is Nothing.
                If bScaricoDll AndAlso IO.File.Exists(cFullName) Then
                    IO.File.Delete(cFullName)
                End If

                If bScaricoDll Then
                    'prendo i byte del file dell'applicazione principale salvato su database
                    Dim oStream As New System.IO.FileStream(cFullName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                    Dim aBytes() As Byte = CType(oReader.Fields("packeg").Value, System.Byte())
                    oStream.Write(aBytes, 0, aBytes.Length)
                    oStream.Close()
                    oStream.Dispose()
                End If

                End If
                oReader.MoveNext()
            End While
            oReader.Close()

            'POI ME LE LEGGO DALLE DLL CHE SONO SU DATABASE
            oReader = CType(Connection.ExecuteQuery("SELECT TIPO, CODICE, NOME_DLL, DATA_INS FROM FUNZIONI_CHECK_ANAGRAFICA"), Priradex.Data.IRecordSet)
            While Not oReader.EOF
                Dim cCodice As String = oReader.Fields("CODICE").Value.ToString
                Dim cTipo As String = oReader.Fields("TIPO").Value.ToString
                'controllo se è in hashtable
                Dim oModule As clsFunzioneCheckAnagraficaGenericaAssembly = GetDllAssembly(cCodice)
                ' Codes already in oModules are skipped, so repeated calls only pick up modules
                ' added since the last run or ones that failed before.
                If oModule Is Nothing Then
                    Dim dData As Date = CType(oReader.Fields("data_ins").Value, Date)
                    'non è in hashtable,

                    Dim cNomeDll As String = oReader.Fields("nome_dll").Value.ToString
                    Dim bDaScaricare As Boolean = False

                    'vedo se da scaricare
                    Dim cFullNameDll As String = GetPathInFolder(cPath, cNomeDll)
                    ' Names resolving outside the folder are neither downloaded nor loaded, so
                    ' that code stays unregistered.
                    If cFullNameDll Is Nothing Then
                        bDaScaricare = False
                    ElseIf IO.File.Exists(cFullNameDll) Then
                        'prendo la data ultima modifica
                        Dim Info As New IO.FileInfo(cFullNameDll)
                        ' Same date rule as for companion files: a newer database row forces a
                        ' fresh download, otherwise the file on disk is loaded as it is.
                        If dData > Info.LastWriteTime Then
                            bDaScaricare = True
                        End If
                    Else
                        bDaScaricare = True
                    End If
                    ' Return values are ignored; a module that fails stays absent from oModules
                    ' and is retried on the next CheckDll call.
                    If bDaScaricare Then
                        'scarico il dll da database, lo salvo e lo carico come assembly
                        DownloadAssemblyDll(Connection, cCodice)
                    ElseIf Not cFullNameDll Is Nothing Then
                        'carico in memoria l'assembly
                        LoadAssemblyFromFile(cCodice, cFullNameDll)
                    End If

                End If

                oReader.MoveNext()
            End While
            oReader.Close()
            ' Set only after both check-module passes finish without an exception.
            CheckDll = True

        Catch ex As Exception
        End Try
        'PER PRIMA COSA MI LEGGO LE DLL SALVATE FISICAMENTE E LE SOSTITUISCO SE PIU VECCHIE
        Try
            ' A separate Try, so a failure in the check-module half does not prevent the QR-code
            ' files from being synced.
            Dim cPath As String = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            ' Companion files for QR-code modules, handled with the same date rule as the
            ' check-module files.
            Dim oReader As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery("select * from FUNZIONI_QRCODE_ANAGRAFICA_DLL"), Priradex.Data.IRecordSet)
            'ora leggo i files salvati e li scrivo su disco
            While Not oReader.EOF
                If Not oReader.Fields("nome_dll").IsNull AndAlso Not oReader.Fields("packeg").IsNull Then
                'prendo il nome-dll da database
                Dim cNomeDLL As String = oReader.Fields("nome_dll").Value.ToString
                Dim cFullName As String = GetPathInFolder(cPath, cNomeDLL)
                ' A null DATA_INS throws here and abandons the rest of the QR-code sync.
                Dim dInsert As Date = CType(oReader.Fields("DATA_INS").Value, Date)
                'controllo di che data è... se è più vecchia verifico se è modificata
                Dim bScaricoDll As Boolean = False
                If cFullName Is Nothing Then
                    bScaricoDll = False
                ElseIf IO.File.Exists(cFullName) Then
                    'prendo la data ultima modifica
                    If dInsert > (New IO.FileInfo(cFullName)).LastWriteTime Then
                        bScaricoDll = True
                    End If
                Else
                    bScaricoDll = True
                End If

                If bScaricoDll AndAlso IO.File.Exists(cFullName) Then
                    IO.File.Delete(cFullName)
                End If

                If bScaricoDll Then
                    'prendo i byte del file dell'applicazione principale salvato su database
                    Dim oStream As New System.IO.FileStream(cFullName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                    Dim aBytes() As Byte = CType(oReader.Fields("packeg").Value, System.Byte())
                    oStream.Write(aBytes, 0, aBytes.Length)
                    oStream.Close()
                    oStream.Dispose()
                End If

                End If
                oReader.MoveNext()
            End While
            oReader.Close()

            'POI ME LE LEGGO DALLE DLL CHE SONO SU DATABASE
            oReader = CType(Connection.ExecuteQuery("SELECT CODICE, NOME_DLL, DATA_INS FROM FUNZIONI_QRCODE_ANAGRAFICA"), Priradex.Data.IRecordSet)
            While Not oReader.EOF
                Dim cCodice As String = oReader.Fields("CODICE").Value.ToString
                'controllo se è in hashtable
                Dim oModule As clsFunzioneQRCodeAnagraficaGenericaAssembly = GetDllAssemblyQRCode(cCodice)
                ' Only codes missing from oModulesQRCodeReader are processed.
                If oModule Is Nothing Then
                    Dim dData As Date = CType(oReader.Fields("data_ins").Value, Date)
                    'non è in hashtable,

                    Dim cNomeDll As String = oReader.Fields("nome_dll").Value.ToString
                    Dim bDaScaricare As Boolean = False

                    'vedo se da scaricare
                    Dim cFullNameDll As String = GetPathInFolder(cPath, cNomeDll)
                    ' Out-of-folder names leave the code unregistered.
                    If cFullNameDll Is Nothing Then
                        bDaScaricare = False
                    ElseIf IO.File.Exists(cFullNameDll) Then
                        'prendo la data ultima modifica
                        Dim Info As New IO.FileInfo(cFullNameDll)
                        If dData > Info.LastWriteTime Then
                            bDaScaricare = True
                        End If
                    Else
                        bDaScaricare = True
                    End If
                    ' Results are ignored; failures are retried on the next CheckDll.
                    If bDaScaricare Then
                        'scarico il dll da database, lo salvo e lo carico come assembly
                        DownloadAssemblyDllQRCode(Connection, cCodice)
                    ElseIf Not cFullNameDll Is Nothing Then
                        'carico in memoria l'assembly
                        LoadAssemblyFromFileQRCode(cCodice, cFullNameDll)
                    End If

                End If

                oReader.MoveNext()
            End While
            oReader.Close()


        Catch ex As Exception
        End Try

    End Function
    'scarica da database il dll e lo carica in memoria come assembly
    Private Shared Function DownloadAssemblyDllQRCode(ByVal Connection As Priradex.Data.IConnection, ByVal cCodice As String) As Boolean
        ' Mirror of DownloadAssemblyDll for FUNZIONI_QRCODE_ANAGRAFICA, registering into
        ' oModulesQRCodeReader through LoadAssemblyFromFileQRCode.
        DownloadAssemblyDllQRCode = False
        Try
            Dim cPath As String = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName

            Dim cSql As New System.Text.StringBuilder
            cSql.Append("select * from FUNZIONI_QRCODE_ANAGRAFICA where CODICE = :pCODICE")
            Dim oReaderDLL As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery(cSql.ToString, New Priradex.Data.clsParameters(":pCODICE", cCodice)), Priradex.Data.IRecordSet) 'ora leggo i files salvati e li scrivo su disco
            ' Needs an existing row with both a name and a blob; otherwise the result stays False.
            If Not oReaderDLL.EOF AndAlso Not oReaderDLL.Fields("nome_dll").IsNull AndAlso Not oReaderDLL.Fields("packeg").IsNull Then
                'prendo il nome-dll da database
                Dim cNomeDLL As String = oReaderDLL.Fields("nome_dll").Value.ToString
                Dim cFullName As String = GetPathInFolder(cPath, cNomeDLL)
                ' A name that resolves outside the folder leaves the result False.
                If Not cFullName Is Nothing Then
                    If IO.File.Exists(cFullName) Then
                        IO.File.Delete(cFullName)
                    End If
                    'prendo i byte del file dell'applicazione principale salvato su database
                    Dim oStream As New System.IO.FileStream(cFullName, IO.FileMode.Create, IO.FileAccess.ReadWrite)
                    Dim aBytes() As Byte = CType(oReaderDLL.Fields("packeg").Value, System.Byte())
                    oStream.Write(aBytes, 0, aBytes.Length)
                    oStream.Close()
                    oStream.Dispose()

                    'ora carico l'assembly
                    DownloadAssemblyDllQRCode = LoadAssemblyFromFileQRCode(cCodice, cFullName)
                End If
            End If
            oReaderDLL.Close()

        Catch ex As Exception
            ' Any failure becomes False, which CheckDll ignores.
            DownloadAssemblyDllQRCode = False
        End Try
    End Function
    ''' <summary>
    ''' Registers the first type implementing ICaptureQrCodeAnagrafica under cCodice, replacing any
    ''' existing entry; returns False on no match or on any exception.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFileQRCode(ByVal cCodice As String, ByVal cFullName As String) As Boolean
        LoadAssemblyFromFileQRCode = False
        Try
            Dim aTypeList() As Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes

            Dim cNome As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim trovata As Boolean = False
            For Each t As Type In aTypeList
                Dim aInterfacce As Type() = t.GetInterfaces
                For i As Integer = 0 To aInterfacce.Length - 1
                    ' Matched by interface full name, as in LoadAssemblyFromFile.
                    If aInterfacce(i).FullName = _
                     "ClassiAnagrafica.ICaptureQrCodeAnagrafica" Then
                        Dim a As System.Reflection.Assembly
                        a = System.Reflection.Assembly.LoadFrom(cFullName)

                        ' Removal first because SortedList.Add rejects an existing key.
                        If oModulesQRCodeReader.ContainsKey(cCodice) Then
                            oModulesQRCodeReader.Remove(cCodice)
                        End If
                        oModulesQRCodeReader.Add(cCodice, New clsFunzioneQRCodeAnagraficaGenericaAssembly(a, t, cCodice))

                        trovata = True
                        LoadAssemblyFromFileQRCode = True
                    End If
                    ' The first qualifying type in GetTypes order wins.
                    If trovata Then Exit For
                Next
                If trovata Then Exit For
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns a new instance of each registered check module, keyed by code. With no connection
    ''' and action None every module is returned; with both given, only modules whose ActionsEnabled
    ''' contains the action are returned; a mix of the two returns an empty list.
    ''' </summary>
    Public Shared Function GetModulesPerTipo(ByVal Connection As Priradex.Data.IConnection, ByVal action As defCheckAnagraficaActions) As Collections.SortedList
        GetModulesPerTipo = New Collections.SortedList
        For Each xEntry As Collections.DictionaryEntry In oModules
            ' A fresh instance is created on every call, so callers never share module state
            ' through this list.
            Dim oModule As ICheckDatiAnagrafici = CType(xEntry.Value, clsFunzioneCheckAnagraficaGenericaAssembly).CreateInstance()
            If Not oModule Is Nothing Then
                ' Example: Connection Nothing with action None returns all codes, while Connection
                ' Nothing with a real action falls to the inner Else and adds nothing.
                If Connection Is Nothing AndAlso action = defCheckAnagraficaActions.None Then
                    GetModulesPerTipo.Add(xEntry.Key, oModule)
                Else
                    If Not Connection Is Nothing AndAlso Not action = defCheckAnagraficaActions.None Then
                        ' ActionsEnabled is asked anew for each module, with the caller's
                        ' connection, on every call.
                        If oModule.ActionsEnabled(Connection).Contains(action) Then
                            GetModulesPerTipo.Add(xEntry.Key, oModule)
                        Else
                            'non soddisfa la action
                        End If
                    Else
                        'nulla da fare
                    End If
                End If

            End If
        Next
    End Function
    ''' <summary>
    ''' Returns fresh QR-code module instances keyed by registry key; a null or empty cCodice
    ''' returns them all.
    ''' </summary>
    Public Shared Function GetModulesQRCode(ByVal cCodice As String) As Collections.SortedList
        GetModulesQRCode = New Collections.SortedList
        For Each xEntry As Collections.DictionaryEntry In oModulesQRCodeReader
            Dim oModule As ICaptureQrCodeAnagrafica = CType(xEntry.Value, clsFunzioneQRCodeAnagraficaGenericaAssembly).CreateInstance()
            If Not oModule Is Nothing Then
                If String.IsNullOrEmpty(cCodice) Then
                    GetModulesQRCode.Add(xEntry.Key, oModule)
                Else
                    ' The filter compares the instance's own Codice property, not the registry
                    ' key, with an exact, case-sensitive string comparison.
                    If oModule.Codice = cCodice Then
                        GetModulesQRCode.Add(xEntry.Key, oModule)
                    Else
                        'non soddisfa il codice
                    End If
                End If

            End If
        Next
    End Function
    ''' <summary>
    ''' Resizes the image held in OriginalStream and returns whichever stream is shorter, the
    ''' resized JPEG or OriginalStream itself; any failure returns Nothing.
    ''' </summary>
    Public Shared Function GetStreamImageResize(ByVal OriginalStream As System.IO.MemoryStream, ByVal OriginalImage As System.Drawing.Image, ByVal NewSize As System.Drawing.Size, ByVal ImageFileFormat As System.Drawing.Imaging.ImageFormat) As System.IO.MemoryStream
        Dim oStream As System.IO.MemoryStream = Nothing
        Try
            Dim image As New System.Drawing.Bitmap(OriginalImage)
            Dim nwidthValue As Integer = NewSize.Width
            Dim nheightValue As Integer = NewSize.Height

            ' Val over an Integer and CInt back give the same number, e.g. 200 stays 200.
            Dim nwidth As Integer = CInt(Microsoft.VisualBasic.Val(nwidthValue))
            Dim nheight As Integer = CInt(Microsoft.VisualBasic.Val(nheightValue))

            Dim SourceStream As System.IO.MemoryStream = OriginalStream

            Dim oImageProcess As New ImageResizer.ImageJob
            ' The output format is fixed to jpg in the instructions, e.g.
            ' width=200&height=150&format=jpg&mode=carve for a 200x150 size.
            oImageProcess.Instructions = New ImageResizer.Instructions(String.Format("width={0}&height={1}&format={2}&mode=carve", nwidth, nheight, "jpg"))
            ' Lets the job dispose the Bitmap built for it below once Build has run.
            oImageProcess.DisposeSourceObject = True
            Dim NewStream As New System.IO.MemoryStream
            ' The pixels come from OriginalStream; OriginalImage is only copied into the local
            ' bitmap, which is disposed below.
            oImageProcess.Source = New System.Drawing.Bitmap(SourceStream)
            oImageProcess.Dest = NewStream
            oImageProcess.Build()
            ' Keeps the smaller result: an 80 KB original resized to 30 KB returns the new stream,
            ' while a resize that grows to 90 KB returns the caller's original stream object.
            If NewStream.Length < OriginalStream.Length Then
                oStream = NewStream
            Else
                oStream = OriginalStream
            End If

            image.Dispose()

        Catch ex As Exception
            ' Any decoding or resizing error yields Nothing instead of throwing.
            oStream = Nothing
        End Try

        Return oStream
    End Function
    ''' <summary>
    ''' Variant taking an Image: it encodes the image in ImageFileFormat, resizes that encoding to
    ''' JPEG, and returns an Image decoded from whichever encoding is shorter, or Nothing on
    ''' failure.
    ''' </summary>
    Public Shared Function GetStreamImageResize(ByVal OriginalImage As System.Drawing.Image, ByVal NewSize As System.Drawing.Size, ByVal ImageFileFormat As System.Drawing.Imaging.ImageFormat) As System.Drawing.Image
        Dim ThumbImage As System.Drawing.Image = Nothing
        Try
            Dim image As New System.Drawing.Bitmap(OriginalImage)
            Dim nwidthValue As Integer = NewSize.Width
            Dim nheightValue As Integer = NewSize.Height

            Dim nwidth As Integer = CInt(Microsoft.VisualBasic.Val(nwidthValue))
            Dim nheight As Integer = CInt(Microsoft.VisualBasic.Val(nheightValue))

            Dim OriginalStream As New System.IO.MemoryStream
            ' The size comparison below is against this encoding, so the chosen format decides how
            ' large the original counts as.
            OriginalImage.Save(OriginalStream, ImageFileFormat)

            Dim oImageProcess As New ImageResizer.ImageJob
            ' Output is always jpg regardless of ImageFileFormat.
            oImageProcess.Instructions = New ImageResizer.Instructions(String.Format("width={0}&height={1}&format={2}&mode=carve", nwidth, nheight, "jpg"))
            oImageProcess.DisposeSourceObject = True
            Dim NewStream As New System.IO.MemoryStream
            oImageProcess.Source = New System.Drawing.Bitmap(OriginalStream)
            oImageProcess.Dest = NewStream
            oImageProcess.Build()
            ' Example: a 500 KB encoding against a 40 KB resize returns the resized image;
            ' otherwise the image is decoded back from the original encoding.
            If NewStream.Length < OriginalStream.Length Then
                ' Image.FromStream needs its stream to stay open for the image's lifetime, and
                ' neither stream is disposed here.
                ThumbImage = System.Drawing.Image.FromStream(NewStream)
            Else
                ThumbImage = System.Drawing.Image.FromStream(OriginalStream)
            End If

            image.Dispose()

        Catch ex As Exception
            ' Failures return Nothing rather than propagating.
            ThumbImage = Nothing
        End Try

        Return ThumbImage
    End Function
End Class
