' Two classes share this file. clsScadenza wraps one row of scadenze: it either reads the row from
' v_scadenze by id, together with its payments from v_pagamenti, or inserts a new row. It then
' works out the balance from the payments it holds. clsModPagProviderAssembly manages provider
' assemblies stored as blobs in MODPAG_PROVIDERS and MODPAG_PROVIDERS_FILES: SetupDll stores them,
' and CheckDll or CreateInstance write them into the executable's folder, load them by reflection
' and cache them by provider code in the shared oModules list. CreateInstance creates provider
' objects from that cache and downloads a provider on a cache miss.
Imports Priradex.Data
Imports System.Text
Namespace ClassiArticoli
''' <summary>
''' Each instance holds one row. The constructor taking an id reads the row, and the constructor
''' taking values inserts one. Every later query goes through the connection given to the
''' constructor.
''' </summary>
Public Class clsScadenza

    Private oConnection As IConnection
    ''' <summary>
    ''' Stays 0 until the row is read or the insert returns the new id.
    ''' </summary>
    Private nIdScad As Int64 = 0
    Private nIdDoc As Int64 = 0
    Private nIdStato As Int64 = 0
    Private cTipoScadenza As String = ""
    ''' <summary>
    ''' Nothing for a Date is Date.MinValue, and for a Decimal it is 0. These are the values when no
    ''' row is found.
    ''' </summary>
    Private dDataScadenza As Date = Nothing
    Private nImporto As Decimal = Nothing

    ''' <summary>
    ''' Filled by the field initializer before either constructor body runs, so both constructors
    ''' start with an empty collection. Each item's key is its IdPag as a string.
    ''' </summary>
    Private oPagamenti As New Collection

    ''' <summary>
    ''' Reads the row with this id. If no row matches, the fields keep their defaults, Pagamenti
    ''' stays empty and no error is raised.
    ''' </summary>
    Public Sub New(ByVal IdScad As Int64, ByVal Connection As IConnection)

        oConnection = Connection
        nIdScad = IdScad


        Try

            ' The id is an Int64 turned into text, so the filter is always a plain number.
            Dim cSQL As String = "select * from v_scadenze where idscad = " & nIdScad.ToString
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            If oRs.EOF = False Then

                nIdStato = CLng(oRs.Fields("idstato").Value)
                cTipoScadenza = oRs.Fields("tipo_scadenza").Value.ToString
                dDataScadenza = CDate(oRs.Fields("data_scadenza").Value)
                nImporto = CDec(oRs.Fields("importo").Value)

                ' Runs only after nIdScad is set, because LoadPagamenti filters on IdScad.
                LoadPagamenti()

            End If
            oRs.Close()

        Catch ex As Exception
            ' Throw re-raises the original exception with its stack, so callers see the query or
            ' conversion failure itself.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds Pagamenti from v_pagamenti in idpag order. Each payment object is built from its id
    ''' on the same connection and added through AggiungiPagamento.
    ''' </summary>
    Public Sub LoadPagamenti()
        Try
            ' Clearing first matters: AggiungiPagamento keys each item by IdPag, so reloading into
            ' a filled collection would hit duplicate keys and throw.
            Pagamenti.Clear()
            Dim cSQL As String = "select * from v_pagamenti where idscad = " & IdScad.ToString & " order by idpag"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
            While oRs.EOF = False
                Dim oPagamento As New clsPagamento(CLng(oRs.Fields("idpag").Value), oConnection)
                AggiungiPagamento(oPagamento)
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public ReadOnly Property IdScad() As Int64
        Get
            Return nIdScad
        End Get
    End Property

    ''' <summary>
    ''' Inserts a new row and stores the generated id in nIdScad. Pagamenti stays empty here.
    ''' </summary>
    Public Sub New(ByVal IdDoc As Int64, ByVal IdStato As Int64, ByVal TipoScadenza As String, ByVal DataScadenza As Date, ByVal Importo As Decimal, ByVal Connection As IConnection, Optional ByVal Commit As Boolean = True)

        oConnection = Connection
        nIdDoc = IdDoc
        nIdStato = IdStato
        cTipoScadenza = TipoScadenza
        dDataScadenza = DataScadenza
        nImporto = Importo


        ' Logging runs in its own Try with an empty Catch, so a logging failure never stops the
        ' insert below.
        Try
            If DataScadenza = Nothing Then
                clsPagamento.LogScadenzePagamenti(oConnection, "clsScadenza.New IdDoc = " & nIdDoc.ToString & ", nIdStato = " & nIdStato.ToString & ", cTipoScadenza = " & cTipoScadenza & ", dDataScadenza = NULL, nImporto = " & nImporto.ToString)
            Else
                clsPagamento.LogScadenzePagamenti(oConnection, "clsScadenza.New IdDoc = " & nIdDoc.ToString & ", nIdStato = " & nIdStato.ToString & ", cTipoScadenza = " & cTipoScadenza & ", dDataScadenza = " & dDataScadenza.ToShortDateString & " " & dDataScadenza.ToLongTimeString & ", nImporto = " & nImporto.ToString)
            End If
        Catch ex As Exception

        End Try
        Try
            Dim cSQL As String = ""

            cSQL = "insert into scadenze "
            cSQL &= " (idscad,"
            cSQL &= " idstato,"
            cSQL &= " tipo_scadenza,"
            cSQL &= " data_scadenza,"
            cSQL &= " iddoc,"
            cSQL &= " importo"
            cSQL &= " )"
            cSQL &= " values "
            cSQL &= " ("
            ' The id comes from the Oracle sequence inside the statement. The value that
            ' ExecuteNonQuery returns for the column idscad becomes nIdScad.
            cSQL &= " seq_idscad.nextval,"
            cSQL &= " " & nIdStato.ToString & ","
            ' Quotes are doubled for the SQL literal. For example, A'B is written as 'A''B'.
            cSQL &= " '" & cTipoScadenza.Replace("'", "''") & "',"
            ' A DataScadenza equal to Date.MinValue is stored as the database's sysdate. Any other
            ' date is bound as :pSCADENZA.
            If DataScadenza = Nothing Then
                cSQL &= " sysdate,"
            Else
                cSQL &= " :pSCADENZA,"
            End If
            cSQL &= " " & nIdDoc.ToString & ","
            ' Decimal.ToString follows the current culture, so a comma separator is swapped for a
            ' dot. For example, 12,50 becomes 12.50, while 12.50 is left as it is.
            cSQL &= nImporto.ToString.Replace(",", ".")
            cSQL &= " )"

            If DataScadenza = Nothing Then
                Try
                    clsPagamento.LogScadenzePagamenti(oConnection, "clsScadenza.New INSERT senza DataScadenza cSQ = " & cSQL)
                Catch ex As Exception

                End Try

                ' No parameters are passed in this branch, because the statement holds sysdate
                ' instead of :pSCADENZA.
                nIdScad = Convert.ToInt64(oConnection.ExecuteNonQuery(cSQL, "idscad", False))
                Try
                    clsPagamento.LogScadenzePagamenti(oConnection, "clsScadenza.New INSERT senza DataScadenza nIdScad = " & nIdScad.ToString)


                Catch ex As Exception

                End Try

            Else
                Try
                    clsPagamento.LogScadenzePagamenti(oConnection, "clsScadenza.New INSERT senza DataScadenza cSQ = " & cSQL)
                Catch ex As Exception

                End Try

                ' Binds :pSCADENZA to dDataScadenza. The returned generated id is converted the
                ' same way as in the other branch.
                nIdScad = Convert.ToInt64(oConnection.ExecuteNonQuery(cSQL, "idscad", New clsParameters(":pSCADENZA", dDataScadenza), False))
                Try
                    clsPagamento.LogScadenzePagamenti(oConnection, "clsScadenza.New INSERT con DataScadenza nIdScad = " & nIdScad.ToString)
                Catch ex As Exception

                End Try

            End If

            ' With Commit False nothing is committed here. The caller must commit or roll back on
            ' the same connection.
            If Commit = True Then
                oConnection.ExecuteNonQuery("commit", False)

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' The setter replaces the whole collection, and Saldo, ImportoPagato and Resto then read
    ''' whatever it holds.
    ''' </summary>
    Public Property Pagamenti() As Collection
        Get
            Return oPagamenti
        End Get
        Set(value As Collection)
            oPagamenti = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the payment in memory only. A second payment with the same IdPag makes the VB
    ''' Collection throw an ArgumentException.
    ''' </summary>
    Public Sub AggiungiPagamento(ByVal oPag As clsPagamento)
        Pagamenti.Add(oPag, oPag.IdPag.ToString)
    End Sub

    ''' <summary>
    ''' Changes only the in-memory amount; nothing is written to the database.
    ''' </summary>
    Public Property Importo() As Decimal
        Get
            Return nImporto
        End Get
        Set(value As Decimal)
            nImporto = value
        End Set
    End Property

    ''' <summary>
    ''' Subtracts each payment's ImportoPagamento from the amount. For example, 100 with payments of
    ''' 30 and 70 gives 0, and with one payment of 120 gives -20.
    ''' </summary>
    Public ReadOnly Property Saldo() As Decimal
        Get
            Dim nSaldo As Decimal = nImporto
            Dim oPagamento As clsPagamento
            For Each oPagamento In oPagamenti
                nSaldo = nSaldo - oPagamento.ImportoPagamento
            Next
            Return nSaldo
        End Get
    End Property

    ''' <summary>
    ''' True only when the balance is exactly 0. An overpaid item has a negative Saldo and returns
    ''' False.
    ''' </summary>
    Public ReadOnly Property Saldata() As Boolean
        Get
            Return (Saldo = 0)
        End Get
    End Property

    ''' <summary>
    ''' Sums each payment's ImportoPagato, which is a different member from the ImportoPagamento
    ''' that Saldo subtracts.
    ''' </summary>
    Public ReadOnly Property ImportoPagato() As Decimal
        Get
            Dim nPagato As Decimal = 0
            For Each oPagamento As clsPagamento In Pagamenti
                nPagato = nPagato + oPagamento.ImportoPagato
            Next
            Return nPagato
        End Get
    End Property

    ''' <summary>
    ''' Sums each payment's Resto; with no payments the result is 0.
    ''' </summary>
    Public ReadOnly Property Resto() As Decimal
        Get
            Dim nResto As Decimal = 0
            For Each oPagamento As clsPagamento In Pagamenti
                nResto = nResto + oPagamento.Resto
            Next
            Return nResto
        End Get
    End Property

    ''' <summary>
    ''' Changes only the in-memory date; the stored row is untouched.
    ''' </summary>
    Public Property DataScadenza() As Date
        Get
            Return dDataScadenza
        End Get
        Set(value As Date)
            dDataScadenza = value
        End Set
    End Property

    Public ReadOnly Property Scaduta() As Boolean
        Get
            If Not oConnection Is Nothing Then
                Dim cSQL As String = "select sysdate as data_di_sistema from dual"
                Dim oRs As IRecordSet = oConnection.ExecuteQuery(cSQL)
                If oRs.EOF = False Then
                    If Not oRs.Fields("data_di_sistema").IsNull Then
                        If oRs.Fields("data_di_sistema").Value > dDataScadenza Then

                        End If
                    End If
                End If
                oRs.Close()
            Else
                If Date.Now < dDataScadenza Then

                End If
            End If
        End Get
    End Property

