' Waits for the Oracle connections listed in syvirex.ini to open, then reports the outcome through
' the form's DialogResult. The constructor reads the file once and builds up to five fixed
' connections. It also builds any extra ones in a sorted list keyed by data source, then starts a
' two-second timer. Each tick calls CanStart, which tries to open every built connection; on
' success the result becomes OK, or Ignore when the file defined none. The button lets the user
' leave for configuration instead, and ConnectionsObjects returns all the connections to the
' caller afterwards.
Imports Priradex.Data

Public Class frmRunnerMain

    Dim ConnessioneCINEMA As IConnection
    Dim ConnessioneTEX As IConnection
    Dim ConnessioneWTIC As IConnection
    Dim ConnessioneCONCESSION As IConnection
    Dim ConnessioneEVOLUTION As IConnection
    ''' <summary>
    ''' Extra connections from TNS lines with unrecognized names, keyed by their upper-cased data
    ''' source; SortedList keeps them in key order and refuses a second entry with the same key.
    ''' </summary>
    Dim oOtherConnections As SortedList = New SortedList

    ''' <summary>
    ''' When True, CanStart skips every connection and returns False, and the next tick stops the
    ''' timer.
    ''' </summary>
    Private lStopped As Boolean = False

    Public Sub New()

        MyBase.New()
        InitializeComponent()

        ' Must follow InitializeComponent, because InitConnection sets up and starts
        ' TimerCheckOracle.
        InitConnection()

    End Sub

    ReadOnly Property ConfigFile() As String
        Get
            Dim sDirBase As String = My.Application.Info.DirectoryPath.Trim
            ' Adds the separator only when it is missing, so a directory path that already ends in
            ' a backslash does not get a doubled one.
            If (sDirBase.EndsWith("\") = False) Then sDirBase &= "\"
            sDirBase &= "syvirex.ini"
            Return sDirBase
        End Get
    End Property

    Private Sub InitConnection()

        ' A missing file leaves every connection unset; the timer still starts, and the first tick
        ' then reports Ignore through OnlyConfig.
        If (System.IO.File.Exists(ConfigFile) = True) Then

            Dim righe() As String = System.IO.File.ReadAllLines(ConfigFile)

            For Each r As String In righe
                ' Only lines starting with TNS: (any case, leading blanks allowed) are read; every
                ' other line is ignored.
                If (r.Trim.ToUpper.StartsWith("TNS:")) Then

                    ' Takes the upper-cased text after the last colon; for example " tns:Tex"
                    ' gives TEX. A repeated fixed name builds a new connection that replaces the
                    ' earlier one.
                    Dim tns As String = r.Trim.ToUpper.Substring(r.Trim.ToUpper.LastIndexOf(":") + 1)
                    Select Case tns
                        Case "CINEMA"
                            ConnessioneCINEMA = New Priradex.Data.oracle.CConnectionOracle
                            ConnessioneCINEMA.ConnectionString = "user=cinema;password=<CINEMA_PASSWORD>;data source=cinema;"

                        Case "TEX"
                            ConnessioneTEX = New Priradex.Data.oracle.CConnectionOracle
                            ConnessioneTEX.ConnectionString = "user=tex;password=<TEX_PASSWORD>;data source=tex;"

                        Case "SERVERX"
                            ConnessioneWTIC = New Priradex.Data.oracle.CConnectionOracle
                            ConnessioneWTIC.ConnectionString = "user=wtic;password=<WTIC_PASSWORD>;data source=serverx;"

                        Case "CONCESSION"
                            ConnessioneCONCESSION = New Priradex.Data.oracle.CConnectionOracle
                            ConnessioneCONCESSION.ConnectionString = "user=concession;password=<CONCESSION_PASSWORD>;data source=concession;"

                        Case "EVOLUTION"
                            ConnessioneEVOLUTION = New Priradex.Data.oracle.CConnectionOracle
                            ConnessioneEVOLUTION.ConnectionString = "user=evolution;password=<EVOLUTION_PASSWORD>;data source=evolution;"
                        ' An unknown name is read as SOURCE|USER|PASSWORD, all upper-cased:
                        ' "TNS:orcl|scott|x" yields "user=SCOTT;password=X;data source=ORCL;"
                        ' stored under ORCL. Lines with fewer than three parts, or whose source is
                        ' already stored, add nothing.
                        Case Else
                            Dim osc As New Priradex.Data.oracle.CConnectionOracle
                            Dim cTmp As String = r.Trim.ToUpper.Substring(r.Trim.ToUpper.LastIndexOf(":") + 1)

                            Dim aTmp() As String = cTmp.Split("|"c)

                            If (aTmp.Length >= 3 AndAlso Not oOtherConnections.ContainsKey(aTmp(0))) Then

                                Dim cSource As String = aTmp(0)
                                Dim cUser As String = aTmp(1)
                                Dim cPassword As String = aTmp(2)
                                osc.ConnectionString = "user=" & cUser & ";password=" & cPassword & ";data source=" & cSource & ";"
                                oOtherConnections.Add(cSource, osc)

                            End If
                    End Select

                End If

            Next
        End If

        ' Checks every 2000 ms; the first check happens only after one full interval.
        TimerCheckOracle.Interval = 2000
        TimerCheckOracle.Start()


    End Sub
    ''' <summary>
    ''' Opens every configured connection that is not already open and returns True only if all of
    ''' them end up open. Each block has its own Try, so an exception on one connection still lets
    ''' the rest be attempted. Results are combined with And, so a single failure makes the whole
    ''' check False.
    ''' </summary>
    Private Function CanStart(ByRef OnlyConfig As Boolean) As Boolean

        Dim result As Boolean = True
        Dim ConnessioniAperte As Boolean = False

        If (lStopped = False) Then
            Try
                If (Not ConnessioneCINEMA Is Nothing) Then
                    ConnessioniAperte = True
                    If (ConnessioneCINEMA.State = ConnectionState.Open) Then
                        result = True
                    Else
                        ' Both Open's own return value and the resulting State must show success.
                        result = ConnessioneCINEMA.Open()
                        result = result And (ConnessioneCINEMA.State = ConnectionState.Open)
                    End If
                End If
            Catch ex As Exception
                result = False
            End Try
        End If
        If (lStopped = False) Then
            Try
                If (Not ConnessioneTEX Is Nothing) Then
                    ConnessioniAperte = True
                    If (ConnessioneTEX.State <> ConnectionState.Open) Then
                        result = result And ConnessioneTEX.Open()
                        result = result And (ConnessioneTEX.State = ConnectionState.Open)
                    End If
                End If

            Catch ex As Exception
                result = False
            End Try
        End If
        If (lStopped = False) Then
            Try

                If (Not ConnessioneWTIC Is Nothing) Then
                    ConnessioniAperte = True
                    If (ConnessioneWTIC.State <> ConnectionState.Open) Then
                        result = result And ConnessioneWTIC.Open()
                        result = result And (ConnessioneWTIC.State = ConnectionState.Open)
                    End If
                End If


            Catch ex As Exception
                result = False
            End Try
        End If
        If (lStopped = False) Then
            Try

                If (Not ConnessioneCONCESSION Is Nothing) Then
                    ConnessioniAperte = True
                    If (ConnessioneCONCESSION.State <> ConnectionState.Open) Then
                        result = result And ConnessioneCONCESSION.Open()
                        result = result And (ConnessioneCONCESSION.State = ConnectionState.Open)
                    End If
                End If


            Catch ex As Exception
                result = False
            End Try
        End If
        If (lStopped = False) Then
            Try

                If (Not ConnessioneEVOLUTION Is Nothing) Then
                    ConnessioniAperte = True
                    If (ConnessioneEVOLUTION.State <> ConnectionState.Open) Then
                        result = result And ConnessioneEVOLUTION.Open()
                        result = result And (ConnessioneEVOLUTION.State = ConnectionState.Open)
                    End If
                End If

            Catch ex As Exception
                result = False
            End Try
        End If
        If (lStopped = False) Then
            Try
                If (oOtherConnections.Count > 0) Then
                    Dim Entry As DictionaryEntry
                    Dim conn As Priradex.Data.oracle.CConnectionOracle = Nothing
                    ' Each entry has its own Try, so an exception on one extra connection marks
                    ' the check failed without stopping the loop.
                    For Each Entry In oOtherConnections
                        conn = Nothing
                        Try
                            ConnessioniAperte = True
                            conn = Entry.Value
                            If (conn.State <> ConnectionState.Open) Then
                                ' Here Open's return value is not used; only the resulting State
                                ' counts.
                                conn.Open()
                                result = result And (conn.State = ConnectionState.Open)
                            End If
                        Catch ex As Exception
                            result = False
                        End Try
                    Next
                End If
            Catch ex As Exception
                result = False
            End Try
        End If

        If (lStopped = False) Then
            ' When no connection was defined at all, result is True and OnlyConfig tells the
            ' caller there was nothing to open.
            If (ConnessioniAperte = True) Then

            Else

                result = True
                OnlyConfig = True
            End If

        Else
            result = False
            OnlyConfig = False
        End If

        Return result

    End Function

    ''' <summary>
    ''' Polls until CanStart succeeds. Assigning DialogResult closes the form when it is shown
    ''' modally; otherwise the label reports failure and the next tick retries.
    ''' </summary>
    Private Sub TimerCheckOracle_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheckOracle.Tick

        Dim OnlyCOnfig As Boolean = False
        If (lStopped = False) Then
            Label2.Text = "Verifica connessioni..."
            Label2.Refresh()
            Me.Refresh()
            If (CanStart(OnlyCOnfig)) Then
                If (OnlyCOnfig = True) Then
                    Me.DialogResult = Windows.Forms.DialogResult.Ignore
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Else
                Label2.Text = "Connessioni non attive."
                Label2.Refresh()
                Me.Refresh()
            End If
        Else
            TimerCheckOracle.Stop()
            TimerCheckOracle.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' DefaultButton2 makes No the default answer, so pressing Enter gives Abort rather than
        ' starting configuration.
        If (MsgBox("Avviare la configurazione ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes) Then
            Me.DialogResult = Windows.Forms.DialogResult.Ignore
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub
    ''' <summary>
    ''' Builds a new Collection on each call. The five fixed connections always come first under
    ''' fixed keys, with WTIC for the SERVERX connection, even when they are Nothing. The extra
    ''' connections follow, keyed by their data source.
    ''' </summary>
    ReadOnly Property ConnectionsObjects() As Collection
        Get
            Dim col As New Collection

            col.Add(ConnessioneCINEMA, "CINEMA")
            col.Add(ConnessioneWTIC, "WTIC")
            col.Add(ConnessioneTEX, "TEX")
            col.Add(ConnessioneCONCESSION, "CONCESSION")
            col.Add(ConnessioneEVOLUTION, "EVOLUTION")

            If (oOtherConnections.Count > 0) Then
                Dim Entry As DictionaryEntry
                Dim Source As String
                Dim conn As Priradex.Data.oracle.CConnectionOracle = Nothing

                For Each Entry In oOtherConnections
                    Source = ""

                    conn = Nothing
                    Try

                        conn = Entry.Value
                        If (conn.ConnectionString.ToUpper.Contains("DATA SOURCE=")) Then
                            ' Reads the last DATA SOURCE= value: "user=SCOTT;password=X;data
                            ' source=ORCL;" gives "ORCL;", which is then cut at the semicolon to
                            ' "ORCL".
                            Source = conn.ConnectionString.Substring(conn.ConnectionString.ToUpper.LastIndexOf("DATA SOURCE=") + "DATA SOURCE=".Length)
                            If (Source.Contains(";")) Then
                                Source = Source.Substring(0, Source.IndexOf(";"))
                            End If

                            ' Collection keys ignore case, so an extra source with the same name
                            ' as a fixed key (for example TEX) is left out instead of raising a
                            ' duplicate-key error.
                            If (col.Contains(Source) = False) Then
                                col.Add(conn, Source)

                            End If
                        End If

                    Catch ex As Exception

                    End Try

                Next
            End If

            Return col
        End Get
    End Property
End Class
