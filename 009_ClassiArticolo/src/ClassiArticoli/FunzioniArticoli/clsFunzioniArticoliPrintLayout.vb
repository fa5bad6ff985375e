' Loads item-function plugins whose DLL bytes live in FUNZIONI_ARTICOLI_CODE, caches them per
' function id and links them to items. clsFunzioniArticoliCollector keeps one shared map from
' IdFunzione to clsFunzioneArticoloAssembly. CheckDll fills that map by loading the local file or
' downloading a newer copy from the table, then registers clsFunzioneArticoloScontrinoCortesia in
' code. CreateInstance reads the map, downloads on a miss, and builds a new object. SetupDll
' installs a DLL file by running its setup hook, rewriting the table row and then streaming the
' file and image into it. clsFunzioniArticoloLink and clsFunzioneArticoloCode read the functions
' linked to an item and get instances through the collector, alongside plain data classes for
' print layouts and templates.
Namespace ClassiArticoli.FunzioniArticoli


    ''' <summary>
    ''' Plain holder for one piece of print text. Mode and Font are numbers that this class stores
    ''' and returns unchanged, without giving them a meaning. They default to 0, and Text defaults
    ''' to an empty string.
    ''' </summary>
    Public Class clsFunzioniArticoliPrintText
        Private nMode As Integer = 0
        Private cText As String = ""
        Private nFont As Integer = 0


        Public Property Mode() As Integer
            Get
                Return nMode
            End Get
            Set(ByVal value As Integer)
                nMode = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return cText
            End Get
            Set(ByVal value As String)
                cText = value
            End Set
        End Property

        Public Property Font() As Integer
            Get
                Return nFont
            End Get
            Set(ByVal value As Integer)
                nFont = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Groups print texts with a position and two flags. Nothing in this class reads the flags;
    ''' they only carry settings for whoever prints the layout.
    ''' </summary>
    Public Class clsFunzioniArticoliPrintLayout

        Private nPrintPosition As Integer = 0
        Private lPaperCutting As Boolean = False
        Private lSavePrintedOnDB As Boolean = False
        Private oPrintText As New List(Of clsFunzioniArticoliPrintText)

        Public Property PrintPosition() As Integer
            Get
                Return nPrintPosition
            End Get
            Set(ByVal value As Integer)
                nPrintPosition = value
            End Set
        End Property

        Public Property PaperCutting() As Boolean
            Get
                Return lPaperCutting
            End Get
            Set(ByVal value As Boolean)
                lPaperCutting = value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the live list, so a caller who adds to it changes this layout. The
        ''' setter replaces the reference and accepts Nothing, although the field starts as an empty
        ''' list.
        ''' </summary>
        Public Property PrintText() As List(Of clsFunzioniArticoliPrintText)
            Get
                Return oPrintText
            End Get
            Set(ByVal value As List(Of clsFunzioniArticoliPrintText))
                oPrintText = value
            End Set
        End Property

        Public Property SavePrintedOnDB() As Boolean
            Get
                Return lSavePrintedOnDB
            End Get
            Set(ByVal value As Boolean)
                lSavePrintedOnDB = value
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Holds one registered function in one of two forms: a loaded assembly plus the type to build
    ''' from it, or a ready-made object in InstanceForced. CreateInstance decides which form is
    ''' used.
    ''' </summary>
    Public Class clsFunzioneArticoloAssembly
        Public DllAssembly As Reflection.Assembly = Nothing
        Public TypeAssembly As Type
        Public InstanceForced As IFunzioneArticolo = Nothing
        Public Sub New(ByVal DllAssembly As Reflection.Assembly, ByVal TypeAssembly As Type)
            Me.DllAssembly = DllAssembly
            Me.TypeAssembly = TypeAssembly
        End Sub
        ''' <summary>
        ''' DllAssembly takes priority, so each call builds a fresh object by reflection. When only
        ''' InstanceForced is set, every call returns that same object. With neither set, the result
        ''' is Nothing.
        ''' </summary>
        Public Function CreateInstance() As IFunzioneArticolo
            Dim Instance As IFunzioneArticolo = Nothing
            If (DllAssembly IsNot Nothing) Then
                Instance = CreateInstanceFromAssembly(DllAssembly, TypeAssembly)
            ElseIf InstanceForced IsNot Nothing Then
                Instance = InstanceForced
            End If
            Return Instance
        End Function

        ''' <summary>
        ''' Builds the type through its parameterless constructor, looked up by full name in the
        ''' given assembly. If the type is not found, its constructor throws, or the object cannot
        ''' be converted to IFunzioneArticolo, the catch below returns Nothing instead of raising.
        ''' </summary>
        Public Shared Function CreateInstanceFromAssembly(ByVal DllAssembly As Reflection.Assembly, ByVal TypeAssembly As Type) As IFunzioneArticolo
            Dim Instance As IFunzioneArticolo = Nothing
            Try
                Instance = DllAssembly.CreateInstance(TypeAssembly.FullName)
            Catch ex As Exception
                Instance = Nothing
            End Try
            Return Instance
        End Function

    End Class

    Public Class clsFunzioniArticoliCollector
        ''' <summary>
        ''' Process-wide cache keyed by IdFunzione as Long. It is filled by LoadAssemblyFromFile and
        ''' CheckDll, and read by GetDllAssembly. SortedList.Add throws on a duplicate key, which is
        ''' why writers remove an existing key first.
        ''' </summary>
        Private Shared oModules As New SortedList


        ''' <summary>
        ''' Pure lookup: returns Nothing on a miss and never triggers a download.
        ''' </summary>
        Private Shared Function GetDllAssembly(ByVal IdFunzione As Long) As clsFunzioneArticoloAssembly
            Dim Instance As clsFunzioneArticoloAssembly = Nothing
            If (oModules.ContainsKey(IdFunzione)) Then
                Instance = oModules(IdFunzione)
            End If
            Return Instance
        End Function

        ''' <summary>
        ''' Writes the PACKEG bytes of the row to a file named NOME_DLL in the folder of the running
        ''' assembly, then registers that file. It returns False when the row is missing, either
        ''' column is null, the name resolves outside that folder, or any step throws. A delete or
        ''' write that fails, for example because the file is in use, also ends in False.
        ''' </summary>
        Private Shared Function DownloadAssemblyDll(ByVal Connection As Priradex.Data.IConnection, ByVal IdFunzione As Long) As Boolean
            Dim lReturn As Boolean = False
            Try
                Dim FilePath As String = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
                Dim cQry As New System.Text.StringBuilder
                cQry.Append("select * from FUNZIONI_ARTICOLI_CODE where IDFUNZIONE = :pIDFUNZIONE")
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQry.ToString, New Priradex.Data.clsParameters(":pIDFUNZIONE", IdFunzione))
                ' Both the file name and the byte payload must be present. Without a name there is
                ' no target path; without a payload there is nothing to write.
                If Not rs.EOF AndAlso Not rs.Fields("nome_dll").IsNull AndAlso Not rs.Fields("packeg").IsNull Then
                    Dim cNomeDll As String = rs.Fields("nome_dll").Value.ToString
                    Dim cFullNameDll As String = GetDllFullName(FilePath, cNomeDll)
                    If (cFullNameDll IsNot Nothing) Then
                        If System.IO.File.Exists(cFullNameDll) Then
                            System.IO.File.Delete(cFullNameDll)
                        End If
                        ' Value is written straight out as the byte array of the file.
                        System.IO.File.WriteAllBytes(cFullNameDll, rs.Fields("packeg").Value)

                        ' Success depends on the written file containing a type that implements
                        ' the interface, not just on the write succeeding.
                        lReturn = LoadAssemblyFromFile(IdFunzione, cFullNameDll)
                    End If

                End If
                rs.Close()
            Catch ex As Exception
                lReturn = False
            End Try

            Return lReturn
        End Function

        ''' <summary>
        ''' Returns the full path of cNomeDll only if it lies strictly inside FilePath, otherwise
        ''' Nothing. Example with FilePath "C:\App": "plug.dll" gives "C:\App\plug.dll" and is
        ''' accepted. "..\x.dll" gives "C:\x.dll", which fails the prefix test. An empty name gives
        ''' "C:\App\", which fails the length test. Invalid path characters throw and also give
        ''' Nothing.
        ''' </summary>
        Private Shared Function GetDllFullName(ByVal FilePath As String, ByVal cNomeDll As String) As String
            Try
                Dim cBase As String = System.IO.Path.GetFullPath(FilePath)
                ' Adding the trailing separator makes a sibling folder such as "C:\AppOld\x.dll"
                ' fail the prefix test against "C:\App\".
                If Not cBase.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then cBase &= System.IO.Path.DirectorySeparatorChar
                Dim cFull As String = System.IO.Path.GetFullPath(FilePath & "\" & cNomeDll)
                If cFull.StartsWith(cBase, StringComparison.OrdinalIgnoreCase) AndAlso cFull.Length > cBase.Length Then
                    Return cFull
                End If
            Catch ex As Exception
            End Try
            Return Nothing
        End Function

        ''' <summary>
        ''' Loads the file and registers the first type found that implements the plugin interface.
        ''' The interface is matched by its full-name string, so the type identity does not have to
        ''' match across load contexts. Returns True only when such a type is found. Any failure,
        ''' including GetTypes being unable to load a type, returns False and leaves the cache
        ''' unchanged.
        ''' </summary>
        Public Shared Function LoadAssemblyFromFile(ByVal IdFunzione As Long, ByVal cFullName As String) As Boolean
            Dim lReturn As Boolean = False
            Try
                Dim Types As Type() = Reflection.Assembly.LoadFrom(cFullName).GetTypes()
                Dim DllInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName)
                Dim cNomeInterfaccia As String = DllInfo.OriginalFilename
                Dim Trovato As Boolean = False
                For Each t As Type In Types
                    Dim ints As Type() = t.GetInterfaces()
                    For i As Integer = 0 To ints.Length - 1
                        If ints(i).FullName = "ClassiArticolo.ClassiArticoli.FunzioniArticoli.IFunzioneArticolo" Then
                            Dim DllAssembly As Reflection.Assembly = Reflection.Assembly.LoadFrom(cFullName)
                            ' Remove-then-Add replaces an earlier registration for this id,
                            ' because Add alone would throw on the existing key.
                            If (oModules.ContainsKey(IdFunzione)) Then
                                oModules.Remove(IdFunzione)
                            End If
                            oModules.Add(IdFunzione, New clsFunzioneArticoloAssembly(DllAssembly, t))
                            Trovato = True
                            lReturn = True
                        End If
                        ' Both loops stop at the first match. If several types implement the
                        ' interface, the earliest one in GetTypes order wins.
                        If (Trovato) Then Exit For
                    Next
                    If (Trovato) Then Exit For
                Next
            Catch ex As Exception

            End Try
            Return lReturn
        End Function


        ''' <summary>
        ''' Tries the cache first. On a miss it downloads from the table and reads the cache again
        ''' only if the download reported success. DLL-based entries yield a new object per call.
        ''' The result is Nothing when nothing is registered or construction fails.
        ''' </summary>
        Public Shared Function CreateInstance(ByVal Connection As Priradex.Data.IConnection, ByVal IdFunzione As Long) As IFunzioneArticolo
            Dim Instance As IFunzioneArticolo = Nothing
            Dim DllAssembly As clsFunzioneArticoloAssembly = GetDllAssembly(IdFunzione)
            If (DllAssembly Is Nothing AndAlso DownloadAssemblyDll(Connection, IdFunzione)) Then
                DllAssembly = GetDllAssembly(IdFunzione)
            End If
            If (DllAssembly IsNot Nothing) Then
                Try
                    Instance = DllAssembly.CreateInstance
                Catch ex As Exception
                    Instance = Nothing
                End Try
            End If
            Return Instance
        End Function

        ''' <summary>
        ''' Installs a plugin DLL from disk into FUNZIONI_ARTICOLI_CODE. The id, code, description
        ''' and DLL name come from the plugin object itself, not from the file name. Returns True
        ''' only after the plugin's ExecuteOnSetup agrees and the row is written. Silent is passed
        ''' through to that hook.
        ''' </summary>
        Public Shared Function SetupDll(ByVal Connection As Priradex.Data.IConnection, ByVal cFullName As String, ByVal Silent As Boolean) As Boolean
            Dim lReturn As Boolean = False
            Dim Instance As IFunzioneArticolo = Nothing
            Dim cNomeFile As String = New System.IO.FileInfo(cFullName).Name
            Try
                Dim Types As Type() = Reflection.Assembly.LoadFrom(cFullName).GetTypes()
                Dim DllInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(cFullName)
                Dim cNomeInterfaccia As String = DllInfo.OriginalFilename
                Dim Trovato As Boolean = False
                For Each t As Type In Types
                    Dim ints As Type() = t.GetInterfaces()
                    For i As Integer = 0 To ints.Length - 1
                        If ints(i).FullName = "ClassiArticolo.ClassiArticoli.FunzioniArticoli.IFunzioneArticolo" Then
                            ' The same type search as LoadAssemblyFromFile, but the result is only
                            ' instantiated, not added to the cache.
                            Instance = clsFunzioneArticoloAssembly.CreateInstanceFromAssembly(Reflection.Assembly.LoadFrom(cFullName), t)
                            Trovato = True
                            lReturn = True
                        End If
                        If (Trovato) Then Exit For
                    Next
                    If (Trovato) Then Exit For
                Next
            Catch ex As Exception
                Instance = Nothing
            End Try

            ' If no implementing type was found or loading failed, the database is not touched and
            ' the result stays False.
            If Instance IsNot Nothing Then
                ' One transaction covers the setup hook, the delete and the insert. A refusal from
                ' the hook or an exception before the commit undoes all three.
                Connection.BeginTransaction()
                Try
                    If (Instance.ExecuteOnSetup(Connection, Silent)) Then

                        Dim cQry As System.Text.StringBuilder = Nothing
                        Dim Pars As Priradex.Data.clsParameters = Nothing

                        cQry = New System.Text.StringBuilder
                        cQry.Append("select * from FUNZIONI_ARTICOLI_CODE where IDFUNZIONE = :pIDFUNZIONE")
                        Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQry.ToString, New Priradex.Data.clsParameters(":pIDFUNZIONE", Instance.IdFunzione))
                        ' An existing row for the same IdFunzione is deleted, so reinstalling a
                        ' plugin replaces its row instead of failing on a duplicate.
                        If Not rs.EOF Then
                            cQry = New System.Text.StringBuilder
                            cQry.Append("delete from FUNZIONI_ARTICOLI_CODE where IDFUNZIONE = :pIDFUNZIONE")
                            Connection.ExecuteNonQuery(cQry.ToString, New Priradex.Data.clsParameters(":pIDFUNZIONE", Instance.IdFunzione), False)
                        End If
                        rs.Close()

                        cQry = New System.Text.StringBuilder
                        Pars = New Priradex.Data.clsParameters

                        ' PACKEG and IMAGE start as null because their binary contents are written
                        ' afterwards through SaveStream.
                        cQry.Append("insert into FUNZIONI_ARTICOLI_CODE (IDFUNZIONE, CODICE, NOME_DLL, DESCR, PACKEG, IMAGE) VALUES (:pIDFUNZIONE, :pCODICE, :pNOME_DLL, :pDESCR, null, null)")

                        Pars.Add(":pIDFUNZIONE", Instance.IdFunzione)
                        Pars.Add(":pDESCR", Instance.Descrizione)
                        Pars.Add(":pCODICE", Instance.Codice)
                        Pars.Add(":pNOME_DLL", Instance.NomeDll)
                        Connection.ExecuteNonQuery(cQry.ToString, Pars, False)

                        ' The file and the image are read before the commit, so that a failure
                        ' still rolls back the row. SaveStream runs after it, in its own transaction.
                        Using mfs As New System.IO.MemoryStream, m2 As New System.IO.MemoryStream
                            Using ffs As New System.IO.FileStream(cFullName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                                ' The array upper bound is ffs.Length, so it has one spare byte;
                                ' only ffs.Length bytes are read and copied.
                                Dim buffer(ffs.Length) As Byte
                                ffs.Read(buffer, 0, ffs.Length)
                                mfs.Write(buffer, 0, ffs.Length)
                            End Using
                            If (Instance.ImageFunzione IsNot Nothing) Then
                                ' The image is stored as JPEG. When there is no image, m2 stays
                                ' empty and is not saved.
                                Instance.ImageFunzione.Save(m2, System.Drawing.Imaging.ImageFormat.Jpeg)
                            End If

                            Connection.EndTransaction()

                            ' The filter picks out the row just inserted by its numeric
                            ' IDFUNZIONE.
                            Connection.SaveStream("FUNZIONI_ARTICOLI_CODE", "PACKEG", "IDFUNZIONE = " & Instance.IdFunzione.ToString, mfs)
                            If (Instance.ImageFunzione IsNot Nothing) Then
                                Connection.SaveStream("FUNZIONI_ARTICOLI_CODE", "IMAGE", "IDFUNZIONE = " & Instance.IdFunzione.ToString, m2)
                            End If
                        End Using
                        lReturn = True
                    Else
                        lReturn = False
                    End If
                Catch ex As Exception
                    ' Any exception leads to False, which triggers the rollback below.
                    lReturn = False
                End Try


                ' Reached when the hook refused or an exception occurred. A successful run has
                ' already committed, so no rollback happens then.
                If (Not lReturn) Then
                    Connection.RollBack()
                End If

            End If

            Return lReturn
        End Function

        ''' <summary>
        ''' Walks every row in the table and, for each id not yet cached, either loads the local
        ''' file or downloads a fresh copy. A rowless or failing scan still reaches the second
        ''' block. The return value is False on every path, so the outcome shows only in the cache.
        ''' </summary>
        Public Shared Function CheckDll(ByVal Connection As Priradex.Data.IConnection) As Boolean
            Dim lReturn As Boolean = False

            Try
                Dim FilePath As String = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).Directory.FullName
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select IDFUNZIONE, DATA_INS, NOME_DLL from FUNZIONI_ARTICOLI_CODE order by IDFUNZIONE")
                While Not rs.EOF
                    Dim IdFunzione As Long = rs.Fields("idfunzione").Value
                    If (GetDllAssembly(IdFunzione) Is Nothing) Then
                        ' DATA_INS and IDFUNZIONE are read without null checks. An exception on
                        ' any row ends the loop through the outer catch, so later rows are not
                        ' processed.
                        Dim dDataInsDb As Date = rs.Fields("data_ins").Value
                        Dim cNomeDll As String = rs.Fields("nome_dll").Value.ToString
                        Dim ReloadDll As Boolean = False
                        ' A NOME_DLL that resolves outside the folder gives Nothing, and that row
                        ' is skipped silently.
                        Dim cFullNameDll As String = GetDllFullName(FilePath, cNomeDll)
                        If (cFullNameDll IsNot Nothing) Then
                            If System.IO.File.Exists(cFullNameDll) Then
                                Dim DllInfo As New System.IO.FileInfo(cFullNameDll)
                                ' Example: a file last written at 09:00 with DATA_INS at 10:00 is
                                ' older than the stored copy and gets downloaded again. A missing
                                ' file is always downloaded. Otherwise the local file is loaded as
                                ' it is.
                                If DllInfo.LastWriteTime < dDataInsDb Then
                                    ReloadDll = True
                                End If
                            Else
                                ReloadDll = True
                            End If
                            If (ReloadDll) Then
                                DownloadAssemblyDll(Connection, IdFunzione)
                            Else
                                LoadAssemblyFromFile(IdFunzione, cFullNameDll)
                            End If
                        End If
                    End If
                    rs.MoveNext()
                End While
                rs.Close()
            Catch ex As Exception

            End Try

            ' Registers clsFunzioneArticoloScontrinoCortesia in code under its own IdFunzione. It
            ' sits in a separate Try so it runs even if the scan failed. Add throws if the key
            ' already exists, for example on a second call, and the catch then keeps the earlier
            ' entry.
            Try
                Dim InstanceForced As New clsFunzioneArticoloScontrinoCortesia
                ' No assembly is given, so CreateInstance for this id always returns the single
                ' object in InstanceForced.
                Dim vi As New clsFunzioneArticoloAssembly(Nothing, GetType(clsFunzioneArticoloScontrinoCortesia))
                vi.InstanceForced = InstanceForced
                oModules.Add(InstanceForced.IdFunzione, vi)
            Catch ex As Exception

            End Try

            Return lReturn
        End Function


    End Class

    ''' <summary>
    ''' Describes one row of FUNZIONI_ARTICOLI_CODE. Instance stays Nothing until CreateInstance is
    ''' called.
    ''' </summary>
    Public Class clsFunzioneArticoloCode
        Private nIdFunzione As Long = 0
        Private cCodice As String = ""
        Private cDescrizione As String = ""
        Private cNomeDll As String = ""
        Private oInstance As IFunzioneArticolo = Nothing
        ''' <summary>
        ''' Assigning Nothing to a Date gives Date.MinValue, which stays in place when the row or
        ''' column is missing.
        ''' </summary>
        Private dDataIns As Date = Nothing

        Public Sub New()
        End Sub

        Public Sub New(ByVal IdFunzione As Long, ByVal Codice As String, ByVal Descrizione As String, ByVal NomeDll As String)
            Me.IdFunzione = IdFunzione
            Me.Codice = Codice
            Me.Descrizione = Descrizione
            Me.NomeDll = NomeDll
        End Sub

        Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdFunzione As Long)
            Me.IdFunzione = IdFunzione
            InitFunzione(Connection)
        End Sub

        ''' <summary>
        ''' Copies only the non-null columns, so missing values keep their defaults. A missing row
        ''' leaves everything but IdFunzione at its default, and exceptions are swallowed.
        ''' </summary>
        Private Sub InitFunzione(ByVal Connection As Priradex.Data.IConnection)

            Try
                Dim cQry As String = "select * from FUNZIONI_ARTICOLI_CODE WHERE IDFUNZIONE = :pIDFUNZIONE"
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQry, New Priradex.Data.clsParameters(":pIDFUNZIONE", IdFunzione))
                If Not rs.EOF Then
                    If Not rs.Fields("codice").IsNull Then Codice = rs.Fields("codice").Value.ToString
                    If Not rs.Fields("descr").IsNull Then Descrizione = rs.Fields("descr").Value.ToString
                    If Not rs.Fields("nome_dll").IsNull Then NomeDll = rs.Fields("nome_dll").Value.ToString
                    If Not rs.Fields("data_ins").IsNull Then dDataIns = rs.Fields("data_ins").Value
                End If
                rs.Close()
            Catch ex As Exception
            End Try
        End Sub

        Public Property IdFunzione() As Long
            Get
                Return nIdFunzione
            End Get
            Set(ByVal value As Long)
                nIdFunzione = value
            End Set
        End Property

        Public Property Codice() As String
            Get
                Return cCodice
            End Get
            Set(ByVal value As String)
                cCodice = value
            End Set
        End Property

        Public Property Descrizione() As String
            Get
                Return cDescrizione
            End Get
            Set(ByVal value As String)
                cDescrizione = value
            End Set
        End Property

        Public Property NomeDll() As String
            Get
                Return cNomeDll
            End Get
            Set(ByVal value As String)
                cNomeDll = value
            End Set
        End Property


        Public ReadOnly Property Instance() As IFunzioneArticolo
            Get
                Return oInstance
            End Get
        End Property


        Public ReadOnly Property DataIns() As Date
            Get
                Return dDataIns
            End Get
        End Property


        ''' <summary>
        ''' Asks the collector each time and overwrites oInstance. A previously created instance is
        ''' not disposed here, so Dispose in clsFunzioniArticoloLink reaches only the latest one.
        ''' </summary>
        Public Function CreateInstance(ByVal Connection As Priradex.Data.IConnection) As IFunzioneArticolo
            oInstance = Nothing
            oInstance = clsFunzioniArticoliCollector.CreateInstance(Connection, IdFunzione)
            Return oInstance
        End Function

        ''' <summary>
        ''' Copies the four identifying values only. The clone has no Instance, and its DataIns is
        ''' Date.MinValue.
        ''' </summary>
        Public Function Clone() As clsFunzioneArticoloCode
            Dim oRet As New clsFunzioneArticoloCode
            oRet.IdFunzione = IdFunzione
            oRet.Codice = Codice
            oRet.Descrizione = Descrizione
            oRet.NomeDll = NomeDll
            Return oRet
        End Function


    End Class

    ''' <summary>
    ''' The functions linked to one item, held in a SortedList from IdFunzione to
    ''' clsFunzioneArticoloCode and therefore ordered by id.
    ''' </summary>
    Public Class clsFunzioniArticoloLink
        Private oConnection As Priradex.Data.IConnection = Nothing
        Private nIdArticolo As Long = 0
        Private oFunzioni As New SortedList

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Connection has to be assigned before InitFunzioniArticolo, because the query runs
        ''' through the property.
        ''' </summary>
        Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdArticolo As Long)
            Me.Connection = Connection
            Me.IdArticolo = IdArticolo
            InitFunzioniArticolo()
        End Sub

        Public Property Connection() As Priradex.Data.IConnection
            Get
                Return oConnection
            End Get
            Set(ByVal value As Priradex.Data.IConnection)
                oConnection = value
            End Set
        End Property

        Public Property IdArticolo() As Long
            Get
                Return nIdArticolo
            End Get
            Set(ByVal value As Long)
                nIdArticolo = value
            End Set
        End Property

        Public Property Funzioni() As SortedList
            Get
                Return oFunzioni
            End Get
            Set(ByVal value As SortedList)
                oFunzioni = value
            End Set
        End Property

        ''' <summary>
        ''' Starts from a new empty list, then joins the link table to the code table for this item.
        ''' A function linked twice is added once thanks to the ContainsKey check. If an exception
        ''' occurs mid-read, the entries added so far are kept.
        ''' </summary>
        Private Sub InitFunzioniArticolo()
            oFunzioni = New SortedList
            Try
                Dim cQry As New System.Text.StringBuilder

                cQry.Append("select ")
                cQry.Append(" FUNZIONI_ARTICOLI_CODE.IDFUNZIONE,")
                cQry.Append(" FUNZIONI_ARTICOLI_CODE.CODICE,")
                cQry.Append(" FUNZIONI_ARTICOLI_CODE.DESCR,")
                cQry.Append(" FUNZIONI_ARTICOLI_CODE.NOME_DLL")
                cQry.Append(" FROM FUNZIONI_ARTICOLI_CODE, FUNZIONI_ARTICOLI_LINK")
                cQry.Append(" WHERE FUNZIONI_ARTICOLI_LINK.IDARTICOLO = :pIDARTICOLO")
                cQry.Append(" AND FUNZIONI_ARTICOLI_LINK.IDFUNZIONE = FUNZIONI_ARTICOLI_CODE.IDFUNZIONE")
                cQry.Append(" ORDER BY FUNZIONI_ARTICOLI_CODE.IDFUNZIONE")

                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cQry.ToString, New Priradex.Data.clsParameters(":pIDARTICOLO", IdArticolo))
                While Not rs.EOF
                    Dim fAssembly As New clsFunzioneArticoloCode(rs.Fields("idfunzione").Value, rs.Fields("codice").Value.ToString, rs.Fields("descr").Value.ToString, rs.Fields("nome_dll").Value.ToString)

                    If Not oFunzioni.ContainsKey(fAssembly.IdFunzione) Then
                        oFunzioni.Add(fAssembly.IdFunzione, fAssembly)
                    End If
                    rs.MoveNext()
                End While
                rs.Close()
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The clone shares the same Connection object but gets new clsFunzioneArticoloCode copies.
        ''' Those copies carry no created instances, so disposing one object does not affect the
        ''' other's entries.
        ''' </summary>
        Public Function Clone() As clsFunzioniArticoloLink
            Dim oRet As New clsFunzioniArticoloLink
            oRet.Connection = Connection
            oRet.IdArticolo = IdArticolo
            For Each oFunz In oFunzioni
                Dim de As DictionaryEntry = CType(oFunz, DictionaryEntry)
                Dim fCode As clsFunzioneArticoloCode = CType(de.Value, clsFunzioneArticoloCode)
                If Not oRet.oFunzioni.ContainsKey(fCode.IdFunzione) Then
                    oRet.Funzioni.Add(fCode.IdFunzione, fCode.Clone)
                End If
            Next

            Return oRet
        End Function

        ''' <summary>
        ''' A plain public method: the class does not implement IDisposable, so a Using block will
        ''' not call it. It disposes each created instance and then empties the list, which leaves
        ''' the object usable with no functions.
        ''' </summary>
        Public Sub Dispose()
            If (oFunzioni IsNot Nothing) Then
                For Each oInst In oFunzioni
                    Dim de As DictionaryEntry = CType(oInst, DictionaryEntry)
                    Dim fCode As clsFunzioneArticoloCode = CType(de.Value, clsFunzioneArticoloCode)
                    If (fCode.Instance IsNot Nothing) Then
                        fCode.Instance.Dispose()
                    End If
                Next
                oFunzioni.Clear()
            End If
        End Sub

    End Class

    ''' <summary>
    ''' A template with an id, a description, a text and a save flag, loaded from
    ''' modelli_scontrini_cortesia or built from values.
    ''' </summary>
    Public Class clsModelloScontrinoCortesia
        Public IdCortesia As Long = 0
        Public Descr As String = ""
        Public Testo As String = ""
        Public SaveCortesiaPrintedOnDB As Boolean = False
        Public Sub New()

        End Sub

        Public Sub New(ByVal nIdCortesia As Long, ByVal cDescr As String, ByVal cTesto As String)
            IdCortesia = nIdCortesia
            Descr = cDescr
            Testo = cTesto
        End Sub

        Public Sub New(ByVal nIdCortesia As Long, ByVal Connection As Priradex.Data.IConnection)
            IdCortesia = nIdCortesia
            Init(Connection)
        End Sub

        ''' <summary>
        ''' Copies the non-null columns of the matching row and leaves the defaults when there is no
        ''' row. SAVE_PRINT is read in its own Try, so a missing column leaves the flag False while
        ''' Descr and Testo are still kept. Only the value 1 gives True.
        ''' </summary>
        Private Sub Init(ByVal Connection As Priradex.Data.IConnection)
            Try
                Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("select * from modelli_scontrini_cortesia where IDCORTESIA = :pIDCORTESIA", New Priradex.Data.clsParameters(":pIDCORTESIA", IdCortesia))
                If Not rs.EOF Then
                    If Not rs.Fields("DESCR").IsNull Then Descr = rs.Fields("DESCR").Value.ToString
                    If Not rs.Fields("TESTO").IsNull Then Testo = rs.Fields("TESTO").Value.ToString
                    Try
                        If Not rs.Fields("SAVE_PRINT").IsNull Then SaveCortesiaPrintedOnDB = (rs.Fields("SAVE_PRINT").Value = 1)
                    Catch ex As Exception

                    End Try
                End If
                rs.Close()
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' The constructor copies id, Descr and Testo, and the flag is copied separately, so the
        ''' clone matches on all four fields.
        ''' </summary>
        Public Function Clone() As clsModelloScontrinoCortesia
            Dim oRet As New clsModelloScontrinoCortesia(IdCortesia, Descr, Testo)
            oRet.SaveCortesiaPrintedOnDB = SaveCortesiaPrintedOnDB
            Return oRet
        End Function
    End Class

End Namespace