End Class

''' <summary>
''' Pairs a loaded assembly with the type in it that implements IModPagProvider. The shared members
''' fill and read a process-wide cache of these pairs, keyed by provider code.
''' </summary>
Public Class clsModPagProviderAssembly
    Public DllAssembly As Reflection.Assembly = Nothing
    Public TypeAssembly As Type

    Public Sub New(ByVal DllAssembly As Reflection.Assembly, ByVal TypeAssembly As Type)
        Me.DllAssembly = DllAssembly
        Me.TypeAssembly = TypeAssembly
    End Sub

    Private Shared Sub DebugMsg(ByVal Message As String)
        Debug.WriteLine(Message)
    End Sub

    ''' <summary>
    ''' Resolves cNomeFile inside cCartella and throws an IOException if the result falls outside
    ''' it. For example, with folder C:\App, Prov.dll gives C:\App\Prov.dll, while ..\Prov.dll
    ''' resolves to C:\Prov.dll and throws.
    ''' </summary>
    Private Shared Function PercorsoInCartella(ByVal cCartella As String, ByVal cNomeFile As String) As String
        ' The single trailing separator stops a sibling such as C:\AppX from passing the
        ' StartsWith test for C:\App.
        Dim cBase As String = IO.Path.GetFullPath(cCartella).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        Dim cPercorso As String = IO.Path.GetFullPath(cBase & cNomeFile)
        If Not cPercorso.StartsWith(cBase, StringComparison.OrdinalIgnoreCase) Then
            Throw New IO.IOException("Nome file non valido: " & cNomeFile)
        End If
        Return cPercorso
    End Function


    ''' <summary>
    ''' Values are instances of this class, keyed by provider code. Modules returns the same list,
    ''' not a copy.
    ''' </summary>
    Private Shared oModules As New SortedList
    Public Shared ListModPagProvidersPostazione As New SortedList

    Public Shared ReadOnly Property Modules() As SortedList
        Get
            Return oModules
        End Get
    End Property

    ''' <summary>
    ''' Creates a new provider object each time from the stored assembly and type.
    ''' </summary>
    Public Function CreateInstance() As IModPagProvider
        DebugMsg("clsModPagProviderAssembly.CreateInstance()")
        Return CreateInstanceFromAssembly(Me.DllAssembly, TypeAssembly)
    End Function

    ''' <summary>
    ''' Returns Nothing on any failure, whether the type is not found, the cast fails or its
    ''' constructor throws, so callers only need to test for Nothing.
    ''' </summary>
    Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As Reflection.Assembly, ByVal TypeAssembly As Type) As IModPagProvider
        DebugMsg("clsModPagProviderAssembly.CreateInstanceFromAssembly")
        Dim oModPagProvider As IModPagProvider = Nothing
        Try
            ' Assembly.CreateInstance returns Nothing when the type name is not found. DirectCast
            ' throws when the object does not implement the interface, and the Catch handles that.
            oModPagProvider = DirectCast(DllAssembly.CreateInstance(TypeAssembly.FullName), IModPagProvider)
        Catch ex As Exception
            oModPagProvider = Nothing
        End Try
        Return oModPagProvider
    End Function

    ''' <summary>
    ''' Looks up only the cache and never touches disk or the database; it returns Nothing on a
    ''' miss.
    ''' </summary>
    Private Shared Function GetDllAssembly(ByVal CodiceProvider As String) As clsModPagProviderAssembly
        DebugMsg("clsModPagProviderAssembly.GetDllAssembly")

        Dim oRetAssmembly As clsModPagProviderAssembly = Nothing
        If oModules.ContainsKey(CodiceProvider) = True Then
            oRetAssmembly = DirectCast(oModules(CodiceProvider), clsModPagProviderAssembly)
        End If
        Return oRetAssmembly
    End Function
    ''' <summary>
    ''' Writes a provider's main DLL and its extra files from the database into the executable's
    ''' folder. It loads the extra .dll files and then registers the main DLL in oModules. It
    ''' returns False if the provider row is missing, a load fails or anything throws.
    ''' </summary>
    Private Shared Function DownloadAssemblyDll(ByVal Connection As IConnection, ByVal CodiceProvider As String) As Boolean

        DebugMsg("clsModPagProviderAssembly.DownloadAssemblyDll")

        Dim bRet As Boolean = False

        Try

            ' All files are written next to the executing assembly.
            Dim cCurrentPath As String = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).Directory.FullName

            Dim sb As New Text.StringBuilder()
            Dim oRsDll As IRecordSet
            Dim bTrovato As Boolean = False
            Dim cNomeDllToLoad As String = ""

            sb.Append("select * from MODPAG_PROVIDERS where CODICE = :pCODICE")
            oRsDll = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pCODICE", CodiceProvider))
            If oRsDll.EOF = False Then
                ' Both the file name and the blob must be non-null; otherwise bTrovato stays False
                ' and the method returns False without writing anything.
                If oRsDll.Fields("nome_dll").IsNull = False AndAlso oRsDll.Fields("packeg").IsNull = False Then
                    Dim cNomeDll As String = oRsDll.Fields("nome_dll").Value.ToString
                    Dim cPercorsoDll As String = PercorsoInCartella(cCurrentPath, cNomeDll)
                    cNomeDllToLoad = cPercorsoDll
                    ' Any exception while deleting or writing lands in the outer Catch and makes
                    ' the method return False.
                    If System.IO.File.Exists(cPercorsoDll) = True Then
                        System.IO.File.Delete(cPercorsoDll)
                    End If
                    System.IO.File.WriteAllBytes(cPercorsoDll, DirectCast(oRsDll.Fields("packeg").Value, Byte()))
                    bTrovato = True
                End If
            End If
            oRsDll.Close()

            If bTrovato = True Then
                bRet = True 'Partiamo ottimisti
                sb = New Text.StringBuilder
                sb.Append("select * from MODPAG_PROVIDERS_FILES where CODICE = :pCODICE")
                oRsDll = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pCODICE", CodiceProvider))
                ' The loop stops at the first extra .dll that fails to load. Later rows are then
                ' neither written nor loaded.
                While oRsDll.EOF = False And bRet = True
                    Dim cNomeDll As String = oRsDll.Fields("nome_dll").Value.ToString
                    Dim cPercorsoDll As String = PercorsoInCartella(cCurrentPath, cNomeDll)
                    If System.IO.File.Exists(cPercorsoDll) = True Then
                        System.IO.File.Delete(cPercorsoDll)
                    End If
                    System.IO.File.WriteAllBytes(cPercorsoDll, DirectCast(oRsDll.Fields("packeg").Value, Byte()))

                    ' The name is trimmed and upper-cased, so "Helper.Dll " matches. Files with
                    ' other extensions are only written to disk.
                    If cPercorsoDll.Trim.ToUpper.EndsWith(".DLL") Then
                        ' The extra assemblies are loaded before the main one is scanned with
                        ' GetTypes, which needs the assemblies it references to resolve.
                        bRet = LoadAssemblyFromFileUnsafe(cPercorsoDll)
                    End If

                    oRsDll.MoveNext()
                End While
                oRsDll.Close()

                If bRet = True Then
                    ' The main DLL is registered under the provider code only after every extra
                    ' .dll has loaded.
                    bRet = LoadAssemblyFromFile(CodiceProvider, cNomeDllToLoad)
                End If

            End If
        Catch ex As Exception
            bRet = False
            DebugMsg("DownloadAssemblyDll " & ex.ToString)
        End Try
        Return bRet

    End Function


    ''' <summary>
    ''' Loads the file and caches the first type, in GetTypes order, whose interfaces include
    ''' IModPagProvider under CodiceProvider. It returns True only if such a type is found.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFile(ByVal CodiceProvider As String, ByVal cFullName As String) As Boolean

        DebugMsg("clsModPagProviderAssembly.LoadAssemblyFromFile")

        Dim bRet As Boolean = False

        Dim cNomeDll As String = New System.IO.FileInfo(cFullName).Name

        Try
            Dim oTypes() As Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes
            Dim oFI As FileVersionInfo = FileVersionInfo.GetVersionInfo(cFullName)
            Dim cOriginalName As String = oFI.OriginalFilename

            Dim bFound As Boolean = False
            For Each oItem As Type In oTypes
                Dim oInterface() As Type = oItem.GetInterfaces
                For i As Int32 = 0 To oInterface.Length - 1
                    ' The interface is matched by full name as a string, not by Type identity.
                    If oInterface(i).FullName = "ClassiArticolo.ClassiArticoli.IModPagProvider" Then


                        Dim o As System.Reflection.Assembly
                        o = System.Reflection.Assembly.LoadFrom(cFullName)

                        ' Removing the old entry first is needed because SortedList.Add throws on
                        ' a key that is already present.
                        If oModules.ContainsKey(CodiceProvider) = True Then
                            oModules.Remove(CodiceProvider)
                        End If

                        oModules.Add(CodiceProvider, New clsModPagProviderAssembly(o, oItem))

                        bFound = True

                        bRet = True

                    End If
                    ' The two Exit For checks end both loops at the first matching type.
                    If bFound = True Then
                        Exit For
                    End If
                Next

                If bFound = True Then
                    Exit For
                End If

            Next

        Catch ex As Exception
            ' Failures are only written to the debug output, and the method returns False.
            DebugMsg("LoadAssemblyFromFile " & ex.ToString)
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Loads the assembly without scanning or caching it. It returns True when LoadFrom does not
    ''' throw.
    ''' </summary>
    Public Shared Function LoadAssemblyFromFileUnsafe(ByVal cFullName As String) As Boolean

        DebugMsg("clsModPagProviderAssembly.LoadAssemblyFromFileUnsafe")

        Dim bRet As Boolean = False
        Try
            Dim oAsm As System.Reflection.Assembly
            oAsm = System.Reflection.Assembly.LoadFrom(cFullName)
            bRet = True
        Catch ex As Exception
            DebugMsg("clsModPagProviderAssembly " & ex.ToString())
        End Try
        Return bRet

    End Function

    ''' <summary>
    ''' Uses the cache first and downloads from the database only on a miss. A cached provider is
    ''' never checked against newer database content here.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal Connection As IConnection, ByVal CodiceProvider As String) As IModPagProvider
        DebugMsg("clsModPagProviderAssembly.CreateInstance(Con,cod)")
        Dim oRetModulo As IModPagProvider = Nothing
        Dim oAssemblyDll As clsModPagProviderAssembly = GetDllAssembly(CodiceProvider)
        If oAssemblyDll Is Nothing Then
            If DownloadAssemblyDll(Connection, CodiceProvider) = True Then
                oAssemblyDll = GetDllAssembly(CodiceProvider)
            End If
        End If
        If oAssemblyDll Is Nothing = False Then
            Try
                ' Each call returns a new provider object, or Nothing if creation fails.
                oRetModulo = oAssemblyDll.CreateInstance
            Catch ex As Exception
                oRetModulo = Nothing
            End Try
        End If
        Return oRetModulo
    End Function

    ''' <summary>
    ''' Loads cFullName, creates its provider and lets it run Install. Inside one transaction it
    ''' then replaces the provider's rows and its link for postazione 0, and afterwards uploads the
    ''' main DLL and the extra files as blobs.
    ''' </summary>
    Public Shared Function SetupDll(ByVal Connection As IConnection, ByVal IdModPag As Int64, ByVal cFullName As String, ByVal aFiles() As String, ByVal Silent As Boolean) As Boolean

        Dim bRet As Boolean = False

        Dim oModPagProvider As IModPagProvider = Nothing

        Dim cNomeDll As String = New System.IO.FileInfo(cFullName).Name

        Try
            ' Uses the same first-matching-type scan as LoadAssemblyFromFile but does not put
            ' anything into oModules.
            Dim oTypes() As Type = System.Reflection.Assembly.LoadFrom(cFullName).GetTypes
            Dim oFI As FileVersionInfo = FileVersionInfo.GetVersionInfo(cFullName)
            Dim cOriginalName As String = oFI.OriginalFilename

            Dim bFound As Boolean = False
            For Each oItem As Type In oTypes
                Dim oInterface() As Type = oItem.GetInterfaces
                For i As Int32 = 0 To oInterface.Length - 1
                    If oInterface(i).FullName = "ClassiArticolo.ClassiArticoli.IModPagProvider" Then

                        oModPagProvider = CreateInstanceFromAssembly(System.Reflection.Assembly.LoadFrom(cFullName), oItem)

                        bFound = True


                        bRet = True

                    End If
                    If bFound = True Then
                        Exit For
                    End If
                Next

                If bFound = True Then
                    Exit For
                End If

            Next

        Catch ex As Exception
            oModPagProvider = Nothing
        End Try

        ' Without a provider object the method returns False, and no transaction is started.
        If Not oModPagProvider Is Nothing Then

            Connection.BeginTransaction()

            Try
                Dim oException As Exception = Nothing
                ' If Install returns False, bRet becomes False and the transaction is rolled back.
                If oModPagProvider.Install(Connection, IdModPag, oException) = True Then

                    Dim sb As Text.StringBuilder = Nothing
                    Dim oParameters As clsParameters = Nothing
                    Dim oRs As IRecordSet

                    'Elimino la dll sul db, se esiste:
                    sb = New Text.StringBuilder
                    ' Rows are keyed by the Codice the provider reports, not by any argument.
                    sb.Append("select * from MODPAG_PROVIDERS where CODICE = :pIDFUNZIONE")
                    oRs = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pIDFUNZIONE", oModPagProvider.Codice))
                    If oRs.EOF = False Then

                        sb = New Text.StringBuilder
                        sb.Append("delete from MODPAG_PROVIDERS where CODICE = :pIDFUNZIONE")

                        Connection.ExecuteNonQuery(sb.ToString, New clsParameters(":pIDFUNZIONE", oModPagProvider.Codice), False)

                    End If
                    oRs.Close()

                    'Elimino anche gli eventuali file associati
                    sb = New Text.StringBuilder
                    sb.Append("select * from MODPAG_PROVIDERS_FILES where CODICE = :pIDFUNZIONE")
                    oRs = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pIDFUNZIONE", oModPagProvider.Codice))
                    If oRs.EOF = False Then

                        sb = New Text.StringBuilder
                        sb.Append("delete from MODPAG_PROVIDERS_FILES where CODICE = :pIDFUNZIONE")

                        Connection.ExecuteNonQuery(sb.ToString, New clsParameters(":pIDFUNZIONE", oModPagProvider.Codice), False)
                    End If
                    oRs.Close()

                    'Ora inserisco la dll sul db:
                    sb = New Text.StringBuilder
                    oParameters = New clsParameters

                    ' PACKEG starts as NULL, because SaveStream later writes the bytes into the
                    ' row matched by its WHERE clause, so the row must already exist.
                    sb.Append("insert into MODPAG_PROVIDERS (CODICE, DESCRIZIONE, NOME_DLL, PACKEG) VALUES (:pCODICE, :pDESCRIZIONE, :pNOME_DLL, NULL)")

                    oParameters.Add(":pCODICE", oModPagProvider.Codice)
                    oParameters.Add(":pDESCRIZIONE", oModPagProvider.Descrizione)
                    oParameters.Add(":pNOME_DLL", oModPagProvider.NomeDll)

                    Connection.ExecuteNonQuery(sb.ToString, oParameters, False)

                    ' A null or empty aFiles skips the extra-file rows.
                    If Not aFiles Is Nothing AndAlso (aFiles.Length) > 0 Then
                        For Each cFileName As String In aFiles
                            Dim oNewFileInfo As New IO.FileInfo(cFileName)

                            sb = New Text.StringBuilder
                            oParameters = New clsParameters

                            sb.Append("insert into MODPAG_PROVIDERS_FILES (CODICE, NOME_DLL, PACKEG) VALUES (:pCODICE, :pNOME_DLL, NULL)")

                            oParameters.Add(":pCODICE", oModPagProvider.Codice)
                            oParameters.Add(":pNOME_DLL", oNewFileInfo.Name)

                            Connection.ExecuteNonQuery(sb.ToString, oParameters, False)

                            'Inizio spostamento BLOB
                            Dim oFileStreamFile As New System.IO.FileStream(cFileName, IO.FileMode.Open, IO.FileAccess.Read)

                            Dim oMemoryStreamFile As New System.IO.MemoryStream
                            ' A VB array bound of Length gives Length+1 elements. Only Length
                            ' bytes are copied into the memory stream.
                            Dim oArrayFile(CInt(oFileStreamFile.Length)) As Byte
                            oFileStreamFile.Read(oArrayFile, 0, CInt(oFileStreamFile.Length))
                            oMemoryStreamFile.Write(oArrayFile, 0, CInt(oFileStreamFile.Length))

                            ' The WHERE clause matches the row just inserted for this code and
                            ' file name, with quotes doubled.
                            Connection.SaveStream("MODPAG_PROVIDERS_FILES", "PACKEG", "CODICE = '" & oModPagProvider.Codice.Replace("'", "''") & "' AND NOME_DLL = '" & oNewFileInfo.Name.Replace("'", "''") & "'", oMemoryStreamFile)
                            'Fine spostamento blob

                            oFileStreamFile.Close()
                            oFileStreamFile.Dispose()

                            oMemoryStreamFile.Close()
                            oMemoryStreamFile.Dispose()
                        Next

                    End If

                    'Ora associo il modulo a questa postazione (id postazione zero, tanto non viene considerato... collegandolo a una postazione
                    'Faccio si che il provider venga installato su tutte le postazioni, cosa ovvia tanto...
                    sb = New Text.StringBuilder
                    oParameters = New clsParameters

                    ' Deleting and then inserting keeps a single link row for this IdModPag and
                    ' postazione 0.
                    sb.Append("delete from MODPAG_PROVIDERS_LINK where IDMOD_PAG = :pIDMOD_PAG AND IDPOSTAZIONE = 0")

                    oParameters.Add(":pIDMOD_PAG", IdModPag)

                    Connection.ExecuteNonQuery(sb.ToString(), oParameters, False)

                    sb = New Text.StringBuilder
                    oParameters = New clsParameters

                    sb.Append("insert into MODPAG_PROVIDERS_LINK (IDMOD_PAG, IDPOSTAZIONE, CODICE, DATA_INS) VALUES (:pIDMOD_PAG, 0, :pCODICE, SYSDATE)")

                    oParameters.Add(":pIDMOD_PAG", IdModPag)
                    oParameters.Add(":pCODICE", oModPagProvider.Codice)

                    Connection.ExecuteNonQuery(sb.ToString(), oParameters, False)

                    ' The transaction ends here. The main DLL blob and the second upload of the
                    ' extra files happen after it.
                    Connection.EndTransaction()

                    'Inizio spostamento BLOB
                    Dim oFileStream As New System.IO.FileStream(cFullName, IO.FileMode.Open, IO.FileAccess.Read)

                    Dim oMemoryStream As New System.IO.MemoryStream
                    Dim oArray(CInt(oFileStream.Length)) As Byte
                    oFileStream.Read(oArray, 0, CInt(oFileStream.Length))
                    oMemoryStream.Write(oArray, 0, CInt(oFileStream.Length))

                    Connection.SaveStream("MODPAG_PROVIDERS", "PACKEG", "CODICE = '" & oModPagProvider.Codice.Replace("'", "''") & "'", oMemoryStream)
                    'Fine spostamento blob

                    oFileStream.Close()
                    oFileStream.Dispose()

                    oMemoryStream.Close()
                    oMemoryStream.Dispose()

                    ' The extra files are uploaded again with the same WHERE clauses as inside the
                    ' transaction.
                    If Not aFiles Is Nothing AndAlso (aFiles.Length) > 0 Then
                        For Each cFileName As String In aFiles
                            Dim oNewFileInfo As New IO.FileInfo(cFileName)

                            Dim oFileStreamBlob As New System.IO.FileStream(cFileName, IO.FileMode.Open, IO.FileAccess.Read)

                            Dim oMemoryStreamBlob As New System.IO.MemoryStream
                            Dim oArrayBlob(CInt(oFileStreamBlob.Length)) As Byte

                            'Inizio spostamento BLOB
                            oFileStreamBlob.Read(oArrayBlob, 0, CInt(oFileStreamBlob.Length))
                            oMemoryStreamBlob.Write(oArrayBlob, 0, CInt(oFileStreamBlob.Length))

                            Connection.SaveStream("MODPAG_PROVIDERS_FILES", "PACKEG", "CODICE = '" & oModPagProvider.Codice.Replace("'", "''") & "' AND NOME_DLL = '" & oNewFileInfo.Name.Replace("'", "''") & "'", oMemoryStreamBlob)
                            'Fine spostamento blob

                            oFileStreamBlob.Close()
                            oFileStreamBlob.Dispose()

                            oMemoryStreamBlob.Close()
                            oMemoryStreamBlob.Dispose()
                        Next
                    End If
                    bRet = True

                Else
                    bRet = False
                End If
            Catch ex As Exception
                bRet = False
            End Try

            ' Any failure in the block above sets bRet to False and leads here.
            If bRet = False Then
                Connection.RollBack()
            End If

        End If

        Return bRet

    End Function

    ''' <summary>
    ''' For each provider linked to IdPostazione that is not already cached, downloads the DLL when
    ''' the local file is missing or older than DATA_INS. Otherwise it loads the local files. It
    ''' returns True only if at least one provider is linked and every one succeeds.
    ''' </summary>
    Public Shared Function CheckDll(ByVal Connection As IConnection, ByVal IdPostazione As Int64) As Boolean

        DebugMsg("clsModPagProviderAssembly.CheckDll")

        Dim bRet As Boolean = False
        Try
            Dim cCurrentPath As String = New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).Directory.FullName
            Dim sb As New Text.StringBuilder
            sb.Append("SELECT ")
            sb.Append(" MODPAG_PROVIDERS.CODICE, MODPAG_PROVIDERS.DESCRIZIONE, MODPAG_PROVIDERS.DATA_INS, MODPAG_PROVIDERS.NOME_DLL")
            sb.Append(" FROM MODPAG_PROVIDERS, MODPAG_PROVIDERS_LINK")
            ' Only link rows with exactly this IdPostazione are returned. SetupDll writes its
            ' links with IDPOSTAZIONE 0.
            sb.Append(" WHERE MODPAG_PROVIDERS_LINK.IDPOSTAZIONE = :pIDPOSTAZIONE")
            sb.Append(" AND MODPAG_PROVIDERS_LINK.CODICE = MODPAG_PROVIDERS.CODICE")
            sb.Append(" ORDER BY MODPAG_PROVIDERS.CODICE")

            Dim oRs As IRecordSet = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pIDPOSTAZIONE", IdPostazione))
            Dim bEsito As Boolean = True
            While oRs.EOF = False
                Dim cCodice As Object = oRs.Fields("codice").Value.ToString
                ' Reset for every row, so a provider already in oModules counts as a success
                ' without any date check.
                bRet = True
                'Cerchiamo nella cartella se c'è la dll codice.dll:
                If GetDllAssembly(CStr(cCodice)) Is Nothing Then
                    '---------------------------------------------------
                    Dim dDataInsDb As Date = CDate(oRs.Fields("data_ins").Value)
                    Dim cNomeDllDb As String = oRs.Fields("nome_dll").Value.ToString

                    ' The local file is reused only if it exists and its LastWriteTime is not
                    ' earlier than DATA_INS.
                    Dim bDaScaricare As Boolean = False
                    Dim cFileToTest As String = PercorsoInCartella(cCurrentPath, cNomeDllDb)
                    If System.IO.File.Exists(cFileToTest) = True Then
                        Dim oFI As New System.IO.FileInfo(cFileToTest)
                        ' For example, DATA_INS 10:00 with the file written at 09:00 triggers a
                        ' download, while a file written at 11:00 is reused.
                        If dDataInsDb > oFI.LastWriteTime Then
                            bDaScaricare = True
                        End If
                    Else
                        bDaScaricare = True
                    End If

                    If bDaScaricare = True Then
                        bRet = DownloadAssemblyDll(Connection, CStr(cCodice))
                    Else
                        ' The local files are reused as they are, and the extra ones are not
                        ' rewritten.
                        bRet = True
                        'Cerco i files associati
                        sb = New Text.StringBuilder
                        sb.Append("select * from MODPAG_PROVIDERS_FILES where CODICE = :pCODICE")
                        Dim oRs1 As IRecordSet = Connection.ExecuteQuery(sb.ToString, New clsParameters(":pCODICE", cCodice))
                        While oRs1.EOF = False AndAlso bRet <> False
                            Dim cNomeDll As String = oRs1.Fields("nome_dll").Value.ToString
                            Dim cPercorsoDll As String = PercorsoInCartella(cCurrentPath, cNomeDll)
                            ' As in DownloadAssemblyDll, only .dll extra files are loaded, and
                            ' loading stops at the first failure.
                            If cPercorsoDll.Trim.ToUpper.EndsWith(".DLL") Then
                                bRet = LoadAssemblyFromFileUnsafe(cPercorsoDll)
                            End If
                            oRs1.MoveNext()
                        End While
                        oRs1.Close()

                        If bRet = True Then
                            ' The main DLL is registered last, from the path checked above.
                            bRet = LoadAssemblyFromFile(CStr(cCodice), cFileToTest)
                        End If

                    End If
                    '---------------------------------------------------

                End If
                ' bEsito stays False once any provider fails, even if later ones succeed.
                bEsito = bEsito AndAlso bRet
                oRs.MoveNext()
            End While
            oRs.Close()
            ' With no linked rows bRet was never set to True, so the result is False.
            bRet = bRet AndAlso bEsito


        Catch ex As Exception
            ' An exception ends the loop and is only written to the debug output.
            DebugMsg("clsModPagProviderAssembly " & ex.ToString())
        End Try

        Return bRet

    End Function


End Class


End Namespace
