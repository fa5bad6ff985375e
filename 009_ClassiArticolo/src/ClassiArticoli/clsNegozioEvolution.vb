' Holds two service classes that work through IConnection. clsNegozioEvolution reads the shop id
' once and caches it for the whole process. clsRegionalSettings captures, when it is built, a
' label for the Windows version and a summary of the current thread culture's number and date
' formats. It can check that the separators are ',' for decimals and '.' for grouping, and it can
' record the machine's OS and culture in a POSTAZIONI_INFO table that it creates when the table is
' missing. The database steps swallow their exceptions, so failures leave defaults and raise
' nothing.
Imports System.Globalization
Imports System.Threading
Imports Priradex.Data
Imports Microsoft.VisualBasic

Namespace ClassiArticoli
Public Class clsNegozioEvolution

    ''' <summary>
    ''' Shared cache for the whole process and every connection; -1 means not read yet.
    ''' </summary>
    Private Shared nIdNegozio As Long = -1

    ''' <summary>
    ''' Queries only while the cache holds -1 and keeps the first row's idnegozio for all later
    ''' calls, even with another connection. No row, a null value or an error leaves -1, so the
    ''' caller gets -1 and the next call queries again.
    ''' </summary>
    Public Shared Function GetIdNegozio(ByVal Connection As IConnection) As Long

        If nIdNegozio = -1 Then
            Try
                Dim cQuery As String = "select idnegozio from negozio"
                Dim oRs As IRecordSet = Connection.ExecuteQuery(cQuery)
                If Not (oRs.EOF) AndAlso Not (oRs.Fields("idnegozio").IsNull) Then
                    nIdNegozio = CLng(oRs.Fields("idnegozio").Value)
                End If
                oRs.Close()
            Catch ex As Exception
            End Try
        End If

        Return nIdNegozio

    End Function

End Class
End Namespace


