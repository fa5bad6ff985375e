' Loads tax-free provider assemblies implementing ITaxFreeProvider from the TAXFREE_PROVIDERS and
' TAXFREE_PROVIDERS_FILES blobs and caches them by provider code in a shared SortedList.
' CreateInstance looks in the cache and, on a miss, DownloadAssemblyDll writes the main and
' companion files next to this assembly, loads the companion .dll files, then lets
' LoadAssemblyFromFile register the first implementing type. CheckDll works on a single code,
' reusing files already on disk unless the row's DATA_INS is newer. Each step writes a trace line
' through DebugMsg.
Imports System.Reflection
Imports System.Security.Permissions
Imports Priradex.Data
Namespace ClassiArticoli
''' <summary>
''' One cache entry: the loaded assembly and its type that implements ITaxFreeProvider.
''' </summary>
Public Class clsTaxFreeProviderAssembly
    Public DllAssembly As Assembly = Nothing
    Public TypeAssembly As Type

    Public Sub New(ByVal DllAssembly As Assembly, ByVal TypeAssembly As Type)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
    End Sub
    ''' <summary>
    ''' Debug.WriteLine is conditional on DEBUG, so these trace lines appear only when this assembly
    ''' is built with that symbol.
    ''' </summary>
    Private Shared Sub DebugMsg(ByVal Message As String)
        Debug.WriteLine(Message)
    End Sub

    ''' <summary>
    ''' Same containment rule as in the keyboard-function loader. For example, "sub\p.dll" under
    ''' "C:\App" resolves to "C:\App\sub\p.dll", which still starts with "C:\App\" and is accepted.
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
    ''' Provider cache keyed by code. It is a separate static list from the keyboard-function cache
    ''' and is filled only by LoadAssemblyFromFile.
    ''' </summary>
    Shared oModules As New SortedList
    Public Shared ListTaxFreeProvidersPostazione As New SortedList

    Public Function CreateInstance() As ITaxFreeProvider
        DebugMsg("clsTaxFreeProviderAssembly.CreateInstance()")
        Return CreateInstanceFromAssembly(Me.DllAssembly, Me.TypeAssembly)
    End Function

    ''' <summary>
    ''' Any failure in construction or in the cast to ITaxFreeProvider returns Nothing instead of
    ''' throwing.
    ''' </summary>
    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As Assembly, ByVal TypeAssembly As Type) As ITaxFreeProvider
        DebugMsg("clsTaxFreeProviderAssembly.CreateInstanceFromAssembly")
        Dim oType As ITaxFreeProvider = Nothing
        Try
            oType = DirectCast(DllAssembly.CreateInstance(TypeAssembly.FullName), ITaxFreeProvider)
        Catch ex As Exception
            oType = Nothing
        End Try
        Return oType
    End Function

    Private Shared Function GetDllAssembly(ByVal CodiceProvider As String) As clsTaxFreeProviderAssembly
        DebugMsg("clsTaxFreeProviderAssembly.GetDllAssembly")
        Dim ret As clsTaxFreeProviderAssembly = Nothing
        If oModules.ContainsKey(CodiceProvider) = True Then
            ret = DirectCast(oModules(CodiceProvider), clsTaxFreeProviderAssembly)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Same flow as the keyboard-function download, but it reads only the file name and bytes from
    ''' the main row. Exceptions are traced and give False.
    ''' </summary>
    Private Shared Function DownloadAssemblyDll(ByVal Connection As IConnection, ByVal CodiceProvider As String) As Boolean
        DebugMsg("clsTaxFreeProviderAssembly.DownloadAssemblyDll")
        Dim ret As Boolean = False
        Try

            Dim Folder As String = New System.IO.FileInfo(Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            Dim oDataSet As IRecordSet

            Dim sbBuilder As New System.Text.StringBuilder()
            Dim Trovato As Boolean = False
            Dim FileDll As String = ""

            sbBuilder.Append("select * from TAXFREE_PROVIDERS where CODICE = :pCODICE")
            oDataSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", CodiceProvider))
            If oDataSet.EOF = False Then
                ' Both the name and the blob must be non-null; otherwise no files are written and
                ' the method returns False.
                If oDataSet.Fields("nome_dll").IsNull = False AndAlso oDataSet.Fields("packeg").IsNull = False Then
                    Dim nomeFileDll As String = oDataSet.Fields("nome_dll").Value.ToString
                    Dim NomeFileDllPath As String = PercorsoInCartella(Folder, nomeFileDll)
                    FileDll = NomeFileDllPath
                    If IO.File.Exists(NomeFileDllPath) = True Then
                        IO.File.Delete(NomeFileDllPath)
                    End If
                    ' An existing file is deleted before rewriting, so the blob always replaces
                    ' the local copy.
                    IO.File.WriteAllBytes(NomeFileDllPath, oDataSet.Fields("packeg").Value)
                    Trovato = True
                End If
            End If
            oDataSet.Close()

            If Trovato = True Then
                ret = True
                sbBuilder = New System.Text.StringBuilder()
                sbBuilder.Append("select * from TAXFREE_PROVIDERS_FILES where CODICE = :pCODICE")
                oDataSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", CodiceProvider))
                ' Stops at the first companion .dll that fails to load; the rows after it are not
                ' written.
                While oDataSet.EOF = False And ret = True
                    Dim nomeFileDll As String = oDataSet.Fields("nome_dll").Value.ToString
                    Dim NomeFileDllPath As String = PercorsoInCartella(Folder, nomeFileDll)

                    If IO.File.Exists(NomeFileDllPath) = True Then
                        IO.File.Delete(NomeFileDllPath)
                    End If
                    IO.File.WriteAllBytes(NomeFileDllPath, oDataSet.Fields("packeg").Value)

                    ' Only names ending in ".DLL", in any case, are loaded; other companions are
                    ' just written to disk.
                    If NomeFileDllPath.Trim.ToUpper.EndsWith(".DLL") = True Then
                        ret = LoadAssemblyFromFileUnsafe(NomeFileDllPath)
                    End If

                    oDataSet.MoveNext()
                End While
                ' The main file is registered only after every companion succeeded.
                oDataSet.Close()

                'carica file dll principale
                If ret = True Then ret = LoadAssemblyFromFile(CodiceProvider, FileDll)

            End If
        Catch ex As Exception
            ret = False
            DebugMsg("DownloadAssemblyDll " & ex.ToString)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Registers the first type, in GetTypes order, whose interfaces include
    ''' "ClassiArticolo.ClassiArticoli.ITaxFreeProvider" by full name, replacing any existing entry
    ''' for the code. Returns False when nothing matches or anything throws.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFile(ByVal CodiceProvider As String, ByVal cFullName As String) As Boolean
        DebugMsg("clsTaxFreeProviderAssembly.LoadAssemblyFromFile")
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
                    If interfaceType.FullName = "ClassiArticolo.ClassiArticoli.ITaxFreeProvider" Then
                        assy = Assembly.LoadFrom(cFullName)
                        If oModules.ContainsKey(CodiceProvider) = True Then
                            oModules.Remove(CodiceProvider)
                        End If
                        oModules.Add(CodiceProvider, New clsTaxFreeProviderAssembly(assy, itemType))
                        Trovato = True
                        ret = True
                    End If
                    If Trovato = True Then Exit For
                Next
                If Trovato = True Then Exit For
            Next
        Catch ex As Exception
            DebugMsg("LoadAssemblyFromFile " & ex.ToString)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' True exactly when LoadFrom did not throw; the assembly's types are not examined.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFileUnsafe(ByVal cFullName As String) As Boolean
        DebugMsg("clsTaxFreeProviderAssembly.LoadAssemblyFromFileUnsafe")
        Dim ret As Boolean = False
        Try
            Dim assy As Assembly = Reflection.Assembly.LoadFrom(cFullName)
            ret = True
        Catch ex As Exception
            DebugMsg("clsTaxFreeProviderAssembly " & ex.ToString)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns a new provider instance, downloading on a cache miss. Returns Nothing if the code is
    ''' unknown, the download fails, or construction fails.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal Connection As IConnection, ByVal CodiceProvider As String) As ITaxFreeProvider
        DebugMsg("clsTaxFreeProviderAssembly.CreateInstance(Con,cod)")
        Dim ret As ITaxFreeProvider = Nothing
        Dim mdl As clsTaxFreeProviderAssembly

        mdl = GetDllAssembly(CodiceProvider)
        If mdl Is Nothing Then
            If DownloadAssemblyDll(Connection, CodiceProvider) = True Then
                mdl = GetDllAssembly(CodiceProvider)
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
    ''' Filters by the given code, so only that provider's rows are handled. A code already cached
    ''' returns True without touching disk. No matching row, or an exception before any assignment,
    ''' leaves False. With several rows, the last one decides the result.
    ''' </summary>
    Public Shared Function CheckDll(ByVal Connection As IConnection, ByVal Codice As String) As Boolean
        DebugMsg("clsTaxFreeProviderAssembly.CheckDll")
        Dim ret As Boolean = False
        Try
            Dim Folder As String = New System.IO.FileInfo(Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            Dim oDataSet As IRecordSet

            Dim sbBuilder As New System.Text.StringBuilder()
            sbBuilder.Append("SELECT ")
            sbBuilder.Append(" TAXFREE_PROVIDERS.CODICE, TAXFREE_PROVIDERS.DESCRIZIONE, TAXFREE_PROVIDERS.DATA_INS, TAXFREE_PROVIDERS.NOME_DLL")
            sbBuilder.Append(" FROM TAXFREE_PROVIDERS")
            sbBuilder.Append(" WHERE ")
            sbBuilder.Append(" TAXFREE_PROVIDERS.CODICE = :pCODICE")
            oDataSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", Codice))
            While oDataSet.EOF = False
                Dim CodiceProvider As Object = oDataSet.Fields("codice").Value.ToString
                Dim mdl As clsTaxFreeProviderAssembly = GetDllAssembly(CodiceProvider)
                If mdl Is Nothing Then
                    Dim DataIns As DateTime = oDataSet.Fields("data_ins").Value
                    Dim nomeFileDll As String = oDataSet.Fields("nome_dll").Value.ToString
                    Dim ok As Boolean = False

                    Dim NomeFileDllPath As String = PercorsoInCartella(Folder, nomeFileDll)
                    If IO.File.Exists(NomeFileDllPath) = True Then
                        Dim objInfoFile As New System.IO.FileInfo(NomeFileDllPath)
                        ' For example, DATA_INS 10:00 against a file written at 9:00 downloads
                        ' again, while a file written at 11:00 is loaded as it is.
                        If DataIns > objInfoFile.LastWriteTime Then
                            ok = True
                        End If
                    Else
                        ok = True
                    End If

                    If ok = True Then
                        ret = DownloadAssemblyDll(Connection, CodiceProvider)
                    Else
                        ' Reuse path: companions already on disk are loaded without rewriting, and
                        ' a missing .dll makes the load fail and ends the loop.
                        ret = True
                        sbBuilder = New System.Text.StringBuilder()
                        sbBuilder.Append("select * from TAXFREE_PROVIDERS_FILES where CODICE = :pCODICE")
                        Dim oDataSet2 As IRecordSet = Connection.ExecuteQuery(sbBuilder.ToString, New clsParameters(":pCODICE", CodiceProvider))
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
                        If ret = True Then ret = LoadAssemblyFromFile(CodiceProvider, NomeFileDllPath)
                    End If
                Else
                    ' An already cached provider counts as success for this row.
                    ret = True
                End If


                oDataSet.MoveNext()
            End While
            oDataSet.Close()
        Catch ex As Exception
            DebugMsg("clsTaxFreeProviderAssembly " & ex.ToString)
        End Try
        Return ret
    End Function

End Class
End Namespace
