' Keeps a process-wide cache, oModules, of generic-function DLLs keyed by their code, and keeps it
' in step with the FUNZIONI_GENERICHE table. CheckDll walks the table. For each code not yet
' cached, it either downloads the stored package to the folder of the running assembly or loads
' the local copy already there. Both routes end in LoadAssemblyFromFile, which registers the first
' type implementing IFunzioneGenerica. SetupDll goes the other way and publishes a DLL file into
' the table once the DLL's own setup hook agrees, and GetModulesPerAzione selects cached modules
' by action.
Imports System.IO
Imports Priradex.Data

Namespace ClassiArticoli
''' <summary>
''' Classe per il caricamento dell'assemblies che implementano le funzioni generiche
''' </summary>
Public Class clsFunzioniGenericheCollector

    ''' <summary>
    ''' Oggetto che contiene la lista di tutte le dll che hanno già dichiarato
    ''' di implementare il servizio
    ''' </summary>
    Public Shared oModules As New SortedList

    ''' <summary>
    ''' Resolves a file name against a folder and returns the full path only when it lies strictly
    ''' inside that folder, otherwise Nothing. For example, folder C:\app with x.dll gives
    ''' C:\app\x.dll, while ..\y.dll resolves to C:\y.dll and is rejected.
    ''' </summary>
    Private Shared Function GetFileInFolder(ByVal cFolder As String, ByVal cFileName As String) As String
        ' The trailing separator keeps a sibling such as C:\apple\x.dll from passing the prefix
        ' test for C:\app.
        Dim cBase As String = Path.GetFullPath(cFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim cFull As String = Path.GetFullPath(Path.Combine(cBase, cFileName))
        If cFull.Length <= cBase.Length OrElse Not cFull.StartsWith(cBase, StringComparison.OrdinalIgnoreCase) Then
            Return Nothing
        End If
        Return cFull
    End Function

    ''' <summary>
    ''' Returns the cached entry for the code, or Nothing when it has not been loaded in this
    ''' process.
    ''' </summary>
    Private Shared Function GetDllAssembly(ByVal cCodice As String) As clsFunzioneGenericaAssembly
        Dim oFnGenMod As clsFunzioneGenericaAssembly = Nothing
        If oModules.ContainsKey(cCodice) Then
            oFnGenMod = oModules(cCodice)
        End If
        Return oFnGenMod
    End Function

    ''' <summary>
    ''' Fetches the row for the code, writes its PACKEG bytes beside the running assembly under
    ''' NOME_DLL (replacing any existing file), and registers the result through
    ''' LoadAssemblyFromFile. Returns False when the row or either column is missing, when the name
    ''' escapes the folder, or when any step throws.
    ''' </summary>
    Private Shared Function DownloadAssemblyDll(ByVal Connection As IConnection, ByVal cCodice As String, ByVal cAzione As String) As Boolean
        Dim lRet As Boolean = False

        Try
            Dim CurrentDirectory As String = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            Dim sSQL As New System.Text.StringBuilder

            sSQL.Append("select * from FUNZIONI_GENERICHE where CODICE = :pCODICE")
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, _
                            New clsParameters(":pCODICE", cCodice))

            If Not oRs.EOF AndAlso Not oRs.Fields("nome_dll").IsNull AndAlso Not oRs.Fields("packeg").IsNull Then
                Dim cFileName As String = oRs.Fields("nome_dll").Value.ToString
                Dim cFullName As String = GetFileInFolder(CurrentDirectory, cFileName)
                If cFullName IsNot Nothing Then
                    If File.Exists(cFullName) Then
                        File.Delete(cFullName)
                    End If

                    ' PACKEG is expected to come back as a byte array.
                    File.WriteAllBytes(cFullName, oRs.Fields("packeg").Value)

                    lRet = LoadAssemblyFromFile(cCodice, cAzione, cFullName)
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Scans the assembly's types in order and registers the first one whose interfaces include
    ''' IFunzioneGenerica, under cCodice. Returns False when no type qualifies or anything throws,
    ''' including GetTypes itself.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFile(ByVal cCodice As String, ByVal cAzione As String, ByVal cFullName As String) As Boolean
        Dim ret As Boolean = False

        Try
            Dim types() As System.Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes()
            Dim cName As String = FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim lInterface As Boolean = False
            For Each typ As System.Type In types
                Dim i() As System.Type = typ.GetInterfaces
                For x As Integer = 0 To i.Length - 1
                    ' The interface is matched by its full name as text, not by type identity.
                    If i(x).FullName = "ClassiArticolo.ClassiArticoli.IFunzioneGenerica" Then
                        Dim oAsm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(cFullName)

                        ' SortedList.Add throws on an existing key, so any earlier entry for the
                        ' code is removed first; reloading a code replaces its module.
                        If oModules.ContainsKey(cCodice) Then
                            oModules.Remove(cCodice)
                        End If

                        oModules.Add(cCodice, New clsFunzioneGenericaAssembly(oAsm, typ, cCodice, cAzione))
                        lInterface = True
                        ret = True
                    End If
                    ' The flag is checked in both loops so that the first match ends the whole
                    ' scan.
                    If lInterface Then
                        Exit For
                    End If
                Next
                If lInterface Then
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Publishes a DLL file into FUNZIONI_GENERICHE. The first type implementing IFunzioneGenerica
    ''' is instantiated, and its ExecuteOnSetup decides, inside a transaction, whether to go on. The
    ''' row is keyed by the instance's Codice, not by the file name.
    ''' </summary>
    Public Shared Function SetupDll(ByVal Connection As IConnection, _
                                    ByVal cFullName As String, ByVal Silent As Boolean) As Boolean

        Dim ret As Boolean = False
        Dim oFnGen As IFunzioneGenerica = Nothing
        Dim CurrentDirectory As String = New FileInfo(cFullName).Name
        Try
            Dim types() As System.Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes()
            Dim cName As String = FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim lInterface As Boolean = False
            For Each typ As System.Type In types
                Dim i() As System.Type = typ.GetInterfaces
                For x As Integer = 0 To i.Length - 1
                    If i(x).FullName = "ClassiArticolo.ClassiArticoli.IFunzioneGenerica" Then
                        oFnGen = clsFunzioneGenericaAssembly.CreateInstanceFromAssembly(System.Reflection.Assembly.LoadFrom(cFullName), typ)
                        lInterface = True
                        ret = True
                    End If
                    If lInterface Then
                        Exit For
                    End If
                Next
                If lInterface Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' A load or instantiation failure leaves oFnGen empty, so no transaction is started.
            oFnGen = Nothing
        End Try

        If Not oFnGen Is Nothing Then
            Connection.BeginTransaction()
            Try
                If oFnGen.ExecuteOnSetup(Connection, Silent) Then
                    Dim sSQL As System.Text.StringBuilder = Nothing
                    Dim oParameters As clsParameters = Nothing

                    sSQL = New System.Text.StringBuilder
                    sSQL.Append("select * from FUNZIONI_GENERICHE WHERE CODICE = :pCODICE")
                    Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString, _
                                                                New clsParameters(":pCODICE", oFnGen.Codice))
                    ' Any existing row for the code is deleted, then a fresh one is inserted with
                    ' PACKEG null; the bytes are added afterwards.
                    If Not oRs.EOF Then
                        sSQL = New System.Text.StringBuilder
                        sSQL.Append("delete from FUNZIONI_GENERICHE WHERE CODICE = :pCODICE")
                        Connection.ExecuteNonQuery(sSQL.ToString, _
                                            New clsParameters(":pCODICE", oFnGen.Codice), False)

                    End If
                    oRs.Close()

                    sSQL = New System.Text.StringBuilder
                    oParameters = New clsParameters
                    sSQL.Append("insert into FUNZIONI_GENERICHE (AZIONE, CODICE, NOME_DLL, DESCR, PACKEG) VALUES (:pAZIONE, :pCODICE, :pNOME_DLL, :pDESCR, null)")
                    oParameters.Add(":pCODICE", oFnGen.Codice)
                    oParameters.Add(":pAZIONE", oFnGen.Azione)
                    oParameters.Add(":pNOME_DLL", oFnGen.NomeDll)
                    oParameters.Add(":pDESCR", oFnGen.Descrizione())
                    Connection.ExecuteNonQuery(sSQL.ToString, oParameters, False)

                    Using oFS As New System.IO.FileStream(cFullName, IO.FileMode.Open, IO.FileAccess.Read)
                        Using oMS As New System.IO.MemoryStream

                            ' VB array bounds are inclusive, so a 1000-byte file gives a
                            ' 1001-element buffer; only the first 1000 bytes are read and written.
                            Dim buffer(oFS.Length) As Byte
                            oFS.Read(buffer, 0, oFS.Length)
                            oMS.Write(buffer, 0, oFS.Length)

                            ' The rows are committed before SaveStream writes the package bytes
                            ' into PACKEG of the row chosen by CODICE.
                            Connection.EndTransaction()
                            ' Single quotes in the code are doubled for the SQL literal, so O'K
                            ' becomes 'O''K'.
                            Connection.SaveStream("FUNZIONI_GENERICHE", "PACKEG", "CODICE = '" & Replace(oFnGen.Codice, "'", "''") & "'", oMS)
                        End Using
                    End Using
                    ret = True
                Else
                    ret = False
                End If
            Catch ex As Exception
                ret = False
            End Try

            ' A declined setup or any exception leads to a rollback call.
            If Not ret Then
                Connection.RollBack()
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Syncs the cache with every table row in ORDINE order. For each code not yet cached, the
    ''' package is downloaded when the local file is missing or DATA_INS is later than the file's
    ''' last write time; otherwise the local file is loaded. The result of each load is ignored, and
    ''' True only means the loop finished without an exception.
    ''' </summary>
    Public Shared Function CheckDll(ByVal Connection As IConnection) As Boolean
        Dim ret As Boolean = False

        Try
            Dim CurrentDirectory As String = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName

            Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT AZIONE, CODICE, NOME_DLL, DATA_INS FROM FUNZIONI_GENERICHE ORDER BY ORDINE")
            Do While Not oRs.EOF
                Dim cCodice As String = oRs.Fields("CODICE").Value.ToString
                Dim cAzione As String = oRs.Fields("AZIONE").Value.ToString

                ' Codes already cached are skipped even when the table holds a newer package.
                If GetDllAssembly(cCodice) Is Nothing Then
                    Dim dDataModifica As Date = oRs.Fields("data_ins").Value
                    Dim cFileName As String = oRs.Fields("nome_dll").Value.ToString

                    Dim lDownload As Boolean = False

                    Dim cFullName As String = GetFileInFolder(CurrentDirectory, cFileName)

                    If cFullName IsNot Nothing Then
                        If IO.File.Exists(cFullName) Then
                            Dim FH As New IO.FileInfo(cFullName)
                            Dim dFileChanged As Date = FH.LastWriteTime
                            ' For example, a row stamped an hour after the file was written
                            ' triggers a download, while a file written after the stamp is loaded
                            ' as it is.
                            If dDataModifica > dFileChanged Then
                                lDownload = True
                            End If
                        Else
                            lDownload = True
                        End If

                        If lDownload Then
                            'Scarico il file aggiornato per la copia in locale e il caricamento in memoria
                            DownloadAssemblyDll(Connection, cCodice, cAzione)
                        Else
                            'Carico in memoria la nuova dll
                            LoadAssemblyFromFile(cCodice, cAzione, cFullName)
                        End If
                    End If
                End If
                oRs.MoveNext()
            Loop
            oRs.Close()
            ret = True

        Catch ex As Exception

        End Try

        Return ret
    End Function


    ''' <summary>
    ''' Builds a new list of the cached modules whose Azione equals cAzione, keyed by code and
    ''' sharing the same module objects. The list is empty when none match.
    ''' </summary>
    Public Shared Function GetModulesPerAzione(ByVal cAzione As String) As SortedList
        Dim oModuliPerAzione As New SortedList
        Dim oDictionaryEnumerator As IDictionaryEnumerator = oModules.GetEnumerator

        Do While oDictionaryEnumerator.MoveNext
            Dim oObj As DictionaryEntry = oDictionaryEnumerator.Current
            If CType(oObj.Value, clsFunzioneGenericaAssembly).Azione = cAzione Then
                oModuliPerAzione.Add(oObj.Key, oObj.Value)
            End If
        Loop

        Return oModuliPerAzione
    End Function
End Class
End Namespace