'**********************
'   CLASSI DI SERVIZIO
'**********************
Namespace ClassiArticoli
''' <summary>
''' Its OS label and culture are read once in the constructor, so later changes to the thread
''' culture are not seen by ToString or Valid.
''' </summary>
Public Class clsRegionalSettings

    Dim cDescOS As String = ""
    ''' <summary>
    ''' Stays Nothing when reading the culture fails; Valid then gives True.
    ''' </summary>
    Dim oCulturInfo As CultureInfo = Nothing
    Dim cDescCulturInfo As String = ""

    Sub New()
        InitInfo()
    End Sub

    ''' <summary>
    ''' Writes the station row with the strings InitInfo has just filled, so InitInfo has to run
    ''' first.
    ''' </summary>
    Sub New(ByVal Connection As IConnection)
        InitInfo()
        UpdatePostazione(Connection)
    End Sub

    Private Sub InitInfo()
        cDescOS = ""
        cDescCulturInfo = ""
        '****
        Try
            ' Maps the platform and version numbers to a short label; unrecognised combinations
            ' get a label with "??" and raise no error.
            Dim osInfo As OperatingSystem = System.Environment.OSVersion
            Select Case osInfo.Platform
                Case PlatformID.Win32Windows
                    Select Case osInfo.Version.Minor
                        Case 0 '"95"
                            cDescOS = "95"
                        Case 10 '"98"
                            If osInfo.Version.Revision.ToString() = "2222A" Then '"98SE"
                                cDescOS = "98SE"
                            Else
                                cDescOS = "98"
                            End If
                        Case "90" '"ME"
                            cDescOS = "ME"
                        Case Else
                            cDescOS = "WIN32 ??"
                    End Select
                Case PlatformID.Win32NT
                    ' Major 6 with minor 0 is labelled VISTA and any other minor is labelled 7, so
                    ' version 6.2 reports "7"; any major above 6 falls to "WIN32NT ??".
                    Select Case osInfo.Version.Major
                        Case 3 '"NT 3.51"
                            cDescOS = "NT 3.51"
                        Case 4 '"NT 4.0"
                            cDescOS = "NT 4.0"
                        Case 5 '"XP"
                            If osInfo.Version.Minor = 0 Then '"2000"
                                cDescOS = "2000"
                            Else
                                cDescOS = "XP"
                            End If
                        Case 6 '"7"
                            If osInfo.Version.Minor = 0 Then '"VISTA"
                                cDescOS = "VISTA"
                            Else
                                cDescOS = "7"
                            End If
                        Case Else
                            cDescOS = "WIN32NT ??"
                    End Select
                Case PlatformID.Win32S ' 0
                    cDescOS = "WIN16-32 ??"
                Case PlatformID.WinCE
                    cDescOS = "WINCE ??"
                Case Else
                    cDescOS = "??"
            End Select
        Catch
        End Try

        '****
        Try
            ' Builds one string of the culture name followed by bracketed decimal digits,
            ' separators, currency symbol and date/time patterns; ToString and the station row
            ' both report it.
            oCulturInfo = Thread.CurrentThread.CurrentCulture
            cDescCulturInfo = oCulturInfo.Name
            cDescCulturInfo &= " Dec.Dig. [" & oCulturInfo.NumberFormat.NumberDecimalDigits.ToString & "]"
            cDescCulturInfo &= " Dec.Sep. [" & oCulturInfo.NumberFormat.NumberDecimalSeparator & "]"
            cDescCulturInfo &= " Grp.Sep. [" & oCulturInfo.NumberFormat.NumberGroupSeparator & "]"
            cDescCulturInfo &= " Cur.Dec.Dig. [" & oCulturInfo.NumberFormat.CurrencyDecimalDigits.ToString & "]"
            cDescCulturInfo &= " Cur.Dec.Sep. [" & oCulturInfo.NumberFormat.CurrencyDecimalSeparator & "]"
            cDescCulturInfo &= " Cur.Grp.Sep. [" & oCulturInfo.NumberFormat.CurrencyGroupSeparator & "]"
            cDescCulturInfo &= " Cur.Sym [" & oCulturInfo.NumberFormat.CurrencySymbol & "]"
            '****
            cDescCulturInfo &= " Date Sep. [" & oCulturInfo.DateTimeFormat.DateSeparator & "]"
            cDescCulturInfo &= " Date Short F. [" & oCulturInfo.DateTimeFormat.ShortDatePattern & "]"
            cDescCulturInfo &= " Time Sep. [" & oCulturInfo.DateTimeFormat.TimeSeparator & "]"
            cDescCulturInfo &= " Time Short F. [" & oCulturInfo.DateTimeFormat.ShortTimePattern & "]"
            cDescCulturInfo &= " Time Long F. [" & oCulturInfo.DateTimeFormat.LongTimePattern & "]"
            '****
        Catch
        End Try
        '****
    End Sub

    Public Overrides Function ToString() As String
        ' OS label and culture summary joined by one space.
        Return cDescOS & " " & cDescCulturInfo
    End Function

    ''' <summary>
    ''' True only when both the number and the currency formats use ',' for decimals and '.' for
    ''' grouping. It is also True when no culture was captured or reading it throws, so False always
    ''' means a culture that was read and differs.
    ''' </summary>
    Public Function Valid() As Boolean
        Dim BRet As Boolean = True

        Try
            If oCulturInfo IsNot Nothing Then
                BRet = (oCulturInfo.NumberFormat.CurrencyDecimalSeparator = "," AndAlso
                        oCulturInfo.NumberFormat.CurrencyGroupSeparator = "." AndAlso
                        oCulturInfo.NumberFormat.NumberDecimalSeparator = "," AndAlso
                        oCulturInfo.NumberFormat.NumberGroupSeparator = ".")
            End If
        Catch ex As Exception
            BRet = True
        End Try

        Return BRet
    End Function

    ''' <summary>
    ''' Keeps one row per machine name, creating the table first when the current schema lacks it.
    ''' The user_tables check, VARCHAR2 and SYSDATE are Oracle-specific. Any error, including
    ''' failure to create the table, ends the method silently.
    ''' </summary>
    Public Sub UpdatePostazione(ByVal Connection As IConnection)
        Try
            Dim cPostazione As String = Environment.MachineName
            Dim lInsert As Boolean = False

            Dim cQuery As String = "select table_name from user_tables where table_name = 'POSTAZIONI_INFO'"

            Dim oRs As IRecordSet = Connection.ExecuteQuery(cQuery)

            ' EOF here means the user's schema has no table of that name.
            If oRs.EOF Then
                cQuery = "create table POSTAZIONI_INFO"
                cQuery &= " (NOME_POSTAZIONE VARCHAR2(64),"
                cQuery &= "  OS              VARCHAR2(32),"
                cQuery &= "  CULTUR_INFO     VARCHAR2(400),"
                cQuery &= "  LAST_CONNECT    DATE DEFAULT SYSDATE)"
                Connection.ExecuteNonQuery(cQuery, False)
            End If
            oRs.Close()

            cQuery = "select * from POSTAZIONI_INFO where NOME_POSTAZIONE = :pNOME_POSTAZIONE"
            oRs = Connection.ExecuteQuery(cQuery, New clsParameters(":pNOME_POSTAZIONE", cPostazione))
            ' The lookup by machine name picks insert or update, so repeated starts on one machine
            ' refresh the same row; if several rows share the name, the update changes them all.
            lInsert = oRs.EOF
            oRs.Close()

            Dim oPars As New clsParameters

            oPars.Add(":pNOME_POSTAZIONE", cPostazione)
            oPars.Add(":pOS", cDescOS)
            oPars.Add(":pCULTUR_INFO", cDescCulturInfo)

            ' Both branches set LAST_CONNECT from the database server's clock, not the client's.
            If lInsert Then
                cQuery = "insert into POSTAZIONI_INFO"
                cQuery &= " (NOME_POSTAZIONE, OS, CULTUR_INFO, LAST_CONNECT)"
                cQuery &= " values"
                cQuery &= " (:pNOME_POSTAZIONE, :pOS, :pCULTUR_INFO, sysdate)"
            Else
                cQuery = "update POSTAZIONI_INFO"
                cQuery &= " set "
                cQuery &= " OS = :pOS,"
                cQuery &= " CULTUR_INFO = :pCULTUR_INFO,"
                cQuery &= " LAST_CONNECT = sysdate"
                cQuery &= " where NOME_POSTAZIONE = :pNOME_POSTAZIONE"
            End If



            Connection.ExecuteNonQuery(cQuery, oPars, True)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
