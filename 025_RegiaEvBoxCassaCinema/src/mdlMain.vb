' Keeps one cached Oracle connection per schema user, CINEMA and EVOLUTION, in module fields that
' the rest of the program reads through GetConnessione. On the first request for a user,
' GetConnessione asks for the TNS alias if none is stored, opens a connection built from that
' alias and caches it. Later calls return the cached object without reopening it. When it opens
' the CINEMA connection itself, it also creates any missing tables that schema needs.
' SetConnessioneCinema and SetConnessioneEvolution can fill the cache in advance, which makes
' GetConnessione skip both the prompt and the open.
Imports Priradex.Data
Imports Priradex.Data.oracle
Module mdlMain

    ''' <summary>
    ''' Stays Nothing until GetConnessione("CINEMA") opens it or SetConnessioneCinema supplies it; a
    ''' non-Nothing value is returned as is and never reopened.
    ''' </summary>
    Public ConnessioneCINEMA As IConnection = Nothing
    Public ConnessioneEVOLUTION As IConnection = Nothing
    ''' <summary>
    ''' A blank value makes GetConnessione prompt for the alias; once filled it is reused for the
    ''' life of the process.
    ''' </summary>
    Public cDataSourceCINEMA As String = ""
    Public cDataSourceEVOLUTION As String = ""

    ''' <summary>
    ''' Returns the cached connection for User, opening it first if needed; any User other than
    ''' "CINEMA" or "EVOLUTION" gets Nothing, and nothing is prompted or opened for it.
    ''' </summary>
    Public Function GetConnessione(ByVal User As String) As IConnection
        Dim bNewCon As Boolean = False
        ' Prompts only while the alias is blank, and offers the user name as the default text.
        If User = "CINEMA" Then
            If cDataSourceCINEMA.Trim = "" Then
                cDataSourceCINEMA = InputBox("Nome connessione Cinema sul TNSNAME:", "Connessione a CINEMA", "CINEMA")
            End If
        Else
            If User = "EVOLUTION" Then
                If cDataSourceEVOLUTION.Trim = "" Then
                    cDataSourceEVOLUTION = InputBox("Nome connessione Evolution sul TNSNAME:", "Connessione a EVOLUTION", "EVOLUTION")
                End If
            End If
        End If
        ' bNewCon is True only when the cache for a known user is empty, so an unknown user never
        ' reaches the open step.
        If User = "CINEMA" Then
            bNewCon = ConnessioneCINEMA Is Nothing
        Else
            If User = "EVOLUTION" Then
                bNewCon = ConnessioneEVOLUTION Is Nothing
            End If
        End If

        If bNewCon Then
            Dim oCon As New CConnectionOracle
            If User = "CINEMA" Then
                ' Both the user and password fields take the User value, and the data source is
                ' the alias stored above.
                oCon.ConnectionString = "user=" & User & ";password = " & User & ";data source = " & cDataSourceCINEMA & ";"
            Else
                If User = "EVOLUTION" Then
                    oCon.ConnectionString = "user=" & User & ";password = " & User & ";data source = " & cDataSourceEVOLUTION & ";"
                End If
            End If
            ' Open runs before the field is assigned, so if it throws the cache stays Nothing and
            ' the next call tries again without prompting, because the alias is already stored.
            oCon.Open()
            If User = "CINEMA" Then
                ConnessioneCINEMA = oCon
                ' The schema check runs only on connections this function opens, not on ones
                ' passed to SetConnessioneCinema.
                CheckTabelleCinema(ConnessioneCINEMA)
            Else
                If User = "EVOLUTION" Then
                    ConnessioneEVOLUTION = oCon
                End If
            End If
        End If

        If User = "CINEMA" Then
            Return ConnessioneCINEMA
        Else
            If User = "EVOLUTION" Then
                Return ConnessioneEVOLUTION
            Else
                Return Nothing
            End If
        End If

    End Function

    ''' <summary>
    ''' Passing a live connection and an alias bypasses prompting, opening and the table check;
    ''' passing Nothing as oCon makes the next GetConnessione("CINEMA") open a new one.
    ''' </summary>
    Public Sub SetConnessioneCinema(ByVal oCon As IConnection, ByVal cDataSource As String)
        ConnessioneCINEMA = oCon
        cDataSourceCINEMA = cDataSource
    End Sub

    Public Sub SetConnessioneEvolution(ByVal oCon As IConnection, ByVal cDataSource As String)
        ConnessioneEVOLUTION = oCon
        cDataSourceEVOLUTION = cDataSource
    End Sub


    ''' <summary>
    ''' Checks five tables in turn. For each, it looks the name up in USER_TABLES, which lists only
    ''' tables owned by the connected user, and creates the table when the query returns no row
    ''' (EOF).
    ''' </summary>
    Private Sub CheckTabelleCinema(ByVal oCon As IConnection)
        Dim cQueryCheckTable As String = ""
        Dim oRs As IRecordSet = Nothing


        ' Unquoted Oracle identifiers are stored in uppercase in the dictionary, so the uppercase
        ' literals match tables created by this method.
        cQueryCheckTable = "select TABLE_NAME from USER_TABLES where TABLE_NAME like 'REQUEST_EVO_GLASS'"
        oRs = oCon.ExecuteQuery(cQueryCheckTable)
        If oRs.EOF Then
            cQueryCheckTable = "create table REQUEST_EVO_GLASS"
            cQueryCheckTable &= " ("
            cQueryCheckTable &= " DATA_INS       DATE,"
            cQueryCheckTable &= " IDCASSA        NUMBER,"
            cQueryCheckTable &= " IDOPERATORE    NUMBER,"
            cQueryCheckTable &= " QTA            NUMBER,"
            cQueryCheckTable &= " ORIGINAL_FILE  VARCHAR2(500),"
            cQueryCheckTable &= " NEW_FILE VARCHAR2(500)"
            cQueryCheckTable &= " )"
            oCon.ExecuteNonQuery(cQueryCheckTable, False)
            oRs.Close()
        Else
            oRs.Close()
        End If

        cQueryCheckTable = "select TABLE_NAME from USER_TABLES where TABLE_NAME like 'REQUEST_EVO_GLASS_DETAIL'"
        oRs = oCon.ExecuteQuery(cQueryCheckTable)
        If oRs.EOF Then
            cQueryCheckTable = "create table REQUEST_EVO_GLASS_DETAIL"
            cQueryCheckTable &= " ("
            cQueryCheckTable &= " DATA_EMI       DATE,"
            cQueryCheckTable &= " IDCASSA        NUMBER,"
            cQueryCheckTable &= " IDOPERATORE    NUMBER,"
            cQueryCheckTable &= " IDVEND         NUMBER,"
            cQueryCheckTable &= " IDARTICOLO     NUMBER,"
            cQueryCheckTable &= " IDCALEND       NUMBER"
            cQueryCheckTable &= " )"
            oCon.ExecuteNonQuery(cQueryCheckTable, False)
            oRs.Close()
        Else
            oRs.Close()
        End If

        cQueryCheckTable = "select TABLE_NAME from USER_TABLES where TABLE_NAME like 'EVO_CODE'"
        oRs = oCon.ExecuteQuery(cQueryCheckTable)
        If oRs.EOF Then
            cQueryCheckTable = "create table EVO_CODE"
            cQueryCheckTable &= " ("
            cQueryCheckTable &= " IDARTICOLO  NUMBER NOT NULL,"
            cQueryCheckTable &= " DESCR       VARCHAR2(30) NOT NULL,"
            cQueryCheckTable &= " ORDINE      NUMBER NOT NULL,"
            cQueryCheckTable &= " FLAG3D      NUMBER NOT NULL,"
            cQueryCheckTable &= " IDTIPOBIGL  NUMBER"
            cQueryCheckTable &= " )"
            oCon.ExecuteNonQuery(cQueryCheckTable, False)
            oRs.Close()
        Else
            oRs.Close()
            ' An existing EVO_CODE is only upgraded: the IDTIPOBIGL column is added when
            ' USER_TAB_COLUMNS has no row for it, while a newly created table already has it.
            cQueryCheckTable = "select COLUMN_NAME FROM USER_TAB_COLUMNS where TABLE_NAME = 'EVO_CODE' and COLUMN_NAME = 'IDTIPOBIGL'"
            oRs = oCon.ExecuteQuery(cQueryCheckTable)
            If oRs.EOF Then
                cQueryCheckTable = "alter table EVO_CODE add(IDTIPOBIGL NUMBER)"
                oCon.ExecuteNonQuery(cQueryCheckTable, False)
            End If
            oRs.Close()
        End If

        cQueryCheckTable = "select TABLE_NAME from USER_TABLES where TABLE_NAME like 'EVO_COMMAND'"
        oRs = oCon.ExecuteQuery(cQueryCheckTable)
        If oRs.EOF Then
            cQueryCheckTable = "create table EVO_COMMAND"
            cQueryCheckTable &= " ("
            cQueryCheckTable &= " IDCASSA NUMBER,"
            cQueryCheckTable &= " COMMAND NUMBER"
            cQueryCheckTable &= " )"
            oCon.ExecuteNonQuery(cQueryCheckTable, False)
            oRs.Close()
        Else
            oRs.Close()
        End If

        cQueryCheckTable = "select TABLE_NAME from USER_TABLES where TABLE_NAME like 'EVO_PROMO_CALENDARIO'"
        oRs = oCon.ExecuteQuery(cQueryCheckTable)
        If oRs.EOF Then
            cQueryCheckTable = "create table EVO_PROMO_CALENDARIO"
            cQueryCheckTable &= " ("
            cQueryCheckTable &= " IDCALEND NUMBER NOT NULL,"
            cQueryCheckTable &= " IDARTICOLO NUMBER NOT NULL,"
            cQueryCheckTable &= " ENABLED NUMBER(1)"
            cQueryCheckTable &= " )"
            oCon.ExecuteNonQuery(cQueryCheckTable, False)
            oRs.Close()
        Else
            oRs.Close()
        End If

    End Sub
    
End Module
