' Manages the single web-update DLL. The package stored in WEBUPDATE_DLL is cached in the shared
' oModules list, always under key 0, as the one provider whose type implements IWebUpdate.
' CheckDll and CreateInstance(Connection) fill the cache, downloading the package beside the
' running assembly when needed and then calling LoadAssemblyFromFile, which clears any previous
' entry. SetupDll publishes a local DLL into the table and replaces whatever rows were there.
' Failures come back as False or Nothing rather than as exceptions.
Imports System.IO
Imports Priradex.Data

Namespace ClassiArticoli
''' <summary>
''' Classe per il caricamento dell'assembly che implementa l'aggiornamento web
''' </summary>
Public Class clsWebUpdateDllProvider

    Public DllAssembly As System.Reflection.Assembly = Nothing
    Public TypeAssembly As System.Type

    ''' <summary>
    ''' Oggetto che contiene la lista di tutte le dll che hanno già dichiarato
    ''' di implementare il servizio
    ''' </summary>
    Private Shared oModules As New SortedList
    Public Shared ModulesWebUpdate As New SortedList

    Public Sub New(ByVal DllAssembly As System.Reflection.Assembly, _
                   ByVal TypeAssembly As System.Type)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
    End Sub

    ''' <summary>
    ''' Restituisce un nuovo oggetto che implementa l'interfaccia prevista dalla dll richiesta
    ''' </summary>
    Public Function CreateInstance() As IWebUpdate
        Return CreateInstanceFromAssembly(Me.DllAssembly, Me.TypeAssembly)
    End Function

    ''' <summary>
    ''' Any failure, including an unset assembly or type, yields Nothing rather than an exception,
    ''' unlike the rethrowing version in clsFunzioneGenericaAssembly.
    ''' </summary>
    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As System.Reflection.Assembly, _
                                                      ByVal TypeAssembly As System.Type) As IWebUpdate
        Dim oDll As IWebUpdate = Nothing
        Try
            oDll = DllAssembly.CreateInstance(TypeAssembly.FullName)
        Catch ex As Exception
            oDll = Nothing
        End Try
        Return oDll
    End Function

    ''' <summary>
    ''' Returns the full path only when the name resolves strictly inside the folder, otherwise
    ''' Nothing, using the same containment test as the generic-function collector.
    ''' </summary>
    Private Shared Function GetFileInFolder(ByVal cFolder As String, ByVal cFileName As String) As String
        Dim cBase As String = Path.GetFullPath(cFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim cFull As String = Path.GetFullPath(Path.Combine(cBase, cFileName))
        If cFull.Length <= cBase.Length OrElse Not cFull.StartsWith(cBase, StringComparison.OrdinalIgnoreCase) Then
            Return Nothing
        End If
        Return cFull
    End Function

    Private Shared Function GetDllAssembly() As clsWebUpdateDllProvider
        Dim oFnGenMod As clsWebUpdateDllProvider = Nothing
        If oModules.Count <> 0 Then
            ' The indexer looks up key 0, the only key LoadAssemblyFromFile ever adds, so this
            ' returns the one cached provider.
            oFnGenMod = oModules(0)
        End If
        Return oFnGenMod
    End Function

    ''' <summary>
    ''' Only the first row of WEBUPDATE_DLL is used: its PACKEG bytes are written to NOME_DLL beside
    ''' the running assembly, replacing any existing file, and then loaded. Returns False when there
    ''' is no usable row, when the name escapes the folder, or when anything throws.
    ''' </summary>
    Private Shared Function DownloadAssemblyDll(ByVal Connection As IConnection) As Boolean
        Dim lRet As Boolean = False

        Try
            Dim CurrentDirectory As String = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            Dim sSQL As New System.Text.StringBuilder
            Dim lDownload As Boolean = False

            Dim cFullFileName As String = ""
            sSQL.Append("select * from WEBUPDATE_DLL")
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString)

            If Not oRs.EOF AndAlso Not oRs.Fields("nome_dll").IsNull AndAlso Not oRs.Fields("packeg").IsNull Then
                Dim cFileName As String = oRs.Fields("nome_dll").Value.ToString
                Dim cFullName As String = GetFileInFolder(CurrentDirectory, cFileName)
                If cFullName IsNot Nothing Then
                    cFullFileName = cFullName
                    If File.Exists(cFullName) Then
                        File.Delete(cFullName)
                    End If

                    Dim oFSD As New FileStream(cFullName, FileMode.Create, FileAccess.ReadWrite)
                    Dim oPack() As Byte = oRs.Fields("packeg").Value
                    oFSD.Write(oPack, 0, oPack.Length)
                    oFSD.Close()
                    oFSD.Dispose()
                    lDownload = True
                End If
            End If
            oRs.Close()

            ' Loading is attempted only after a file was actually written.
            If lDownload Then

                lRet = True
                lRet = LoadAssemblyFromFile(cFullFileName)
            End If

        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function

    ''' <summary>
    ''' Registers the first type implementing IWebUpdate as the sole cached provider. Returns False
    ''' when no type qualifies or loading throws.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFile(ByVal cFullName As String) As Boolean
        Dim ret As Boolean = False

        Dim CurrentDirectory As String = New FileInfo(cFullName).Name

        Try
            Dim types() As System.Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes()
            Dim cName As String = FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim lInterface As Boolean = False
            For Each typ As System.Type In types
                Dim i() As System.Type = typ.GetInterfaces
                For x As Integer = 0 To i.Length - 1
                    If i(x).FullName = "ClassiArticolo.ClassiArticoli.IWebUpdate" Then
                        Dim oAsm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(cFullName)

                        ' Clearing first keeps at most one provider and stops SortedList.Add from
                        ' failing on an existing key 0.
                        If oModules.Count > 0 Then
                            oModules.Clear()
                        End If

                        oModules.Add(0, New clsWebUpdateDllProvider(oAsm, typ))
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

        End Try

        Return ret
    End Function


    ''' <summary>
    ''' Only loads the assembly into the process: no type is searched and the cache is not touched.
    ''' True means LoadFrom succeeded.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFileUnsafe(ByVal cFullName As String) As Boolean
        Dim ret As Boolean = False

        Try
            System.Reflection.Assembly.LoadFrom(cFullName)
            ret = True
        Catch ex As Exception

        End Try


        Return ret
    End Function

    ''' <summary>
    ''' Creates a provider instance lazily: the cache is used when filled, otherwise the package is
    ''' downloaded and loaded first. The local file's age is not compared here as it is in CheckDll.
    ''' Nothing is returned when no package or instance can be obtained.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal Connection As IConnection) As IWebUpdate
        Dim oDll As IWebUpdate = Nothing
        Dim oFnGenMod As clsWebUpdateDllProvider = GetDllAssembly()

        If oFnGenMod Is Nothing Then
            If DownloadAssemblyDll(Connection) Then
                oFnGenMod = GetDllAssembly()
            End If
        End If

        If Not oFnGenMod Is Nothing Then
            Try
                oDll = oFnGenMod.CreateInstance()
            Catch ex As Exception
                oDll = Nothing
            End Try
        End If

        Return oDll
    End Function

    ''' <summary>
    ''' Publishes a local DLL as the single web-update package. If a type in it implements
    ''' IWebUpdate and can be instantiated, the table is emptied and one row is inserted with the
    ''' file name, the instance's Descr and DATA_INS set to SYSDATE. The file bytes are then saved
    ''' into PACKEG.
    ''' </summary>
    Public Shared Function SetupDll(ByVal Connection As IConnection, _
                                  ByVal cFullName As String, ByVal Silent As Boolean) As Boolean
        Dim ret As Boolean = False
        Dim oFnGen As IWebUpdate = Nothing

        Dim CurrentDirectory As String = New FileInfo(cFullName).Name

        Try
            Dim types() As System.Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes()
            Dim cName As String = FileVersionInfo.GetVersionInfo(cFullName).OriginalFilename
            Dim lInterface As Boolean = False
            For Each typ As System.Type In types
                Dim i() As System.Type = typ.GetInterfaces
                For x As Integer = 0 To i.Length - 1
                    If i(x).FullName = "ClassiArticolo.ClassiArticoli.IWebUpdate" Then
                        oFnGen = CreateInstanceFromAssembly(System.Reflection.Assembly.LoadFrom(cFullName), typ)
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

        End Try


        If Not oFnGen Is Nothing Then
            ' The discovery result is discarded, so the return value reflects only the database
            ' steps.
            ret = False
            Connection.BeginTransaction()
            Try
                Dim sSQL As System.Text.StringBuilder = Nothing
                Dim oParameters As clsParameters = Nothing

                sSQL = New System.Text.StringBuilder
                ' Every row is removed, so the table holds only the row inserted next.
                sSQL.Append("DELETE FROM WEBUPDATE_DLL")
                Connection.ExecuteQuery(sSQL.ToString)

                sSQL = New System.Text.StringBuilder
                oParameters = New clsParameters
                ' DATA_INS is stamped with the database time, which CheckDll compares against each
                ' client's local file time to decide whether to download.
                sSQL.Append("insert into WEBUPDATE_DLL (NOME_DLL, DESCR, DATA_INS, PACKEG) VALUES (:pNOME_DLL, :pDESCR, SYSDATE, NULL)")
                oParameters.Add(":pDESCR", oFnGen.Descr)
                oParameters.Add(":pNOME_DLL", New FileInfo(cFullName).Name)
                Connection.ExecuteNonQuery(sSQL.ToString, oParameters, False)

                Dim oMS As New System.IO.MemoryStream
                Using oFS As New System.IO.FileStream(cFullName, IO.FileMode.Open, IO.FileAccess.Read)
                    ' Inclusive VB bounds make the buffer one byte longer than the file; exactly
                    ' oFS.Length bytes are copied into the memory stream.
                    Dim buffer(oFS.Length) As Byte
                    oFS.Read(buffer, 0, oFS.Length)
                    oMS.Write(buffer, 0, oFS.Length)
                End Using

                ' The file is read before the commit, so that a failure still rolls back the
                ' rows. SaveStream runs after it, in its own transaction.
                Connection.EndTransaction()
                ' After the delete, NOME_DLL IS NOT NULL matches only the newly inserted row.
                Connection.SaveStream("WEBUPDATE_DLL", "PACKEG", "NOME_DLL IS NOT NULL", oMS)
                ret = True
            Catch ex As Exception

            End Try

            If Not ret Then
                Connection.RollBack()
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Loads the table's package into the cache unless a provider is already cached. The file is
    ''' downloaded again when the local copy is missing or older than DATA_INS, and otherwise loaded
    ''' from disk. The result is that of the last download or load. It stays False when the table is
    ''' empty, when the cache was already filled, or when the name escapes the folder.
    ''' </summary>
    Public Shared Function CheckDll(ByVal Connection As IConnection) As Boolean
        Dim ret As Boolean = False

        Try
            Dim CurrentDirectory As String = New FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
            Dim sSQL As New System.Text.StringBuilder

            sSQL.Append("SELECT * FROM WEBUPDATE_DLL")
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL.ToString)
            Do While Not oRs.EOF
                ' Once a row has been loaded the cache is filled, so any further rows are skipped.
                If GetDllAssembly() Is Nothing Then
                    Dim dDataModifica As Date = oRs.Fields("data_ins").Value
                    Dim cFileName As String = oRs.Fields("nome_dll").Value.ToString

                    Dim lDownload As Boolean = False

                    Dim cFullName As String = GetFileInFolder(CurrentDirectory, cFileName)

                    If cFullName IsNot Nothing Then
                        If IO.File.Exists(cFullName) Then
                            Dim FH As New IO.FileInfo(cFullName)
                            Dim dFileChanged As Date = FH.LastWriteTime
                            ' For example, a package stamped after the local file's last write
                            ' time is downloaded, while an equal or earlier stamp keeps the local
                            ' copy.
                            If dDataModifica > dFileChanged Then
                                lDownload = True
                            End If
                        Else
                            lDownload = True
                        End If

                        If lDownload Then
                            'Scarico il file aggiornato per la copia in locale e il caricamento in memoria
                            ret = DownloadAssemblyDll(Connection)
                        Else
                            ret = True
                            'Carico in memoria la nuova dll
                            If ret Then
                                ret = LoadAssemblyFromFile(cFullName)
                            End If
                        End If
                    End If
                End If
                oRs.MoveNext()
            Loop
            oRs.Close()

        Catch ex As Exception

        End Try

        Return ret
    End Function


End Class
End Namespace
