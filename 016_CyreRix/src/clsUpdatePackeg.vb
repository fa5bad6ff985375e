' Checks whether a newer packaged build of the running application is published in database tables
' and, with the user's consent, stages it for installation. CheckUpdates runs a chain of gates on
' one flag: workstation id, the recorded version, whether this workstation already updated, the
' installer package, setup steps, the publication state, a write test and a user prompt. It then
' deletes extension DLLs listed in several tables, downloads packages through clsUpdateRow, writes
' a ".make" directive file and a cleanup batch, and starts the installer. CheckTableUpdates
' creates the version tables. InsertVersionePostazione records a finished update with the file's
' version and checksum.
Imports Priradex.Data
Imports System.IO

''' <summary>
''' Holds the application identity and the ordered package rows that Load fills and CheckUpdates
''' reads. The constructor must run first, because it fixes the name and path that every query and
''' file path below uses.
''' </summary>
Public Class clsUpdatePackeg
    ''' <summary>
    ''' All queries in the instance go through this connection. The constructor passes it to
    ''' CheckTableUpdates before anything else runs.
    ''' </summary>
    Public Connection As IConnection = Nothing
    Public ApplicationName As String = ""
    ''' <summary>
    ''' After the constructor this always ends with "\", so code below appends file names to it
    ''' directly, as in ApplicationPath &amp; ApplicationName.
    ''' </summary>
    Public ApplicationPath As String = ""
    ''' <summary>
    ''' Always taken from the entry assembly, even when a different application name is passed in.
    ''' CheckUpdates compares it with VERSIONE_APPLICAZIONI_ID.VERSIONE.
    ''' </summary>
    Public ApplicationVersion As String = ""
    ''' <summary>
    ''' File name of the installer executable, read in CheckUpdates from the installer application's
    ''' rows. It is joined to "&lt;drive&gt;\evolution\EvInstaller\" to build the process that gets
    ''' started.
    ''' </summary>
    Public PackegInstall As String = ""

    ''' <summary>
    ''' Keyed by the row's Ordine (a Long), so enumeration yields packages in ascending ORDINE
    ''' order. Adding an ORDINE that is already present throws, and Load swallows that exception.
    ''' </summary>
    Public Rows As New SortedList

    ''' <summary>
    ''' With a blank name, the identity comes from the entry assembly's file. For example,
    ''' "C:\App\Foo.exe" gives the name "Foo.exe" and the path "C:\App", which then becomes
    ''' "C:\App\". A passed name with an empty path leaves the path as "\".
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, Optional ByVal ApplicationName As String = "", Optional ByVal ApplicationPath As String = "")
        Me.Connection = Connection
        ' Runs before any query so that the VERSIONE_* tables exist. If it fails, it shows its own
        ' message and construction still continues.
        CheckTableUpdates(Connection)
        Dim ei As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly
        If ApplicationName.Trim = "" Then
            Dim oApp As FileInfo = New FileInfo(ei.Location)
            Me.ApplicationName = oApp.Name
            Me.ApplicationPath = oApp.DirectoryName
        Else
            Me.ApplicationName = ApplicationName
            Me.ApplicationPath = ApplicationPath
        End If
        Me.ApplicationVersion = ei.GetName.Version.ToString
        ' The trailing separator is what lets later code concatenate the path with file names
        ' without inserting one.
        If Not Me.ApplicationPath.EndsWith("\") Then
            Me.ApplicationPath &= "\"
        End If
    End Sub

    ''' <summary>
    ''' Builds one clsUpdateRow for each ORDINE value recorded for ApplicationName, in ascending
    ''' order. Any exception ends the loop silently, so Rows may be empty or only partly filled.
    ''' CheckUpdates therefore treats Rows.Count &gt; 0 as the success test.
    ''' </summary>
    Private Sub Load()
        Try
            ' The single quotes in the name are doubled so that the value stays inside the SQL
            ' string literal.
            Dim applicationsQuery As String = "select ORDINE from VERSIONE_APPLICAZIONI " & _
                                              " where " & _
                                              " NOME_APPLICAZIONE = '" & Me.ApplicationName.Replace("'", "''") & "' " & _
                                              "order by ORDINE"
            Dim applicationsRecordSet As IRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
            Do While Not applicationsRecordSet.EOF
                Dim oRow As clsUpdateRow = New clsUpdateRow(Me.Connection, Me.ApplicationName, CLng(applicationsRecordSet.Fields("ordine").Value))
                ' The instance path wins over each row's own path whenever it is non-blank. After
                ' the constructor it is never blank, so normally every row is pointed at this
                ' instance's folder.
                If Me.ApplicationPath.Trim = "" Then
                    Me.ApplicationPath = oRow.ApplicationPath
                Else
                    oRow.ApplicationPath = Me.ApplicationPath
                End If
                ' The ORDINE value is the key, so the SortedList keeps the rows in install order.
                Me.Rows.Add(oRow.Ordine, oRow)
                applicationsRecordSet.MoveNext()
            Loop
            applicationsRecordSet.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each stage runs only while ok is still True, so the first failing gate skips everything
    ''' after it. Gates that fail before the write test leave Result as the result object was
    ''' created. Failures from the write test onward, and any unexpected exception, set Abort.
    ''' Success sets OK and hands back the started installer process in ProcessToRun.
    ''' </summary>
    Public Function CheckUpdates() As clsResultCheckUpdate
        Dim currentResult As New clsResultCheckUpdate
        Dim CurrentUser As String = ""
        Try
            Dim ok As Boolean = True
            Dim applicationsQuery As String = ""
            Dim idPostazione As Long = 0
            ' Keys are 0, 1, 2 and so on, taken from the current count, so the setup steps keep
            ' the order of the query. Each value has the form "[mode],name".
            Dim oDict As New SortedList
            If ok Then
                'ok = verifico se sul sistema corrente esiste una versione migliore dell'applicazione e in questo caso procedo con l'aggiornamento
                Dim applicationsRecordSet As IRecordSet = Nothing
                Dim nomePostazione As String = My.Computer.Name.ToUpper
                ' Starts as Disabilitato, so the update stays blocked unless the publication query
                ' below returns a state.
                Dim stato As clsUpdateRow.DefStatoRigaUpdate = clsUpdateRow.DefStatoRigaUpdate.Disabilitato 'packeg
                Dim curFile As New FileInfo(Me.ApplicationPath & Me.ApplicationName)
                ' Oracle's USER gives the schema the connection is logged into, in upper case.
                ' That value picks the workstation table to search and decides whether credential
                ' lines go into the .make file. When no row comes back, the user defaults to
                ' "EVOLUTION".
                applicationsQuery = "select upper(user) as current_user from dual"
                applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                If Not applicationsRecordSet.EOF AndAlso Not applicationsRecordSet.Fields("current_user").IsNull Then
                    CurrentUser = applicationsRecordSet.Fields("current_user").Value.ToString
                Else
                    CurrentUser = "EVOLUTION"
                End If
                applicationsRecordSet.Close()
                If ok Then
                    Dim nomePostazioneUpper As String = My.Computer.Name
                    If CurrentUser = "CINEMA" Then
                        applicationsQuery = "select IDCASSA as IDPOSTAZIONE from CASSE where PC='" & nomePostazioneUpper.Replace("'", "''") & "'"
                    ElseIf CurrentUser = "EVOLUTION" Then
                        applicationsQuery = "select IDPOSTAZIONE from POSTAZIONI where STRINGID='" & nomePostazioneUpper.Replace("'", "''") & "'"
                    End If
                    applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                    ' The workstation id is looked up by the computer name as the workstation was
                    ' registered under it (Windows gives it upper-case; a Linux host name is
                    ' lower-case). The user CINEMA reads CASSE.PC and the user EVOLUTION reads
                    ' POSTAZIONI.STRINGID. An id of 0 or less, or no row, stops the update.
                    ok = Not applicationsRecordSet.EOF AndAlso Not applicationsRecordSet.Fields("idpostazione").IsNull
                    If ok Then
                        idPostazione = CLng(applicationsRecordSet.Fields("idpostazione").Value)
                        ok = idPostazione > 0
                    End If
                    applicationsRecordSet.Close()
                End If
                ' curIdApp holds the version last recorded by InsertVersionePostazione. resetIdApp
                ' starts True, so the delete below also runs when the workstation lookup has
                ' already failed, using whatever id was read, or 0.
                Dim curIdApp As String = ""
                Dim resetIdApp As Boolean = True
                If ok Then
                    ' Checks the Oracle data dictionary first, because VERSIONE_APPLICAZIONI_ID
                    ' may not exist. Without it, no reset is done and the recorded-version
                    ' comparison is skipped.
                    applicationsQuery = "SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID'"
                    Dim tablesRecordSet As IRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                    If Not tablesRecordSet.EOF Then
                        resetIdApp = True
                        applicationsQuery = "select VERSIONE from VERSIONE_APPLICAZIONI_ID " & _
                            "where" & _
                            " NOME_APPLICAZIONE = '" & Me.ApplicationName.Replace("'", "''") & "'"
                        applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                        If Not applicationsRecordSet.EOF AndAlso Not applicationsRecordSet.Fields("versione").IsNull Then
                            curIdApp = applicationsRecordSet.Fields("versione").Value.ToString
                        End If
                        applicationsRecordSet.Close()
                    Else
                        resetIdApp = False
                    End If
                    tablesRecordSet.Close()
                End If
                If resetIdApp Then
                    If curIdApp.Trim = "" OrElse Not Me.ApplicationVersion = curIdApp Then
                        applicationsQuery = "delete from VERSIONE_POSTAZIONI " & _
                        "where" & _
                        " IDPOSTAZIONE = " & idPostazione.ToString & " and " & _
                        "NOME_APPLICAZIONE = '" & Me.ApplicationName.Replace("'", "''") & "'"
                        Connection.ExecuteNonQuery(applicationsQuery, True)
                    End If
                End If
                If ok Then
                    'verifico se questa postazione ha già eseguito l'aggiornamento:
                    applicationsQuery = "select * from VERSIONE_POSTAZIONI " & _
                        "where" & _
                        " IDPOSTAZIONE = " & idPostazione.ToString & " and " & _
                        "NOME_APPLICAZIONE = '" & Me.ApplicationName.Replace("'", "''") & "'"
                    applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                    ' Any existing row for this workstation and application means the update was
                    ' already applied, so the update stops.
                    ok = applicationsRecordSet.EOF
                    applicationsRecordSet.Close()
                End If
                Dim OldUpdate As clsUpdatePackeg = Nothing
                If ok Then
                    ' A second instance describes the installer application and its fixed folder.
                    ' Its constructor also checks the tables, and its packages are downloaded
                    ' before this application's packages.
                    OldUpdate = New clsUpdatePackeg(Connection, "EvZipper.exe", "c:\evolution\EvInstaller")
                    applicationsQuery = "select PACKEG_NAME from VERSIONE_APPLICAZIONI " & _
                                        "where " & _
                                        "NOME_APPLICAZIONE = 'EvZipper.exe' and UPPER(PACKEG_NAME) like '%.EXE'"
                    applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                    ok = Not applicationsRecordSet.EOF AndAlso Not applicationsRecordSet.Fields("packeg_name").IsNull
                    If ok Then
                        Me.PackegInstall = applicationsRecordSet.Fields("packeg_name").Value.ToString
                    End If
                    applicationsRecordSet.Close()
                End If
                If ok Then
                    applicationsQuery = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_APPLICAZIONI_SETUP'"
                    applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                    Dim hasSetupTable As Boolean = Not applicationsRecordSet.EOF : applicationsRecordSet.Close()
                    If hasSetupTable Then
                        ' nvl turns a null SETUP_NAME into 'NULL', which the loop skips. It turns
                        ' a null SETUP_MODE into a bracketed default mode.
                        applicationsQuery = "select " & _
                                            "nvl(SETUP_NAME,'NULL') as SETUP_NAME, " & _
                                            "nvl(SETUP_MODE,'[WAIT_END_PROCESS]') as SETUP_MODE " & _
                                            "from VERSIONE_APPLICAZIONI_SETUP " & _
                                            "where " & _
                                            "NOME_APPLICAZIONE = '" & Me.ApplicationName.Replace("'", "''") & "' " & _
                                            "order by ORDINE"
                        applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                        Do While Not applicationsRecordSet.EOF
                            If Not applicationsRecordSet.Fields("SETUP_NAME").Value.ToString = "NULL" Then
                                ' For example, mode "M" and name "s.exe" are stored as
                                ' "[M],s.exe". The .make writer later splits this value at the
                                ' comma.
                                oDict.Add(oDict.Count, "[" & applicationsRecordSet.Fields("SETUP_MODE").Value.ToString.Trim & "]," & applicationsRecordSet.Fields("SETUP_NAME").Value.ToString)
                            End If
                            applicationsRecordSet.MoveNext()
                        Loop
                        applicationsRecordSet.Close()
                    End If
                End If
                If ok Then
                    'verifico se esiste una versione dell'applicazione richiesta più recente di quella installata nella postazione
                    applicationsQuery = "select nvl(max(STATO),0) as STATO from VERSIONE_APPLICAZIONI " & _
                                        "where " & _
                                        "NOME_APPLICAZIONE = '" & Me.ApplicationName.Replace("'", "''") & "' and " & _
                                        "PACKEG_NAME is not null and " & _
                                        "PACKEG is not null and " & _
                                        "sysdate > DATA_MIN_UPDATE"
                    applicationsRecordSet = Me.Connection.ExecuteQuery(applicationsQuery)
                    ok = Not applicationsRecordSet.EOF AndAlso Not applicationsRecordSet.Fields("stato").IsNull
                    If ok Then
                        stato = CType(CLng(applicationsRecordSet.Fields("stato").Value), clsUpdateRow.DefStatoRigaUpdate)
                    End If
                    applicationsRecordSet.Close()
                End If
                If ok Then
                    ' Any state other than Disabilitato lets the update go on. The same state is
                    ' handed to the prompt form.
                    ok = Not (stato = clsUpdateRow.DefStatoRigaUpdate.Disabilitato)
                End If
                If ok Then
                    ' Both package lists are loaded only now, after the cheaper gates have passed.
                    ' Each list must contain at least one row.
                    OldUpdate.Load()
                    ok = OldUpdate.Rows.Count > 0
                End If
                If ok Then
                    Me.Load()
                    ok = Me.Rows.Count > 0
                End If
                If ok Then
                    ' Creates and then deletes a probe file in the application folder to prove
                    ' write access before the user is asked anything. Any exception counts as not
                    ' writable and shows the exception text first.
                    Dim cFileTest As String = Me.ApplicationPath & "\test.txt"
                    Try
                        Dim fls As New System.IO.FileStream(cFileTest, FileMode.Create)
                        ok = fls.CanWrite
                        fls.Dispose()
                        IO.File.Delete(cFileTest)
                    Catch ex As Exception
                        ok = False
                        MessageBox.Show(ex.ToString)
                    End Try
                    If Not ok Then
                        currentResult.Result = DialogResult.Abort
                        Me.ShowErrorMessage("Impossibile procedere con l'aggiornamento. Cartella dell'applicazione protetta da scrittura." & vbNewLine & Me.ApplicationPath)
                    End If
                End If
                If ok Then
                    'avviso l'utente della possibilità di procedere con l'aggiornamento
                    Dim oFrmRic As New frmRichiestaAggiornamento(stato)
                    oFrmRic.TopMost = True
                    currentResult.Result = oFrmRic.ShowDialog
                    ok = currentResult.Result = DialogResult.OK
                    oFrmRic.Close()
                    oFrmRic.Dispose()
                End If
                If ok Then
                    Dim frmDown As frmEvZipper = Nothing
                    If ok Then
                        ' The progress total is the installer row count plus the application row
                        ' count. The counter i later moves from 1 to that total.
                        frmDown = New frmEvZipper
                        frmDown.TopMost = True
                        frmDown.Show()
                        frmDown.SetMessage("Download aggiornamenti in corso...", 0, OldUpdate.Rows.Count + Me.Rows.Count)
                        Application.DoEvents()
                    End If
                    If ok Then
                        'prima devo cancellare le versioni vecchie dell'applicazione
                        frmDown.SetMessage("Eliminazione estensioni in corso...", 0, OldUpdate.Rows.Count + Me.Rows.Count)
                        Application.DoEvents()
                        Try
                            'estensioni versione
                            Dim cPath As String = (New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)).Directory.FullName
                            Dim dllQuery As String = "select NOME_DLL from FUNZIONI_ARTICOLI_CODE"
                            Dim dllRecordSet As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(dllQuery)
                            Do While Not dllRecordSet.EOF
                                Dim cFileName As String = ""
                                If Not dllRecordSet.Fields("nome_dll").IsNull Then
                                    cFileName = dllRecordSet.Fields("nome_dll").Value.ToString
                                End If
                                ' IsInFolder rejects names that would resolve outside cPath, such
                                ' as "..\x.dll" or an absolute path, before anything is deleted.
                                If Not cFileName.Trim = "" AndAlso IsInFolder(cPath, cFileName) AndAlso System.IO.File.Exists(cPath & "\" & cFileName) Then
                                    Try
                                        System.IO.File.Delete(cPath & "\" & cFileName)
                                    Catch ex As Exception
                                    End Try
                                End If
                                dllRecordSet.MoveNext()
                            Loop
                            dllRecordSet.Close()
                        Catch ex As Exception
                        End Try
                        Try
                            'estensioni gestite via programma
                            Dim cPath As String = (New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)).Directory.FullName
                            Dim dllQuery As String = "select NOME_DLL from FUNZIONI_GENERICHE"
                            Dim dllRecordSet As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(dllQuery)
                            Do While Not dllRecordSet.EOF
                                Dim cFileName As String = ""
                                If Not dllRecordSet.Fields("nome_dll").IsNull Then
                                    cFileName = dllRecordSet.Fields("nome_dll").Value.ToString
                                End If
                                If Not cFileName.Trim = "" AndAlso IsInFolder(cPath, cFileName) AndAlso System.IO.File.Exists(cPath & "\" & cFileName) Then
                                    Try
                                        System.IO.File.Delete(cPath & "\" & cFileName)
                                    Catch ex As Exception
                                    End Try
                                End If
                                dllRecordSet.MoveNext()
                            Loop
                            dllRecordSet.Close()
                        Catch ex As Exception
                        End Try
                        Try
                            'estensioni webupdate.exe
                            Dim cPath As String = (New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)).Directory.FullName
                            Dim dllQuery As String = "select NOME_DLL from WEBUPDATE_DLL"
                            Dim dllRecordSet As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(dllQuery)
                            Do While Not dllRecordSet.EOF
                                Dim cFileName As String = ""
                                If Not dllRecordSet.Fields("nome_dll").IsNull Then
                                    cFileName = dllRecordSet.Fields("nome_dll").Value.ToString
                                End If
                                If Not cFileName.Trim = "" AndAlso IsInFolder(cPath, cFileName) AndAlso System.IO.File.Exists(cPath & "\" & cFileName) Then
                                    Try
                                        System.IO.File.Delete(cPath & "\" & cFileName)
                                    Catch ex As Exception
                                    End Try
                                End If
                                dllRecordSet.MoveNext()
                            Loop
                            dllRecordSet.Close()
                        Catch ex As Exception
                        End Try
                        Try
                            'estensioni versione provider gestite come external dll
                            Dim cPath As String = (New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)).Directory.FullName
                            ' Rows in this table need both a code and a DLL name. The code then
                            ' selects the companion files listed in FUNZIONI_EXTERNAL_DLL_FILES.
                            Dim dllQuery As String = "select CODICE, NOME_DLL from FUNZIONI_EXTERNAL_DLL"
                            Dim dllRecordSet As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(dllQuery)
                            Do While Not dllRecordSet.EOF
                                Dim cFileName As String = ""
                                Dim cCode As String = ""
                                If Not dllRecordSet.Fields("nome_dll").IsNull Then
                                    cFileName = dllRecordSet.Fields("nome_dll").Value.ToString
                                End If
                                If Not dllRecordSet.Fields("codice").IsNull Then
                                    cCode = dllRecordSet.Fields("codice").Value.ToString
                                End If
                                If Not cFileName.Trim = "" AndAlso Not cCode.Trim = "" AndAlso IsInFolder(cPath, cFileName) AndAlso System.IO.File.Exists(cPath & "\" & cFileName) Then
                                    Try
                                        System.IO.File.Delete(cPath & "\" & cFileName)
                                        ' Companion files are removed only after the main DLL is
                                        ' confirmed gone, so a locked main DLL keeps its
                                        ' companions too.
                                        If Not System.IO.File.Exists(cPath & "\" & cFileName) Then
                                            Dim qry As String = "select NOME_DLL from FUNZIONI_EXTERNAL_DLL_FILES where CODICE = :pCODICE"
                                            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(qry, New Priradex.Data.clsParameters(":pCODICE", cCode))
                                            Do While Not rs.EOF
                                                Try
                                                    Dim cFileNameFiles As String = ""
                                                    If Not rs.Fields("nome_dll").IsNull Then
                                                        cFileNameFiles = rs.Fields("nome_dll").Value.ToString
                                                    End If
                                                    If Not cFileNameFiles.Trim = "" AndAlso IsInFolder(cPath, cFileNameFiles) AndAlso System.IO.File.Exists(cPath & "\" & cFileNameFiles) Then
                                                        System.IO.File.Delete(cPath & "\" & cFileNameFiles)
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                                rs.MoveNext()
                                            Loop
                                            rs.Close()
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                dllRecordSet.MoveNext()
                            Loop
                            dllRecordSet.Close()
                        Catch ex As Exception
                        End Try
                        Try
                            'estensioni versione provider
                            Dim cPath As String = (New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)).Directory.FullName
                            ' Same two-level removal as the previous block, driven by
                            ' MODPAG_PROVIDERS and MODPAG_PROVIDERS_FILES.
                            Dim dllQuery As String = "select CODICE, NOME_DLL from MODPAG_PROVIDERS"
                            Dim dllRecordSet As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(dllQuery)
                            Do While Not dllRecordSet.EOF
                                Dim cFileName As String = ""
                                Dim cCode As String = ""
                                If Not dllRecordSet.Fields("nome_dll").IsNull Then
                                    cFileName = dllRecordSet.Fields("nome_dll").Value.ToString
                                End If
                                If Not dllRecordSet.Fields("codice").IsNull Then
                                    cCode = dllRecordSet.Fields("codice").Value.ToString
                                End If
                                If Not cFileName.Trim = "" AndAlso Not cCode.Trim = "" AndAlso IsInFolder(cPath, cFileName) AndAlso System.IO.File.Exists(cPath & "\" & cFileName) Then
                                    Try
                                        System.IO.File.Delete(cPath & "\" & cFileName)
                                        If Not System.IO.File.Exists(cPath & "\" & cFileName) Then
                                            Dim qry As String = "select NOME_DLL from MODPAG_PROVIDERS_FILES where CODICE = :pCODICE"
                                            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(qry, New Priradex.Data.clsParameters(":pCODICE", cCode))
                                            Do While Not rs.EOF
                                                Try
                                                    Dim cFileNameFiles As String = ""
                                                    If Not rs.Fields("nome_dll").IsNull Then
                                                        cFileNameFiles = rs.Fields("nome_dll").Value.ToString
                                                    End If
                                                    If Not cFileNameFiles.Trim = "" AndAlso IsInFolder(cPath, cFileNameFiles) AndAlso System.IO.File.Exists(cPath & "\" & cFileNameFiles) Then
                                                        System.IO.File.Delete(cPath & "\" & cFileNameFiles)
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                                rs.MoveNext()
                                            Loop
                                            rs.Close()
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                dllRecordSet.MoveNext()
                            Loop
                            dllRecordSet.Close()
                        Catch ex As Exception
                        End Try
                        Try
                            'estensioni versione provider taxfree
                            Dim cPath As String = (New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)).Directory.FullName
                            ' Same two-level removal again, driven by TAXFREE_PROVIDERS and
                            ' TAXFREE_PROVIDERS_FILES.
                            Dim dllQuery As String = "select CODICE, NOME_DLL from TAXFREE_PROVIDERS"
                            Dim dllRecordSet As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(dllQuery)
                            Do While Not dllRecordSet.EOF
                                Dim cFileName As String = ""
                                Dim cCode As String = ""
                                If Not dllRecordSet.Fields("nome_dll").IsNull Then
                                    cFileName = dllRecordSet.Fields("nome_dll").Value.ToString
                                End If
                                If Not dllRecordSet.Fields("codice").IsNull Then
                                    cCode = dllRecordSet.Fields("codice").Value.ToString
                                End If
                                If Not cFileName.Trim = "" AndAlso Not cCode.Trim = "" AndAlso IsInFolder(cPath, cFileName) AndAlso System.IO.File.Exists(cPath & "\" & cFileName) Then
                                    Try
                                        System.IO.File.Delete(cPath & "\" & cFileName)
                                        If Not System.IO.File.Exists(cPath & "\" & cFileName) Then
                                            Dim qry As String = "select NOME_DLL from TAXFREE_PROVIDERS_FILES where CODICE = :pCODICE"
                                            Dim rs As Priradex.Data.IRecordSet = Me.Connection.ExecuteQuery(qry, New Priradex.Data.clsParameters(":pCODICE", cCode))
                                            Do While Not rs.EOF
                                                Try
                                                    Dim cFileNameFiles As String = ""
                                                    If Not rs.Fields("nome_dll").IsNull Then
                                                        cFileNameFiles = rs.Fields("nome_dll").Value.ToString
                                                    End If
                                                    If Not cFileNameFiles.Trim = "" AndAlso IsInFolder(cPath, cFileNameFiles) AndAlso System.IO.File.Exists(cPath & "\" & cFileNameFiles) Then
                                                        System.IO.File.Delete(cPath & "\" & cFileNameFiles)
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                                rs.MoveNext()
                                            Loop
                                            rs.Close()
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                                dllRecordSet.MoveNext()
                            Loop
                            dllRecordSet.Close()
                        Catch ex As Exception
                        End Try
                    End If
                    ' Resets the progress text after the deletion phase, with the position still
                    ' 0.
                    frmDown.SetMessage("Download aggiornamenti in corso...", 0, OldUpdate.Rows.Count + Me.Rows.Count)
                    Application.DoEvents()
                    ' Default drive prefix, with no trailing separator. Every path below is built
                    ' as currentLetter & "\evolution\...".
                    Dim currentLetter As String = "c:"
                    If ok Then
                        Try
                            For Each cdrv As System.IO.DriveInfo In My.Computer.FileSystem.Drives
                                ' Picks the first fixed, ready drive that has free space. A name
                                ' such as "C:\" becomes "C:" (a root "/" becomes "") so later paths
                                ' can append "\evolution\...". Any exception while reading drive
                                ' information leaves "c:".
                                If cdrv.DriveType = DriveType.Fixed AndAlso cdrv.TotalFreeSpace > 0 AndAlso cdrv.IsReady Then
                                    currentLetter = cdrv.Name.TrimEnd("/"c)
                                    If Not currentLetter.EndsWith("\") Then
                                        Exit For
                                    End If
                                    currentLetter = currentLetter.Replace("\", "")
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                            currentLetter = "c:"
                        End Try
                    End If
                    If ok Then
                        'ora procedo con il download dell'aggiornamento
                        Dim i As Long = 0
                        Try
                            If ok Then
                                ' Installer packages are downloaded before application packages,
                                ' each set in ascending ORDINE. An exception inside either loop
                                ' ends both loops through the surrounding Try.
                                Dim ient1 As IDictionaryEnumerator = OldUpdate.Rows.GetEnumerator
                                Do While ient1.MoveNext
                                    Dim curItem As DictionaryEntry = ient1.Current
                                    i += 1
                                    frmDown.SetMessage("Download Installer in corso...", i, OldUpdate.Rows.Count + Me.Rows.Count)
                                    Application.DoEvents()
                                    Dim currentRow As clsUpdateRow = CType(curItem.Value, clsUpdateRow)
                                    Dim currentEx As Exception = Nothing
                                    ' Installer packages go to <drive>\evolution\EvInstaller, where
                                    ' the installer is started from below; the application packages
                                    ' go to its Data folder. The first failed download aborts the rest.
                                    If Not currentRow.Download(currentEx, currentLetter & "\evolution\EvInstaller") Then
                                        ok = False
                                        currentResult.Result = DialogResult.Abort
                                        Me.ShowErrorMessage("Impossibile procedere con l'aggiornamento. Cartella di installazione protetta da scrittura." & vbNewLine & currentRow.PackegName)
                                        If Not currentEx Is Nothing Then
                                            MessageBox.Show(currentEx.ToString)
                                        End If
                                        Exit Do
                                    End If
                                Loop
                            End If
                            If ok Then
                                Dim ient2 As IDictionaryEnumerator = Me.Rows.GetEnumerator
                                Do While ient2.MoveNext
                                    Dim curItem As DictionaryEntry = ient2.Current
                                    Dim currentRow As clsUpdateRow = CType(curItem.Value, clsUpdateRow)
                                    i += 1
                                    frmDown.SetMessage("Download Aggiornamenti in corso...", i, OldUpdate.Rows.Count + Me.Rows.Count)
                                    Application.DoEvents()
                                    Dim currentEx As Exception = Nothing
                                    If Not currentRow.Download(currentEx, currentLetter & "\evolution\EvInstaller\Data") Then
                                        ok = False
                                        currentResult.Result = DialogResult.Abort
                                        Me.ShowErrorMessage("Impossibile procedere con l'aggiornamento. Cartella di installazione protetta da scrittura." & vbNewLine & currentRow.PackegName)
                                        If Not currentEx Is Nothing Then
                                            MessageBox.Show(currentEx.ToString)
                                        End If
                                        Exit Do
                                    End If
                                Loop
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    ' The progress form is closed whether the downloads succeeded or not. DoEvents
                    ' lets it disappear before another dialog or the installer appears.
                    If Not frmDown Is Nothing Then
                        frmDown.Close()
                        frmDown.Dispose()
                        Application.DoEvents()
                    End If
                    If ok Then
                        Try
                            'SE E' STATO PREMUTO OK ALLORA DEVO PROCEDERE CON L'AGGIORNAMENTO PERCHE' E' TUTTO OK
                            'avvio il dialog dell'importazione
                            Dim cFileNamePackeg As String = currentLetter & "\evolution\EvInstaller\" & Me.PackegInstall
                            ' The .make file is deleted first because every directive below is
                            ' appended. A leftover file would otherwise gain a second set of
                            ' lines. For example, drive "C:" and "App.exe" give
                            ' "C:\evolution\EvInstaller\App.exe.make".
                            Dim cFileNameMake As String = currentLetter & "\evolution\EvInstaller\" & ApplicationName & ".make"
                            If File.Exists(cFileNameMake) Then
                                File.Delete(cFileNameMake)
                            End If
                            ' The directives are written in a fixed order. DEST is the application
                            ' folder with its trailing "\". RUN names the cleanup batch, which is
                            ' written further down in this method.
                            File.AppendAllText(cFileNameMake, "-w" & vbNewLine)
                            File.AppendAllText(cFileNameMake, "-e" & vbNewLine)
                            File.AppendAllText(cFileNameMake, "WAIT:10" & vbNewLine)
                            File.AppendAllText(cFileNameMake, "DEST:" & Me.ApplicationPath & vbNewLine)
                            File.AppendAllText(cFileNameMake, "RUN:" & currentLetter & "\evolution\EvZipperCleaner.bat" & vbNewLine)
                            If oDict.Count > 0 Then
                                Dim iEnumSetup As IDictionaryEnumerator = oDict.GetEnumerator
                                Do While iEnumSetup.MoveNext
                                    Dim curItem As DictionaryEntry = iEnumSetup.Current
                                    Dim cItem As String = curItem.Value.ToString
                                    ' The value splits at its first and second commas into the
                                    ' mode and the step's file name. For example, "[M],s.exe" with
                                    ' the path "C:\App\" becomes
                                    ' "BEFORE_RESTART:[M],C:\App\s.exe".
                                    If cItem.Contains(",") Then
                                        File.AppendAllText(cFileNameMake, "BEFORE_RESTART:" & cItem.Split(","c)(0) & "," & Me.ApplicationPath & cItem.Split(","c)(1) & vbNewLine)
                                    Else
                                        File.AppendAllText(cFileNameMake, "BEFORE_RESTART:[WAIT_END_PROCESS]," & Me.ApplicationPath & cItem & vbNewLine)
                                    End If
                                Loop
                            End If
                            ' For example, the path "C:\App\" and the name "Foo.exe" give
                            ' "RESTART:C:\App\Foo.exe".
                            File.AppendAllText(cFileNameMake, "RESTART:" & Me.ApplicationPath & Me.ApplicationName & vbNewLine)
                            ' Carries the same workstation id and application name that identify
                            ' the VERSIONE_POSTAZIONI row checked earlier.
                            File.AppendAllText(cFileNameMake, "INSERT_UPDATE:" & "IDPOSTAZIONE=" & idPostazione.ToString & ";" & "APP_NAME=" & ApplicationName & vbNewLine)
                            ' Connection lines are added only for the CINEMA schema. With none, a
                            ' blank user, password and data source passed to
                            ' InsertVersionePostazione make it use its own default connection.
                            If CurrentUser = "CINEMA" Then
                                File.AppendAllText(cFileNameMake, "USER_INSERT_UPDATE:CINEMA" & vbNewLine)
                                File.AppendAllText(cFileNameMake, "PASSWORD_INSERT_UPDATE:PASSWORD_PLACEHOLDER" & vbNewLine)
                                File.AppendAllText(cFileNameMake, "DATASOURCE_INSERT_UPDATE:CINEMA" & vbNewLine)
                            End If
                            ' One ZIP line is written for each application package, in ascending
                            ' ORDINE, pointing into the Data folder where the second download loop
                            ' saved it.
                            Dim iEnum As IDictionaryEnumerator = Me.Rows.GetEnumerator
                            Do While iEnum.MoveNext
                                Dim curItem As DictionaryEntry = iEnum.Current
                                Dim currentRow As clsUpdateRow = CType(curItem.Value, clsUpdateRow)
                                File.AppendAllText(cFileNameMake, "ZIP:" & currentLetter & "\evolution\EvInstaller\Data\" & currentRow.PackegName & vbNewLine)
                            Loop
                            ' The batch is rebuilt from scratch because every line is appended.
                            ' With "C:" it switches to that drive, goes to the root, empties Data
                            ' and then EvInstaller, removes both folders, and finally deletes
                            ' itself.
                            If File.Exists(currentLetter & "\evolution\EvZipperCleaner.bat") Then
                                File.Delete(currentLetter & "\evolution\EvZipperCleaner.bat")
                            End If
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", currentLetter & vbNewLine)
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", "cd\" & vbNewLine)
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", "del " & currentLetter & "\evolution\EvInstaller\Data" & "\*.* /Q" & vbNewLine)
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", "del " & currentLetter & "\evolution\EvInstaller" & "\*.* /Q" & vbNewLine)
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", "rd " & currentLetter & "\evolution\EvInstaller" & "\Data" & vbNewLine)
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", "rd " & currentLetter & "\evolution\EvInstaller" & vbNewLine)
                            File.AppendAllText(currentLetter & "\evolution\EvZipperCleaner.bat", "del " & currentLetter & "\evolution\EvZipperCleaner.bat" & vbNewLine)
                            ' The installer runs from its own folder. The whole .make path is
                            ' passed in quotes after "MAKE:", so a path with spaces stays one
                            ' argument.
                            Dim oProc As New Process
                            oProc.StartInfo.WorkingDirectory = currentLetter & "\evolution\EvInstaller"
                            ' Backslashes are swapped for the platform's directory separator. On
                            ' Windows this leaves the path unchanged.
                            oProc.StartInfo.FileName = cFileNamePackeg.Replace("\"c, Path.DirectorySeparatorChar)
                            oProc.StartInfo.Arguments = "MAKE:""" & cFileNameMake & """"
                            GC.Collect()
                            ' Result and ProcessToRun are set before Start. If Start throws, the
                            ' catch changes Result to Abort, but ProcessToRun still refers to the
                            ' process object.
                            currentResult.Result = DialogResult.OK
                            currentResult.ProcessToRun = oProc
                            oProc.Start()
                        Catch ex As Exception
                            currentResult.Result = DialogResult.Abort
                        End Try
                    Else
                        currentResult.Result = DialogResult.Abort
                    End If
                End If
            End If
        Catch ex As Exception
            currentResult.Result = DialogResult.Abort
        End Try
        Return currentResult
    End Function

    ''' <summary>
    ''' Resolves both the folder and the joined file to absolute paths and accepts the file only if
    ''' it sits under the folder. A trailing "\" is added to the base, so "C:\AppOld\x.dll" does not
    ''' match the folder "C:\App". For example, "C:\App" with "x.dll" gives "C:\App\x.dll" and True,
    ''' while "..\x.dll" gives "C:\x.dll" and False. Invalid path characters throw, which returns
    ''' False.
    ''' </summary>
    Private Shared Function IsInFolder(ByVal folder As String, ByVal fileName As String) As Boolean
        Try
            Dim basePath As String = Path.GetFullPath(folder).TrimEnd("\"c) & "\"
            Dim fullPath As String = Path.GetFullPath(folder & "\" & fileName)
            Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows the text in a modal form. The caller waits until the user closes it.
    ''' </summary>
    Public Sub ShowErrorMessage(ByVal text As String)
        Dim oFrm As New frmErrorMessage(text)
        oFrm.ShowDialog()
        oFrm.Close()
        oFrm.Dispose()
    End Sub

    ''' <summary>
    ''' Looks each table up in Oracle's USER_TABLES and creates any that are missing. It then adds
    ''' CHECKSUM to both ID tables if USER_TAB_COLUMNS lacks it. The column step comes after table
    ''' creation, so freshly created ID tables get the column in the same call. The method returns
    ''' True unless a statement throws, which shows the exception, stops the remaining steps and
    ''' returns False.
    ''' </summary>
    Public Shared Function CheckTableUpdates(ByVal Connection As IConnection) As Boolean
        Dim result As Boolean = True
        Try
            Dim sql As String = ""
            sql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_APPLICAZIONI'"
            Dim rs As IRecordSet = Connection.ExecuteQuery(sql)
            If rs.EOF Then
                sql = "create table VERSIONE_APPLICAZIONI"
                sql &= " ("
                sql &= " NOME_APPLICAZIONE VARCHAR2(50) NOT NULL,"
                sql &= " ORDINE NUMBER NOT NULL,"
                sql &= " PACKEG_NAME VARCHAR2(50) NOT NULL,"
                sql &= " DATA_AGG DATE NOT NULL,"
                sql &= " DATA_MIN_UPDATE DATE NOT NULL,"
                sql &= " STATO NUMBER NOT NULL,"
                sql &= " PACKEG BLOB"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            rs.Close()
            sql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_POSTAZIONI'"
            rs = Connection.ExecuteQuery(sql)
            If rs.EOF Then
                sql = "create table VERSIONE_POSTAZIONI"
                sql &= " ("
                sql &= " NOME_APPLICAZIONE VARCHAR2(50) NOT NULL,"
                sql &= " IDPOSTAZIONE NUMBER NOT NULL,"
                sql &= " DATA_UPDATE_POSTAZIONE DATE NOT NULL"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            'setup
            sql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_APPLICAZIONI_SETUP'"
            Dim rsVers As IRecordSet = Connection.ExecuteQuery(sql)
            If rsVers.EOF Then
                sql = "create table VERSIONE_APPLICAZIONI_SETUP"
                sql &= " ("
                sql &= " NOME_APPLICAZIONE VARCHAR2(50) NOT NULL,"
                sql &= " ORDINE NUMBER NOT NULL,"
                sql &= " SETUP_NAME VARCHAR2(50) NOT NULL,"
                sql &= " SETUP_MODE VARCHAR2(50)"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            rsVers.Close()
            'versione -----------------------------------------------------------------------
            sql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID'"
            ' The same recordset variable is reused for each dictionary lookup from here on. Only
            ' the value returned by the latest query is tested.
            rs = Connection.ExecuteQuery(sql)
            If rs.EOF Then
                sql = "create table VERSIONE_APPLICAZIONI_ID"
                sql &= " ("
                sql &= " NOME_APPLICAZIONE VARCHAR2(50) NOT NULL,"
                sql &= " DATA_INS DATE DEFAULT SYSDATE NOT NULL,"
                sql &= " VERSIONE VARCHAR2(100)"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            sql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID_ARK'"
            rs = Connection.ExecuteQuery(sql)
            If rs.EOF Then
                sql = "create table VERSIONE_APPLICAZIONI_ID_ARK"
                sql &= " ("
                sql &= " NOME_APPLICAZIONE VARCHAR2(50) NOT NULL,"
                sql &= " DATA_INS DATE DEFAULT SYSDATE NOT NULL,"
                sql &= " VERSIONE VARCHAR2(100)"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            'checksum
            sql = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID' AND COLUMN_NAME = 'CHECKSUM'"
            rs = Connection.ExecuteQuery(sql)
            If rs.EOF Then
                sql = "alter table VERSIONE_APPLICAZIONI_ID"
                sql &= " ADD("
                sql &= " CHECKSUM VARCHAR2(50)"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            sql = "SELECT COLUMN_NAME FROM USER_TAB_COLUMNS WHERE TABLE_NAME = 'VERSIONE_APPLICAZIONI_ID_ARK' AND COLUMN_NAME = 'CHECKSUM'"
            rs = Connection.ExecuteQuery(sql)
            If rs.EOF Then
                sql = "alter table VERSIONE_APPLICAZIONI_ID_ARK"
                sql &= " ADD("
                sql &= " CHECKSUM VARCHAR2(50)"
                sql &= " )"
                Connection.ExecuteNonQuery(sql, False)
            Else
                result = True
            End If
            '-----------------------------------------------------------------------------------
        Catch ex As Exception
            MsgBox(ex.ToString)
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Opens a dedicated Oracle connection when all three credentials are non-blank, delegates the
    ''' work, then closes the connection. If any credential is blank, it delegates with no
    ''' connection, which makes the other overload use its built-in default. A failed open or any
    ''' exception returns False.
    ''' </summary>
    Public Shared Function InsertVersionePostazione(ByVal nIdPostazione As Long, ByVal cDestinationPath As String, ByVal cNomeApplicazione As String, ByVal UserConnection As String, ByVal PasswordConnection As String, ByVal DataSourceConnection As String) As Boolean
        If Not UserConnection.Trim = "" AndAlso Not PasswordConnection.Trim = "" AndAlso Not DataSourceConnection.Trim = "" Then
            Dim result As Boolean = False
            Try
                Dim Connection As Priradex.Data.oracle.CConnectionOracle = New Priradex.Data.oracle.CConnectionOracle()
                Connection.ConnectionString = "user=" & UserConnection & ";" & "password=" & PasswordConnection & ";" & "data source=" & DataSourceConnection & ";"
                result = Connection.Open
                ' Both the return of Open and the resulting state must report an open connection
                ' before the work is delegated.
                result = result AndAlso Connection.State = ConnectionState.Open
                If result Then
                    result = InsertVersionePostazione(nIdPostazione, cDestinationPath, cNomeApplicazione, Connection)
                    Connection.Close()
                End If
            Catch ex As Exception
                result = False
            End Try
            Return result
        Else
            Return InsertVersionePostazione(nIdPostazione, cDestinationPath, cNomeApplicazione, Nothing)
        End If
    End Function

    ''' <summary>
    ''' Records that a workstation has installed an application and stores the installed file's
    ''' version and checksum. A supplied connection must be the Oracle implementation, or the cast
    ''' throws and the method returns False. The connection is closed afterwards only if this method
    ''' created it or opened it. The return value is set once the connection is open, and the
    ''' statements after that do not change it.
    ''' </summary>
    Public Shared Function InsertVersionePostazione(ByVal nIdPostazione As Long, ByVal cDestinationPath As String, ByVal cNomeApplicazione As String, Optional ByVal Connection As IConnection = Nothing) As Boolean
        Dim result As Boolean = False
        Try
            Dim _Connection As Priradex.Data.oracle.CConnectionOracle
            Dim SelfConnect As Boolean = False
            Dim SelfOpen As Boolean = False
            If Connection Is Nothing Then
                SelfConnect = True
                _Connection = New Priradex.Data.oracle.CConnectionOracle()
                _Connection.ConnectionString = "user=evolution;" & _
                                         "password=PASSWORD_PLACEHOLDER;" & _
                                         "data source=evolution;"
            Else
                _Connection = CType(Connection, Priradex.Data.oracle.CConnectionOracle)
            End If
            If _Connection.State <> ConnectionState.Open Then
                SelfOpen = True
                _Connection.Open()
            End If
            result = _Connection.State = ConnectionState.Open
            If result Then
                ' Makes sure the tables exist, because this may run from a separate process
                ' against a schema that CheckUpdates has not touched.
                CheckTableUpdates(_Connection)
                Dim cSql As String = ""
                cSql = "select * from VERSIONE_POSTAZIONI " & _
                    "where" & _
                    " IDPOSTAZIONE = " & nIdPostazione.ToString & " and " & _
                    "NOME_APPLICAZIONE = '" & cNomeApplicazione.Replace("'", "''") & "'"
                Dim RecordSet As IRecordSet = _Connection.ExecuteQuery(cSql)
                ' The row is inserted only when missing, so repeated calls leave one row per
                ' workstation and application. CheckUpdates later reads that row as "already
                ' updated".
                If RecordSet.EOF Then
                    cSql = "insert into VERSIONE_POSTAZIONI " & _
                        "(IDPOSTAZIONE, NOME_APPLICAZIONE, DATA_UPDATE_POSTAZIONE) " & _
                        "values " & _
                        "(" & nIdPostazione.ToString & ",'" & cNomeApplicazione.Replace("'", "''") & "',sysdate)"
                    _Connection.ExecuteNonQuery(cSql, False)
                    _Connection.ExecuteNonQuery("COMMIT", False)
                End If
                RecordSet.Close()
                ' All ID rows for the name are removed first, so after a successful insert the
                ' table holds just the latest version for it.
                cSql = "DELETE from VERSIONE_APPLICAZIONI_ID where NOME_APPLICAZIONE = '" & cNomeApplicazione.Replace("'", "''") & "'"
                _Connection.ExecuteNonQuery(cSql, True)
                Try
                    ' cDestinationPath must end with a separator, because it is joined to the file
                    ' name directly. The file must be a .NET assembly, or LoadFile throws and the
                    ' insert is skipped.
                    Dim Versione As String = Reflection.Assembly.LoadFile(cDestinationPath & cNomeApplicazione).GetName.Version.ToString
                    ' The SHA-1 of the file's bytes is formatted by BitConverter as "AB-12-...".
                    ' Removing the dashes and lowering the case gives 40 hex characters, which fit
                    ' CHECKSUM VARCHAR2(50).
                    Dim CheckSum As String = BitConverter.ToString(New System.Security.Cryptography.SHA1Managed().ComputeHash(IO.File.ReadAllBytes(cDestinationPath & cNomeApplicazione))).Replace("-", String.Empty).ToLower
                    ' If this insert is skipped, no ID row remains for the name. CheckUpdates then
                    ' reads an empty version and clears the workstation row on its next run.
                    cSql = "INSERT INTO VERSIONE_APPLICAZIONI_ID (NOME_APPLICAZIONE, VERSIONE, CHECKSUM) VALUES ('" & cNomeApplicazione.Replace("'", "''") & "', '" & Versione & "', '" & CheckSum & "')"
                    _Connection.ExecuteNonQuery(cSql, True)
                Catch ex As Exception

                End Try
            End If
            If SelfConnect Then
                _Connection.Close()
            Else
                If SelfOpen Then
                    _Connection.Close()
                End If
            End If
        Catch ex As Exception
        End Try
        Return result
    End Function

End Class
