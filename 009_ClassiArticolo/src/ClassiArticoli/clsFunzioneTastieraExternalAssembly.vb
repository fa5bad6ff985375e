' Loads plug-in assemblies that implement IFunzioneTastieraExternal from database blobs and caches
' them per function code in a shared SortedList. CreateInstance first looks in the cache. On a
' miss, DownloadAssemblyDll writes the main file and its companion files from
' FUNZIONI_EXTERNAL_DLL and FUNZIONI_EXTERNAL_DLL_FILES into this assembly's folder, loads the
' companion .dll files, and then LoadAssemblyFromFile registers the main file's implementing type.
' CheckDll walks every stored code and downloads only when the local file is missing or older than
' the row. SetupDll goes the other way: it runs a local plug-in's Setup and stores its metadata
' and file bytes in both tables.
Imports System.Reflection
Imports System.Security.Permissions
Imports Priradex.Data
Namespace ClassiArticoli
''' <summary>
''' One cache entry: the loaded assembly, the type in it that implements IFunzioneTastieraExternal,
''' and the code, description and id taken from the database row.
''' </summary>
Public Class clsFunzioneTastieraExternalAssembly
    Public DllAssembly As Assembly = Nothing
    Public TypeAssembly As Type
    Public Codice As String = ""
    Public Descrizione As String = ""
    Public IdFunzione As Int64 = 0


    Public Sub New(ByVal DllAssembly As Assembly, ByVal TypeAssembly As Type, ByVal cCodice As String, ByVal cDescrizione As String, ByVal nIdFunzione As Int64)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
        Me.Codice = cCodice
        Me.Descrizione = cDescrizione
        Me.IdFunzione = nIdFunzione
    End Sub
    ''' <summary>
    ''' Builds a new plug-in object on every call from the stored assembly and type, so callers
    ''' never share an instance through this method.
    ''' </summary>
    Public Function CreateInstance() As IFunzioneTastieraExternal
        Return CreateInstanceFromAssembly(Me.DllAssembly, Me.TypeAssembly)
    End Function

    ''' <summary>
    ''' Cache keyed by function code string, shared by the whole process. Entries are added only by
    ''' LoadAssemblyFromFile, which removes an existing key first because SortedList.Add throws on a
    ''' duplicate key.
    ''' </summary>
    Shared oModules As New SortedList
    ''' <summary>
    ''' Returns the cache object itself rather than a copy, so callers see and can change the same
    ''' entries the static methods use.
    ''' </summary>
    Public Shared ReadOnly Property Modules() As SortedList
        Get
            Return oModules
        End Get
    End Property


    ''' <summary>
    ''' Assembly.CreateInstance uses the type's parameterless constructor. Any exception, including
    ''' a failed DirectCast when the object does not implement the interface, is turned into a
    ''' Nothing result.
    ''' </summary>
    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As Assembly, ByVal TypeAssembly As Type) As IFunzioneTastieraExternal
        Dim oType As IFunzioneTastieraExternal = Nothing
        Try
            oType = DirectCast(DllAssembly.CreateInstance(TypeAssembly.FullName), IFunzioneTastieraExternal)
        Catch ex As Exception
            oType = Nothing
        End Try
        Return oType
    End Function

    ''' <summary>
    ''' Returns Nothing when the code has not been loaded yet; callers treat that as the signal to
    ''' download.
    ''' </summary>
    Private Shared Function GetDllAssembly(ByVal CodiceFunzione As String) As clsFunzioneTastieraExternalAssembly
        Dim ret As clsFunzioneTastieraExternalAssembly = Nothing
        If oModules.ContainsKey(CodiceFunzione) = True Then
            ret = DirectCast(oModules(CodiceFunzione), clsFunzioneTastieraExternalAssembly)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Joins folder and name, resolves both to full paths, and requires the result to begin with
    ''' the folder plus a separator, ignoring case. For example, Folder "C:\App" with "plug.dll"
    ''' resolves to "C:\App\plug.dll", which starts with "C:\App\" and is accepted. "..\plug.dll"
    ''' resolves to "C:\plug.dll" and raises IOException. The returned path is the unresolved
    ''' concatenation.
    ''' </summary>
    Private Shared Function PercorsoInCartella(ByVal Folder As String, ByVal NomeFile As String) As String
        Dim cPercorso As String = Folder & "\" & NomeFile
        Dim cBase As String = IO.Path.GetFullPath(Folder).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        If Not IO.Path.GetFullPath(cPercorso).StartsWith(cBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IO.IOException("Nome file non valido: " & NomeFile)
        End If
        Return cPercorso
    End Function

    ''' <summary>
    ''' Returns True only if the main row has both a name and bytes, every companion .dll loads, and
    ''' the main file has an implementing type. Any exception, including the IOException from
    ''' PercorsoInCartella, yields False.
    ''' </summary>
    Private Shared Function DownloadAssemblyDll(ByVal Connection As IConnection, ByVal CodiceFunzione As String) As Boolean
        Dim ret As Boolean = False
        Try

            ' Every downloaded file is written into the directory that holds this executing
            ' assembly.
            Dim Folder As String = New System.IO.FileInfo(Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName

            Dim sbBuilder As New System.Text.StringBuilder()
            Dim Trovato As Boolean = False
            Dim FileDll As String = ""
            Dim descrizioneFunz As String = ""
            Dim nIdFunzione As Int64 = 0

            sbBuilder.Append("select * from FUNZIONI_EXTERNAL_DLL where CODICE = :pCODICE")
            Dim oDataSet As IRecordSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", CodiceFunzione))
            If oDataSet.EOF = False Then
                ' If either column is null, Trovato stays False, no companion files are fetched,
                ' and the method returns False.
                If oDataSet.Fields("nome_dll").IsNull = False AndAlso oDataSet.Fields("packeg").IsNull = False Then
                    Dim nomeFileDll As String = oDataSet.Fields("nome_dll").Value.ToString
                    Dim NomeFileDllPath As String = PercorsoInCartella(Folder, nomeFileDll)
                    ' Description and id are converted implicitly from the field values. A null in
                    ' either column makes the conversion throw, and the outer Catch turns that
                    ' into False.
                    descrizioneFunz = oDataSet.Fields("descrizione").Value
                    nIdFunzione = oDataSet.Fields("idfunzione").Value
                    FileDll = NomeFileDllPath
                    If IO.File.Exists(NomeFileDllPath) = True Then
                        IO.File.Delete(NomeFileDllPath)
                    End If
                    ' An existing file is deleted and rewritten from the blob. If the delete or
                    ' write fails, the exception reaches the outer Catch and the whole download
                    ' returns False.
                    IO.File.WriteAllBytes(NomeFileDllPath, oDataSet.Fields("packeg").Value)
                    Trovato = True
                End If
            End If
            oDataSet.Close()

            ' Companion files are written and loaded before the main file is inspected.
            ' LoadAssemblyFromFile calls GetTypes, which can fail if assemblies the main file
            ' references cannot be resolved.
            If Trovato = True Then
                ret = True
                sbBuilder = New System.Text.StringBuilder()
                sbBuilder.Append("select * from FUNZIONI_EXTERNAL_DLL_FILES where CODICE = :pCODICE")
                oDataSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", CodiceFunzione))
                ' The loop ends at the first companion .dll that fails to load; the remaining rows
                ' are neither written nor loaded.
                While oDataSet.EOF = False And ret = True
                    Dim nomeFileDll As String = oDataSet.Fields("nome_dll").Value.ToString
                    Dim NomeFileDllPath As String = PercorsoInCartella(Folder, nomeFileDll)

                    If IO.File.Exists(NomeFileDllPath) = True Then
                        IO.File.Delete(NomeFileDllPath)
                    End If
                    IO.File.WriteAllBytes(NomeFileDllPath, oDataSet.Fields("packeg").Value)

                    ' The extension test is case-insensitive: "Helper.Dll" is loaded, while a file
                    ' such as "config.xml" is only written to disk.
                    If NomeFileDllPath.Trim.ToUpper.EndsWith(".DLL") = True Then
                        ret = LoadAssemblyFromFileUnsafe(NomeFileDllPath)
                    End If

                    oDataSet.MoveNext()
                End While
                ' Only when every companion succeeded is the main file loaded and registered under
                ' CodiceFunzione, with the description and id read above.
                oDataSet.Close()

                'carica file dll principale
                If ret = True Then ret = LoadAssemblyFromFile(CodiceFunzione, FileDll, descrizioneFunz, nIdFunzione)

            End If

        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Scans the file's types in GetTypes order and registers the first one whose interfaces
    ''' include "ClassiArticolo.ClassiArticoli.IFunzioneTastieraExternal" under CodiceFunzione,
    ''' replacing any earlier entry. Returns False when no type matches or when anything throws.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFile(ByVal CodiceFunzione As String, ByVal cFullName As String, ByVal cDescrizione As String, ByVal nIdFunzione As Int64) As Boolean
        Dim ret As Boolean = False
        Dim cFileName As String
        cFileName = New System.IO.FileInfo(cFullName).Name
        Try
            Dim assy As Assembly
            Dim ListTypes As Type() = Reflection.Assembly.LoadFrom(cFullName).GetTypes
            Dim NomeFile As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim Trovato As Boolean = False
            For Each itemType As Type In ListTypes
                For Each interfaceType As Type In itemType.GetInterfaces
                    ' The match compares the interface by full name string, case-sensitively,
                    ' rather than by Type identity.
                    If interfaceType.FullName = "ClassiArticolo.ClassiArticoli.IFunzioneTastieraExternal" Then
                        assy = Assembly.LoadFrom(cFullName)
                        If oModules.ContainsKey(CodiceFunzione) = True Then
                            oModules.Remove(CodiceFunzione)
                        End If
                        oModules.Add(CodiceFunzione, New clsFunzioneTastieraExternalAssembly(assy, itemType, CodiceFunzione, cDescrizione, nIdFunzione))
                        Trovato = True
                        ret = True
                    End If
                    ' Together with the outer Exit For, this stops at the first match, so a file
                    ' with several implementing types registers only the first.
                    If Trovato = True Then Exit For
                Next
                If Trovato = True Then Exit For
            Next
        Catch ex As Exception
            ex.ToString()
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Loads the file into the process without inspecting its types. The result is True exactly
    ''' when LoadFrom did not throw.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFileUnsafe(ByVal cFullName As String) As Boolean
        Dim ret As Boolean = False
        Try
            Dim assy As Assembly = Reflection.Assembly.LoadFrom(cFullName)
            ret = True
        Catch ex As Exception
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Cache first; on a miss, it downloads and looks up again. Returns Nothing when the code has
    ''' no usable row, the download fails, or instantiation fails.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal Connection As IConnection, ByVal CodiceFunzione As String) As IFunzioneTastieraExternal
        Dim ret As IFunzioneTastieraExternal = Nothing
        Dim mdl As clsFunzioneTastieraExternalAssembly

        mdl = GetDllAssembly(CodiceFunzione)
        If mdl Is Nothing Then
            If DownloadAssemblyDll(Connection, CodiceFunzione) = True Then
                mdl = GetDllAssembly(CodiceFunzione)
            End If
        End If

        If Not mdl Is Nothing Then
            Try
                ret = mdl.CreateInstance()
            Catch ex As Exception
                Return Nothing
            End Try
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Loads cFullName locally and instantiates its first implementing type. Only if that
    ''' instance's Setup(Connection) returns True does it replace the plug-in's rows in both tables,
    ''' keyed by the instance's Codice rather than the file name, and store the main file and aFiles
    ''' bytes. Returns False if Setup throws or returns False, or if the database block throws.
    ''' </summary>
    Public Shared Function SetupDll(ByVal Connection As IConnection, ByVal cFullName As String, ByVal aFiles() As String, ByVal Silent As Boolean) As Boolean
        Dim ret As Boolean = False
        Dim ofunzione As IFunzioneTastieraExternal = Nothing
        Dim aCurrentFile As String = New System.IO.FileInfo(cFullName).Name

        Try
            ' Instantiates every cached plug-in and reads its NomeDll for comparison with the file
            ' name being installed. Each key is already cached, so no download happens here, and
            ' every exception in this pass is swallowed.
            If Not oModules Is Nothing AndAlso oModules.Count > 0 Then
                Dim curr As DictionaryEntry
                For Each curr In oModules
                    Try
                        Dim mdl As String = (CreateInstance(Connection, curr.Key)).NomeDll
                        If mdl = aCurrentFile Then
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception

        End Try

        ' Same first-match scan as LoadAssemblyFromFile, but nothing is added to the cache; only a
        ' fresh instance is produced.
        Try
            Dim assy As Assembly
            Dim ListTypes As Type() = Reflection.Assembly.LoadFrom(cFullName).GetTypes
            Dim NomeFile As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim Trovato As Boolean = False
            For Each itemType As Type In ListTypes
                For Each interfaceType As Type In itemType.GetInterfaces
                    If interfaceType.FullName = "ClassiArticolo.ClassiArticoli.IFunzioneTastieraExternal" Then
                        ofunzione = CreateInstanceFromAssembly(Assembly.LoadFrom(cFullName), itemType)
                        Trovato = True
                        ret = True
                    End If
                    If Trovato = True Then Exit For
                Next
                If Trovato = True Then Exit For
            Next
        Catch ex As Exception
            ofunzione = Nothing
        End Try
        If Not ofunzione Is Nothing Then

            Dim ret2 As Boolean = False
            Try
                ' If Setup throws, ret becomes False and ret2 stays False, so no database writes
                ' follow.
                ret2 = ofunzione.Setup(Connection)
            Catch ex As Exception
                ret = False
            End Try

            ' ret is reset to False so that any exception inside the Try leaves it False and
            ' triggers the RollBack below.
            If ret2 = True Then
                Connection.BeginTransaction()
                ret = False
                Try
                    Dim sbBuilder As System.Text.StringBuilder = Nothing
                    Dim oParam As clsParameters = Nothing
                    sbBuilder = New System.Text.StringBuilder()
                    sbBuilder.Append("select * from FUNZIONI_EXTERNAL_DLL where CODICE = :pCODICE")
                    ' Each table is queried first, and the delete runs only when at least one row
                    ' exists for this Codice.
                    Dim oDataSetClear As IRecordSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", ofunzione.Codice))
                    If oDataSetClear.EOF = False Then
                        sbBuilder = New System.Text.StringBuilder()
                        sbBuilder.Append("delete from FUNZIONI_EXTERNAL_DLL where CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sbBuilder.ToString, New clsParameters(":pCODICE", ofunzione.Codice), False)
                    End If
                    oDataSetClear.Close()
                    sbBuilder = New System.Text.StringBuilder()
                    sbBuilder.Append("select * from FUNZIONI_EXTERNAL_DLL_FILES where CODICE = :pCODICE")
                    oDataSetClear = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", ofunzione.Codice))
                    If oDataSetClear.EOF = False Then
                        sbBuilder = New System.Text.StringBuilder()
                        sbBuilder.Append("delete from FUNZIONI_EXTERNAL_DLL_FILES where CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sbBuilder.ToString, New clsParameters(":pCODICE", ofunzione.Codice), False)
                    End If
                    oDataSetClear.Close()

                    sbBuilder = New System.Text.StringBuilder()
                    oParam = New clsParameters()
                    ' The main row is inserted with a null PACKEG; its bytes are attached later by
                    ' SaveStream. The WHERE text there doubles single quotes, so Codice "O'K"
                    ' becomes "CODICE = 'O''K'".
                    sbBuilder.Append("insert into FUNZIONI_EXTERNAL_DLL (CODICE, DESCRIZIONE, NOME_DLL, IDFUNZIONE, PACKEG) VALUES (:pCODICE, :pDESCRIZIONE, :pNOME_DLL, :pIDFUNZIONE, NULL)")
                    oParam.Add(":pCODICE", ofunzione.Codice)
                    oParam.Add(":pDESCRIZIONE", ofunzione.Descrizione)
                    oParam.Add(":pNOME_DLL", ofunzione.NomeDll)
                    oParam.Add(":pIDFUNZIONE", ofunzione.IdFunzione)
                    Connection.ExecuteNonQuery(sbBuilder.ToString, oParam, False)
                    ' Each companion row is keyed by the bare file name, which is the name
                    ' DownloadAssemblyDll later writes next to this assembly.
                    If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
                        For Each aSingleFile As String In aFiles
                            Dim objInfoFileSingle As New System.IO.FileInfo(aSingleFile)
                            sbBuilder = New System.Text.StringBuilder()
                            oParam = New clsParameters()
                            sbBuilder.Append("insert into FUNZIONI_EXTERNAL_DLL_FILES (CODICE, NOME_DLL, PACKEG) VALUES (:pCODICE, :pNOME_DLL, NULL)")
                            oParam.Add(":pCODICE", ofunzione.Codice)
                            oParam.Add(":pNOME_DLL", objInfoFileSingle.Name)
                            Connection.ExecuteNonQuery(sbBuilder.ToString, oParam, False)

                            Dim streamDll As New IO.FileStream(aSingleFile, IO.FileMode.Open, System.IO.FileAccess.Read)
                            Dim msDll As New System.IO.MemoryStream
                            ' b(n) declares n+1 elements; only the first streamDll.Length bytes
                            ' are read and copied into msDll.
                            Dim b(streamDll.Length) As Byte
                            streamDll.Read(b, 0, streamDll.Length)
                            msDll.Write(b, 0, streamDll.Length)

                            Connection.SaveStream("FUNZIONI_EXTERNAL_DLL_FILES", "PACKEG", "CODICE = '" & ofunzione.Codice.Replace("'", "''") & "' AND NOME_DLL = '" & objInfoFileSingle.Name.Replace("'", "''") & "'", msDll)
                            streamDll.Close()
                            streamDll.Dispose()
                            msDll.Close()
                            msDll.Dispose()
                        Next
                    End If

                    ' The transaction ends here. The main file's bytes, and a second write of each
                    ' companion's bytes, are saved after it.
                    Connection.EndTransaction()
                    ret = True

                    Dim streamExe As New IO.FileStream(cFullName, IO.FileMode.Open, System.IO.FileAccess.Read)
                    Dim msExe As New System.IO.MemoryStream
                    Dim bExe(streamExe.Length) As Byte
                    streamExe.Read(bExe, 0, streamExe.Length)
                    msExe.Write(bExe, 0, streamExe.Length)

                    ' Finally closes both streams even if SaveStream throws; the exception then
                    ' reaches the surrounding Catch with ret still False.
                    Try
                        Connection.SaveStream("FUNZIONI_EXTERNAL_DLL", "PACKEG", "CODICE = '" & ofunzione.Codice.Replace("'", "''") & "'", msExe)
                    Finally
                        streamExe.Close()
                        streamExe.Dispose()
                        msExe.Close()
                        msExe.Dispose()
                    End Try
                    If Not aFiles Is Nothing AndAlso aFiles.Length > 0 Then
                        For Each aSingleFile As String In aFiles
                            Dim objInfoFileSingle As New System.IO.FileInfo(aSingleFile)
                            Dim streamDll As New IO.FileStream(aSingleFile, IO.FileMode.Open, System.IO.FileAccess.Read)
                            Dim msDll As New System.IO.MemoryStream
                            Dim b(streamDll.Length) As Byte
                            streamDll.Read(b, 0, streamDll.Length)
                            msDll.Write(b, 0, streamDll.Length)

                            Connection.SaveStream("FUNZIONI_EXTERNAL_DLL_FILES", "PACKEG", "CODICE = '" & ofunzione.Codice.Replace("'", "''") & "' AND NOME_DLL = '" & objInfoFileSingle.Name.Replace("'", "''") & "'", msDll)

                            streamDll.Close()
                            streamDll.Dispose()
                            msDll.Close()
                            msDll.Dispose()
                        Next
                    End If


                    ret = True
                Catch ex As Exception

                End Try
                ' ret is still False here only if the block above threw before reaching its final
                ' assignments.
                If ret = False Then
                    Connection.RollBack()
                End If
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Walks every FUNZIONI_EXTERNAL_DLL row in code order and skips codes already cached. An
    ''' uncached code is downloaded when its file is missing or older than DATA_INS; otherwise its
    ''' files already on disk are loaded. The result is False if any processed code fails, and also
    ''' when no row needed processing, because ret starts False and is set only for uncached codes.
    ''' </summary>
    Public Shared Function CheckDll(ByVal Connection As IConnection) As Boolean
        Dim ret As Boolean = False
        Dim Fallito As Boolean = False
        Try
            Dim Folder As String = New System.IO.FileInfo(Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName

            Dim sbBuilder As New System.Text.StringBuilder()
            sbBuilder.Append("SELECT ")
            sbBuilder.Append(" FUNZIONI_EXTERNAL_DLL.CODICE, FUNZIONI_EXTERNAL_DLL.DESCRIZIONE, FUNZIONI_EXTERNAL_DLL.DATA_INS, FUNZIONI_EXTERNAL_DLL.NOME_DLL, FUNZIONI_EXTERNAL_DLL.IDFUNZIONE")
            sbBuilder.Append(" FROM FUNZIONI_EXTERNAL_DLL")
            sbBuilder.Append(" ORDER BY FUNZIONI_EXTERNAL_DLL.CODICE")
            Dim oDataSet As IRecordSet = Connection.ExecuteQuery(sbBuilder.ToString)
            While oDataSet.EOF = False
                ' The code is held as an Object wrapping the string and is passed to the String
                ' parameters of the methods below.
                Dim CodiceFunzione As Object = oDataSet.Fields("codice").Value.ToString
                Dim mdl As clsFunzioneTastieraExternalAssembly = GetDllAssembly(CodiceFunzione)
                Dim descrizioneFunz As String = ""
                Dim nIdFunzione As Int64 = 0
                descrizioneFunz = oDataSet.Fields("descrizione").Value
                nIdFunzione = oDataSet.Fields("idfunzione").Value
                If mdl Is Nothing Then
                    Dim DataIns As DateTime = oDataSet.Fields("data_ins").Value
                    Dim nomeFileDll As String = oDataSet.Fields("nome_dll").Value.ToString
                    Dim ok As Boolean = False

                    ' A stored name that escapes the folder throws here, and the outer Catch ends
                    ' the whole walk.
                    Dim NomeFileDllPath As String = PercorsoInCartella(Folder, nomeFileDll)
                    If IO.File.Exists(NomeFileDllPath) = True Then
                        Dim objInfoFile As New System.IO.FileInfo(NomeFileDllPath)
                        ' For example, DATA_INS 10:00 against a file last written at 9:00 triggers
                        ' a download. A file written at 11:00 is reused as it is.
                        If DataIns > objInfoFile.LastWriteTime Then
                            ok = True
                        End If
                    Else
                        ok = True
                    End If

                    If ok = True Then
                        ret = DownloadAssemblyDll(Connection, CodiceFunzione)
                    Else
                        ' Reuse path: companion files are not rewritten. Each listed .dll is
                        ' loaded from disk, and a missing one makes LoadFrom fail, which stops the
                        ' loop with False.
                        ret = True
                        sbBuilder = New System.Text.StringBuilder()
                        sbBuilder.Append("select * from FUNZIONI_EXTERNAL_DLL_FILES where CODICE = :pCODICE")
                        Dim oDataSet2 As IRecordSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", CodiceFunzione))
                        While oDataSet2.EOF = False AndAlso ret <> False
                            Dim nomeFileDllFile As String = oDataSet2.Fields("nome_dll").Value.ToString
                            Dim NomeFileDllFilePath As String = PercorsoInCartella(Folder, nomeFileDllFile)

                            If NomeFileDllFilePath.Trim.ToUpper.EndsWith(".DLL") = True Then
                                ret = LoadAssemblyFromFileUnsafe(NomeFileDllFilePath)
                            End If
                            oDataSet2.MoveNext()
                        End While
                        oDataSet2.Close()
                        'carica file dll principale
                        If ret = True Then ret = LoadAssemblyFromFile(CodiceFunzione, NomeFileDllPath, descrizioneFunz, nIdFunzione)
                    End If
                    ' Fallito keeps an earlier failure from being hidden when a later code
                    ' succeeds and overwrites ret.
                    If ret = False Then Fallito = True
                End If


                oDataSet.MoveNext()
            End While
            oDataSet.Close()
        Catch ex As Exception
            ex.ToString()
        End Try
        If Fallito = True Then ret = False
        Return ret
    End Function
End Class
End Namespace
