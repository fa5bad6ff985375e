' Models one row of the occupazione table: the occupancy of a location (clsUbicazione), with its
' state, start and end times, quantity and booking id (idprenota). Constructors either load a row
' by id, wrap values that were already read, or attach a location with no row yet. The
' state-change methods write to occupazione through the shared IConnection, send COMMIT, and only
' then copy the new state into the private fields. Read methods rebuild the fields from a query,
' and RefreshRigaUbicazione works out the current working-day window itself.
' LoadChildsGiornoFasciaOraria treats the instance as a parent location and returns one child
' object per row of its sub-locations, raising ChildLoaded for each. Methods that talk to the
' database catch their own exceptions and return False, an empty collection or what was gathered
' so far; ExistIdPrenotaIdUbicazione returns True instead.
Imports System.Runtime.InteropServices

Imports ClassiGestionePosti.clsPrenotazione
Imports ClassiInterfaccia
Imports ClassiArticolo

Imports Priradex.Data

<Serializable()> _
Public Class clsUbicazioneInVendita

    ''' <summary>
    ''' The numeric values are written into occupazione.idstato as they are; the queries below
    ''' compare against Chiuso (400), Conto (350) and Pagamento (360) to pick open or billed rows,
    ''' and a location with no row is read back as 0, which is Libero.
    ''' </summary>
    Public Enum StatoRigaUbicazione As Long
        Libero = 0
        Bloccato = 100
        Prenotato = 200
        Occupato = 300

        ' casse 
        RichiestaConto = 340
        Conto = 350
        Pagamento = 360
        Chiuso = 400
    End Enum

    ''' <summary>
    ''' There are only two distinct values here; every other name is an alias, so
    ''' LoadChildsGiornoFasciaOraria runs the ORDINI query for all of them except
    ''' UbicazioneConFigliGiaListato, which runs the FATTURAZIONE query.
    ''' </summary>
    Public Enum DefTypeLoadChild As Long
        Ordini = 1
        Fatturazione = 2

        ' Names the till (013) uses: the open places of a day (also its billing map, which
        ' lists the occupied tables), or the billed ones.
        LoadAllChild = Ordini
        LOAD_BY_ID = Ordini
        LOAD_BY_STATI_COMBINAZIONE = Ordini
        UbicazioneConSoloFiglioAttivi = Ordini
        LOAD_CHILDS_RESULTS = Ordini
        UbicazioneConFigliGiaListato = Fatturazione
    End Enum

    ' CLASSI INTERNAL 
    Public Event ChildLoaded(ByVal oUbicazioneInVendita As clsUbicazioneInVendita, ByVal oChild As clsUbicazioneInVendita, ByVal CounterChilds As Long, ByVal MaxChilds As Long)


    ' INTERNAL VARIABLES
    Private oConnection As IConnection

    ''' <summary>
    ''' May be Nothing, which is why IdUbicazione, TipoUbicazione, Top and Left check it and fall
    ''' back to 0 or Nothing.
    ''' </summary>
    Private oUbicazione As clsUbicazione
    ''' <summary>
    ''' Set by LoadChildsGiornoFasciaOraria to the object that loaded this child.
    ''' </summary>
    Private oParent As clsUbicazioneInVendita

    ''' <summary>
    ''' Key of the occupazione row. A value of 0 means the object points at no row: that is the
    ''' default, and it is set again after Chiudi, Elimina, ChiudiEdElimina, or when
    ''' RefreshRigaUbicazione finds no open occupation.
    ''' </summary>
    Private nIdRiga As Long

    Private nIdStato As StatoRigaUbicazione


    ''' <summary>
    ''' Nothing (DateTime.MinValue) stands for a null inizio or fine column throughout the class.
    ''' </summary>
    Private dInizio As DateTime
    Private dFine As DateTime

    Private nQta As Long
    Private nIdPrenota As Long

    ''' <summary>
    ''' Alpha 0, so fully transparent; in this class it is only reset, by RefreshRigaUbicazione.
    ''' </summary>
    Private oColorIdprenota As Drawing.Color = Drawing.Color.FromArgb(0, 0, 0, 0)

    ''' <summary>
    ''' Audit columns of the row. They are copied only when not null, so they keep any earlier value
    ''' otherwise.
    ''' </summary>
    Private dInserted As DateTime
    Private dUpdated As DateTime

    ''' <summary>
    ''' The connection must be assigned before InitRigaUbicazione, because that query goes through
    ''' it. If the row is missing or the read fails, the state stays 0 and the location stays
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal IdRiga As Long, ByVal Connection As IConnection)

        Me.Connection = Connection
        nIdRiga = IdRiga
        InitRigaUbicazione()

    End Sub

    ''' <summary>
    ''' Wraps values already known, with no database access; the Long state is converted to the enum
    ''' implicitly.
    ''' </summary>
    Public Sub New(ByVal oUbicazione As clsUbicazione, ByVal nIdRiga As Long, ByVal nIdStato As Long, ByVal oConnection As IConnection)
        Me.Connection = oConnection
        Me.oUbicazione = oUbicazione
        Me.nIdRiga = nIdRiga
        Me.nIdStato = nIdStato
    End Sub

    ''' <summary>
    ''' Used for rows whose fine is null: dFine keeps its default, Nothing.
    ''' </summary>
    Public Sub New(ByVal oUbicazione As clsUbicazione, ByVal nIdRiga As Long, ByVal nIdStato As Long, ByVal dInizio As DateTime, ByVal nIdPrenota As Long, ByVal nQta As Long, ByVal oConnection As IConnection)
        Me.Connection = oConnection
        Me.oUbicazione = oUbicazione
        Me.nIdRiga = nIdRiga
        Me.nIdStato = nIdStato
        Me.dInizio = dInizio
        IdPrenota = nIdPrenota
        Me.nQta = nQta
    End Sub

    ''' <summary>
    ''' Used for rows where both inizio and fine are set.
    ''' </summary>
    Public Sub New(ByVal oUbicazione As clsUbicazione, ByVal nIdRiga As Long, ByVal nIdStato As Long, ByVal dInizio As DateTime, ByVal dFine As DateTime, ByVal nIdPrenota As Long, ByVal nQta As Long, ByVal oConnection As IConnection)

        Me.Connection = oConnection
        Me.oUbicazione = oUbicazione
        Me.nIdRiga = nIdRiga
        Me.nIdStato = nIdStato
        Me.dInizio = dInizio
        Me.dFine = dFine
        IdPrenota = nIdPrenota
        Me.nQta = nQta
    End Sub


    ''' <summary>
    ''' Builds the location from its id, passing the same connection, and wraps the given row id and
    ''' state.
    ''' </summary>
    Public Sub New(ByVal nIdUbicazione As Long, ByVal nIdRiga As Long, ByVal nIdStato As Long, ByVal oConnection As IConnection)

        Me.Connection = oConnection
        oUbicazione = New clsUbicazione(nIdUbicazione, Me.Connection)
        Me.nIdRiga = nIdRiga
        Me.nIdStato = nIdStato

    End Sub

    ''' <summary>
    ''' No row yet: IdRiga is 0 until Insert or RefreshRigaUbicazione assigns one.
    ''' </summary>
    Public Sub New(ByVal Ubicazione As clsUbicazione, ByVal Connection As IConnection)
        Me.Connection = Connection
        Me.oUbicazione = Ubicazione
    End Sub

    Public Property Connection() As IConnection
        Get
            Connection = oConnection
        End Get
        Set(ByVal Value As IConnection)
            oConnection = Value
        End Set
    End Property

    Public ReadOnly Property IdRiga() As Long
        Get
            IdRiga = nIdRiga
        End Get
    End Property

    Public ReadOnly Property IdStato() As StatoRigaUbicazione
        Get
            IdStato = nIdStato
        End Get
    End Property

    Public ReadOnly Property Inizio() As DateTime
        Get
            Inizio = dInizio
        End Get
    End Property

    Public ReadOnly Property Fine() As DateTime
        Get
            Fine = dFine
        End Get
    End Property

    Public Property Qta() As Long
        Get
            Qta = nQta
        End Get
        Set(ByVal Value As Long)
            nQta = Value
        End Set
    End Property

    Public Property IdPrenota() As Long
        Get
            IdPrenota = nIdPrenota
        End Get
        Set(ByVal Value As Long)
            nIdPrenota = Value
        End Set
    End Property

    Public ReadOnly Property Ubicazione() As clsUbicazione
        Get
            Ubicazione = oUbicazione
        End Get
    End Property

    ''' <summary>
    ''' Gives 0 when no location is attached, and that value also ends up in the SQL built by the
    ''' GetSql functions.
    ''' </summary>
    Public ReadOnly Property IdUbicazione() As Long
        Get
            IdUbicazione = 0
            If Not oUbicazione Is Nothing Then
                IdUbicazione = oUbicazione.IdUbicazione
            End If
        End Get
    End Property

    Public ReadOnly Property TipoUbicazione() As clsTipoUbicazione
        Get
            TipoUbicazione = Nothing
            If Not oUbicazione Is Nothing Then
                TipoUbicazione = oUbicazione.TipoUbicazione
            End If
        End Get

    End Property

    Public Property UbicazioneInVenditaParent() As clsUbicazioneInVendita
        Get
            UbicazioneInVenditaParent = oParent
        End Get
        Set(ByVal value As clsUbicazioneInVendita)
            oParent = value
        End Set
    End Property
    ''' <summary>
    ''' Gives "IdRiga_IdUbicazione"; for example, row 57 on location 12 gives "57_12". It needs
    ''' Ubicazione to be set. The collection keys in LoadChildsGiornoFasciaOraria put the location
    ''' first instead.
    ''' </summary>
    Public Function UniqueKey() As String
        UniqueKey = IdRiga.ToString & "_" & Ubicazione.IdUbicazione.ToString
    End Function

    Public ReadOnly Property Top() As Single
        Get
            If Not oUbicazione Is Nothing Then
                Top = oUbicazione.Top
            Else
                Top = 0
            End If
        End Get
    End Property

    Public ReadOnly Property Left() As Single
        Get
            If Not oUbicazione Is Nothing Then
                Left = oUbicazione.Left
            Else
                Left = 0
            End If
        End Get
    End Property

    ' FUNCTIONS
    Private Function InitRigaUbicazione() As Boolean
        ' Returns True only when the row with IdRiga exists. When it does not, no field is
        ' touched; any exception gives False.
        Dim ret As Boolean = False

        Try
            Dim sSQL As String = "select * from occupazione where idriga = " & IdRiga.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
            If Not oRs.EOF Then
                ret = True
                ' inizio, qta and idprenota are read without a null check; only fine, inserted and
                ' updated are tested.
                nIdStato = oRs.Fields("idstato").Value
                oUbicazione = New clsUbicazione(oRs.Fields("idubicazione").Value, Me.Connection)
                IdPrenota = oRs.Fields("idprenota").Value
                dInizio = oRs.Fields("inizio").Value
                ' A null fine is stored as Nothing, so an open occupation shows no end time.
                If Not oRs.Fields("fine").IsNull Then
                    dFine = oRs.Fields("fine").Value
                Else
                    dFine = Nothing
                End If
                nQta = oRs.Fields("qta").Value
                If Not oRs.Fields("inserted").IsNull Then
                    dInserted = oRs.Fields("inserted").Value
                End If
                If Not oRs.Fields("updated").IsNull Then
                    dUpdated = oRs.Fields("updated").Value
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            ret = False
        End Try

        InitRigaUbicazione = ret
    End Function

    ''' <summary>
    ''' Query for this object's own location: the location joined to its type, and left-outer-joined
    ''' ((+)) to the non-closed occupazione rows whose inizio falls within [Inizio, Fine]. If the
    ''' location has no such row, it still comes back once, with idriga, idprenota, idstato and qta
    ''' turned into 0 by nvl and with null dates. The rows are sorted so that the earliest
    ''' occupation comes first.
    ''' </summary>
    Private Function GetSqlOccupazioneSINGOLA(ByVal Inizio As DateTime, ByVal Fine As DateTime) As String

        ' solo i selezionati
        Dim sSQL As String = ""

        sSQL = sSQL & " select "
        ' UBICAZIONE
        sSQL = sSQL & " u.idubicazione, "
        sSQL = sSQL & " u.idparent, "
        sSQL = sSQL & " u.idtipo_ubicazione, "
        sSQL = sSQL & " u.posti, "
        sSQL = sSQL & " u.capacita, "
        sSQL = sSQL & " u.nome, "
        sSQL = sSQL & " u.enabled, "
        sSQL = sSQL & " u.idanagrafica, "
        sSQL = sSQL & " u.ordine, "
        sSQL = sSQL & " u.top, "
        sSQL = sSQL & " u.left, "
        sSQL = sSQL & " u.width, "
        sSQL = sSQL & " u.height, "
        sSQL = sSQL & " u.layout, "
        ' OCCUPAZIONE
        sSQL = sSQL & " nvl(o.idriga,0) as idriga, "
        sSQL = sSQL & " nvl(o.idprenota,0) as idprenota, "
        sSQL = sSQL & " nvl(o.idstato,0) as idstato, "
        sSQL = sSQL & " o.inizio, "
        sSQL = sSQL & " o.fine, "
        sSQL = sSQL & " nvl(o.qta,0) as qta, "
        sSQL = sSQL & " o.inserted, "
        sSQL = sSQL & " o.updated, "
        ' TIPO UBICAZIONE
        sSQL = sSQL & " t.descr as tipo_ubicazione "
        ' -------------------------------------------------
        sSQL = sSQL & " from "
        sSQL = sSQL & " ubicazione u, tipo_ubicazione t,  "
        sSQL = sSQL & " ("
        sSQL = sSQL & "  select * from occupazione"
        sSQL = sSQL & "  where"
        ' The enum concatenates as its number, so the filter reads idstato <> 400.
        sSQL = sSQL & "  idstato <> " & clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
        sSQL = sSQL & "  and"
        sSQL = sSQL & "  inizio >= " & FormatDateTimeOracle(Inizio)
        sSQL = sSQL & "  and"
        sSQL = sSQL & "  inizio <= " & FormatDateTimeOracle(Fine)
        sSQL = sSQL & " ) o"

        sSQL = sSQL & " where "
        sSQL = sSQL & " u.idubicazione = " & IdUbicazione.ToString
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.enabled = 1 "
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.idtipo_ubicazione = t.idtipo_ubicazione "
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.idubicazione = o.idubicazione(+)  /* condizione su occupazione */ "
        sSQL = sSQL & " order by "
        sSQL = sSQL & " u.ordine, "
        sSQL = sSQL & " o.inizio, "
        sSQL = sSQL & " o.fine"

        GetSqlOccupazioneSINGOLA = sSQL

    End Function

    ''' <summary>
    ''' Reloads this location's current occupation for today's working day. The day runs from 04:00
    ''' to 03:59 of the next day, taken from the database clock, or from the local clock if that
    ''' read gives nothing. Only the first row is used. The location must already be attached,
    ''' because both the SQL and the new clsUbicazione read it.
    ''' </summary>
    Public Function RefreshRigaUbicazione() As Boolean
        Dim r As Boolean = False

        Try
            Dim dNow As DateTime = Nothing
            Dim sNowSql As String = "select sysdate as data_ora from dual"

            Dim oRsNow As IRecordSet = oConnection.ExecuteQuery(sNowSql)
            If Not oRsNow.EOF Then
                If Not oRsNow.Fields("data_ora").IsNull Then
                    dNow = oRsNow.Fields("data_ora").Value
                End If
            End If
            oRsNow.Close()

            ' Comparing with Nothing tests for DateTime.MinValue, meaning no server time was read.
            If dNow = Nothing Then
                dNow = Now
            End If

            ' Times before 04:00 belong to the previous working day. For example, 02:30 on day D
            ' becomes D-1, so the window is D-1 04:00 to D 03:59; at 15:00 on day D the window is
            ' D 04:00 to D+1 03:59.
            If dNow.Hour < 4 Then
                dNow = dNow.AddDays(-1)
            End If

            ' Trace: dIni = date + 4h = 04:00:00; dFin = dIni + 1 day - 1 minute = 03:59:00 of the
            ' next day. That is the upper bound for inizio.
            Dim dIni As DateTime = dNow.Date
            Dim dFin As DateTime = dNow.Date
            dIni = dFin.AddHours(4)
            dFin = dIni
            dFin = dFin.AddDays(1)
            dFin = dFin.AddMinutes(-1)

            Dim sSQL As String = GetSqlOccupazioneSINGOLA(dIni, dFin)
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)

            If Not oRs.EOF Then

                r = True

                nIdStato = oRs.Fields("idstato").Value
                ' The location is rebuilt with the previous location's Parent, so the parent link
                ' survives the refresh.
                oUbicazione = New clsUbicazione(oRs.Fields("idubicazione").Value, Me.Connection, Ubicazione.Parent)
                IdPrenota = oRs.Fields("idprenota").Value

                ' INIZIO = '' quando libero
                If Not oRs.Fields("inizio").IsNull Then
                    dInizio = oRs.Fields("inizio").Value
                Else
                    dInizio = Nothing
                End If

                ' FINE = '' quando è libero, oppure occupato 
                ' FINE <> '' oppure '' quando APERTO 
                If Not oRs.Fields("fine").IsNull Then
                    dFine = oRs.Fields("fine").Value
                Else
                    dFine = Nothing
                End If

                nQta = oRs.Fields("qta").Value
                If Not oRs.Fields("inserted").IsNull Then
                    dInserted = oRs.Fields("inserted").Value
                End If
                If Not oRs.Fields("updated").IsNull Then
                    dUpdated = oRs.Fields("updated").Value
                End If
                ' Because of nvl, idriga is never null here. A location with no open occupation
                ' gives idriga 0, state Libero and null dates through this branch.
                If Not oRs.Fields("idriga").IsNull Then
                    nIdRiga = oRs.Fields("idriga").Value
                End If

            Else

                ' Reached only when the query returns no row at all, meaning the location itself
                ' was not returned (for example, not enabled). Every field is reset to the free
                ' state.
                nIdRiga = 0
                nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero
                dInizio = Nothing
                dFine = Nothing
                nQta = 0
                nIdPrenota = 0
                oColorIdprenota = Drawing.Color.FromArgb(0, 0, 0, 0)
                dInserted = Nothing
                dUpdated = Nothing

            End If

            oRs.Close()

        Catch ex As Exception
            r = False
        End Try

        RefreshRigaUbicazione = r

    End Function


    ''' <summary>
    ''' Returns the date plus one second; dDate is passed ByVal, so the caller's value is unchanged.
    ''' </summary>
    Private Function CalcNextSecond(ByVal dDate As DateTime) As DateTime
        dDate = dDate.AddSeconds(1)
        CalcNextSecond = dDate
    End Function

    ''' <summary>
    ''' Builds a TO_DATE literal in DD-MM-YYYY HH24.MI.SS form with a leading space. For example,
    ''' day 7, month 3, 9:05:03 gives '07-03-', the four-digit year and ' 09.05.03'. Fractions of a
    ''' second are dropped.
    ''' </summary>
    Private Function FormatDateTimeOracle(ByVal dDate As DateTime) As String
        FormatDateTimeOracle = " TO_DATE('" & Format(dDate.Day, "00") & "-" & Format(dDate.Month, "00") & "-" & _
                                     Format(dDate.Year, "0000") & " " & _
                                     Format(dDate.Hour, "00") & "." & Format(dDate.Minute, "00") & "." & _
                                     Format(dDate.Second, "00") & "','DD-MM-YYYY HH24.MI.SS')"
    End Function

    ''' <summary>
    ''' Same literal with the time of day dropped, using the DD-MM-YYYY mask.
    ''' </summary>
    Private Function FormatDateOracle(ByVal dDate As DateTime) As String
        FormatDateOracle = " TO_DATE('" & Format(dDate.Day, "00") & "-" & Format(dDate.Month, "00") & "-" & _
                                     Format(dDate.Year, "0000") & "','DD-MM-YYYY')"
    End Function

    ''' <summary>
    ''' Re-reads only idstato by IdRiga. A missing row sets the state to Libero and still returns
    ''' True; False means only that an exception occurred.
    ''' </summary>
    Public Function RefreshStato() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sSQL As String = ""
            Dim rs As IRecordSet = Nothing
            sSQL = "select * from occupazione where idriga = " & IdRiga.ToString
            rs = Connection.ExecuteQuery(sSQL)
            If Not rs.EOF Then
                If Not rs.Fields("idstato").Value = IdStato Then
                    nIdStato = rs.Fields("idstato").Value
                End If
            Else
                If Not IdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero Then
                    nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero
                End If
            End If
            rs.Close()
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        RefreshStato = ret
    End Function

    ''' <summary>
    ''' Runs exactly the same steps as RefreshStato: only nIdStato is refreshed, and IdPrenota is
    ''' left as it is.
    ''' </summary>
    Public Function RefreshStatoIdPrenota() As Boolean
        Dim ret As Boolean = False
        Try
            Dim sSQL As String = ""
            Dim rs As IRecordSet = Nothing
            sSQL = "select * from occupazione where idriga = " & IdRiga.ToString
            rs = Connection.ExecuteQuery(sSQL)
            If Not rs.EOF Then
                If Not rs.Fields("idstato").Value = IdStato Then
                    nIdStato = rs.Fields("idstato").Value
                End If
            Else
                If Not IdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero Then
                    nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero
                End If
            End If
            rs.Close()
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        RefreshStatoIdPrenota = ret
    End Function


    ''' <summary>
    ''' Inserts a new occupazione row. idriga is left out of the column list, and the value that
    ''' ExecuteNonQuery returns for "IDRIGA" becomes nIdRiga. nIdStato is not set here; each caller
    ''' sets it after a successful Insert.
    ''' </summary>
    Private Function Insert(ByVal IdPrenota As Long, _
                            ByVal IdUbicazione As Long, _
                            ByVal IdStato As StatoRigaUbicazione, _
                            ByVal Inizio As DateTime, _
                            ByVal Fine As DateTime, _
                            ByVal Qta As Long) As Boolean
        Insert = True
        Try
            Dim sSQL As String = ""
            Dim RefreshVars As Boolean = False

            sSQL = "insert into occupazione"
            sSQL = sSQL & " ("
            ' idRiga 
            sSQL = sSQL & " idprenota,"
            sSQL = sSQL & " idubicazione,"
            sSQL = sSQL & " idstato,"
            ' A date equal to Nothing leaves its column out of both lists, so the database decides
            ' its value.
            If CDate(Inizio) <> Nothing Then
                sSQL = sSQL & " inizio,"
            End If
            If CDate(Fine) <> Nothing Then
                sSQL = sSQL & " fine,"
            End If
            sSQL = sSQL & " qta"
            sSQL = sSQL & " )"
            sSQL = sSQL & " values"
            sSQL = sSQL & " ("
            ' idRiga 
            If IdPrenota = 0 Then
                RefreshVars = True
                sSQL = sSQL & " seq_iddoc.nextval,"
            Else
                sSQL = sSQL & " " & IdPrenota.ToString & ","
            End If
            sSQL = sSQL & " " & IdUbicazione.ToString & ","
            sSQL = sSQL & " " & IdStato & ","
            If CDate(Inizio) <> Nothing Then
                RefreshVars = True
                sSQL = sSQL & " " & FormatDateTimeOracle(Inizio) & ","
            End If
            If CDate(Fine) <> Nothing Then
                RefreshVars = True
                sSQL = sSQL & " " & FormatDateTimeOracle(Fine) & ","
            End If
            ' Replace turns a comma decimal separator into the dot the SQL needs.
            sSQL = sSQL & " " & Qta.ToString.Replace(",", ".")
            sSQL = sSQL & " )"

            ' nIdRiga must be set before the read-back below, because that query filters by
            ' IdRiga.
            nIdRiga = Convert.ToInt64(Connection.ExecuteNonQuery(sSQL, "IDRIGA", False))
            Connection.ExecuteNonQuery("COMMIT", False)
            Insert = True

            ' Runs only when the database supplied idprenota or dates were written. It copies back
            ' the stored idprenota, inizio and fine, in the form the database kept them.
            If RefreshVars Then
                sSQL = "select * from occupazione where idriga = " & IdRiga.ToString
                Dim rs As IRecordSet = Connection.ExecuteQuery(sSQL)

                If Not rs.EOF Then

                    If Not rs.Fields("idprenota").IsNull Then
                        Me.IdPrenota = rs.Fields("idprenota").Value
                    End If
                    If Not rs.Fields("inizio").IsNull Then
                        dInizio = rs.Fields("inizio").Value
                    End If
                    If Not rs.Fields("fine").IsNull Then
                        dFine = rs.Fields("fine").Value
                    Else
                        dFine = Nothing
                    End If

                End If
                rs.Close()
            End If

        Catch ex As Exception
            Insert = False
        End Try
    End Function

    ''' <summary>
    ''' Only idstato and qta are written. Rows are matched by idprenota and idubicazione, so every row for
    ''' that pair is changed.
    ''' </summary>
    Private Function Update(ByVal IdPrenota As Long, _
                            ByVal IdUbicazione As Long, _
                            ByVal IdStato As StatoRigaUbicazione, _
                            ByVal Qta As Long) As Boolean
        ' Does not touch the local fields; the caller (Occupa) sets the state and IdPrenota when
        ' this returns True.
        Update = False
        Try
            Dim sSQL As String = ""

            sSQL = "update occupazione"
            sSQL = sSQL & " set "
            ' The state goes in as the bound parameter :pIdStato, passed as a Long; qta and the
            ' keys are written into the text.
            sSQL = sSQL & " idstato = :pIdStato,"
            sSQL = sSQL & " qta = " & Qta.ToString.Replace(",", ".")
            sSQL = sSQL & " where"
            sSQL = sSQL & " idprenota = " & IdPrenota.ToString
            sSQL = sSQL & " and"
            sSQL = sSQL & " idubicazione = " & IdUbicazione.ToString
            Connection.ExecuteNonQuery(sSQL, New clsParameters(":pIdStato", CLng(IdStato)), False)
            Connection.ExecuteNonQuery("COMMIT", False)
            Update = True
        Catch ex As Exception
            Update = False
        End Try
    End Function

    ''' <summary>
    ''' Always inserts a new row in state Prenotato, without checking for an existing one. It is
    ''' declared without As, so it returns an Object holding Insert's Boolean.
    ''' </summary>
    Public Function Prenota(ByVal IdPrenota As Long, _
                            ByVal IdUbicazione As Long, _
                            ByVal Inizio As DateTime, _
                            ByVal Fine As DateTime, _
                            ByVal Qta As Long)
        Prenota = Insert(IdPrenota, IdUbicazione, clsUbicazioneInVendita.StatoRigaUbicazione.Prenotato, Inizio, Fine, Qta)
        If Prenota = True Then
            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Prenotato
        End If
    End Function

    ''' <summary>
    ''' True when any row exists for this idprenota and location pair. On an exception it also
    ''' answers True, so Occupa then takes the Update path.
    ''' </summary>
    Private Function ExistIdPrenotaIdUbicazione(ByVal Idprenota As Long, ByVal IdUbicazione As Long) As Boolean
        ExistIdPrenotaIdUbicazione = False
        Try
            Dim sSQL As String = "select * from occupazione where idprenota = " & Idprenota.ToString & " and idubicazione = " & IdUbicazione.ToString
            Dim rs As IRecordSet = Connection.ExecuteQuery(sSQL)
            ExistIdPrenotaIdUbicazione = Not rs.EOF
            rs.Close()
        Catch ex As Exception
            ExistIdPrenotaIdUbicazione = True
        End Try
    End Function

    ''' <summary>
    ''' Insert-or-update keyed on idprenota and location. The update path changes every row of that
    ''' pair and leaves nIdRiga as it was. The insert path passes no dates, so inizio and fine are
    ''' left out. The IdUbicazione argument is used as given and need not match this object's
    ''' location.
    ''' </summary>
    Public Function Occupa(ByVal IdPrenota As Long, _
                            ByVal IdUbicazione As Long, _
                            ByVal Qta As Long) As Boolean
        Occupa = False
        If ExistIdPrenotaIdUbicazione(IdPrenota, IdUbicazione) Then
            Occupa = Update(IdPrenota, IdUbicazione, clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, Qta)
        Else
            Occupa = Insert(IdPrenota, IdUbicazione, clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, Nothing, Nothing, Qta)
        End If
        If Occupa = True Then
            Me.IdPrenota = IdPrenota
            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Occupato
        End If
    End Function

    ''' <summary>
    ''' Always inserts, with the given dates. IdPrenota is not assigned here; Insert's read-back
    ''' fills it when dates or a sequence number were involved.
    ''' </summary>
    Public Function Occupa(ByVal IdPrenota As Long, _
                            ByVal IdUbicazione As Long, _
                            ByVal Inizio As DateTime, _
                            ByVal Fine As DateTime, _
                            ByVal Qta As Long)
        Occupa = Insert(IdPrenota, IdUbicazione, clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, Inizio, Fine, Qta)
        If Occupa = True Then
            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Occupato
        End If
    End Function

    ''' <summary>
    ''' Metodo che stabilisce che l'occupazione di una ubicazione ha 
    ''' raggiunto il proprio termine
    ''' </summary>
    ''' <param name="Fine">Giorno ed ora fine occupazione</param>
    ''' <returns>True se l'operazione ha avuto buon fine</returns>
    ''' <remarks>
    ''' I parametri che caratterizzano l'ubicazione vengono gestiti come segue: 
    ''' - nIdRiga sempre valorizzato
    ''' - nIdPrenota sempre valorizzato
    ''' - dInizio sempre valorizzato
    ''' - dFine: 
    '''     - Nothing (valore iniziale)
    '''     - diverso da valore iniziale
    ''' </remarks>
    Public Function Chiudi(Optional ByVal Fine As DateTime = Nothing) As Boolean
        Chiudi = False
        Try
            Dim sSQL As String = ""

            sSQL = "update occupazione"
            sSQL = sSQL & " set"
            sSQL = sSQL & " idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso & ","
            ' With no end time given, the database's sysdate is stored, so the closing time
            ' follows the server clock.
            If CDate(Fine) = Nothing Then
                sSQL = sSQL & " fine = sysdate"
            Else
                sSQL = sSQL & " fine = " & FormatDateTimeOracle(Fine)
            End If
            sSQL = sSQL & " where"
            sSQL = sSQL & " idriga = " & IdRiga.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            Connection.ExecuteNonQuery("COMMIT", False)

            ' The closed row stays in the table: the ORDINI and SINGOLA queries skip it through
            ' idstato <> Chiuso, and the FATTURAZIONE query picks it up. After nIdRiga is cleared,
            ' RefreshStato on this object reports Libero.
            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
            ' riporto i valori a 0 perche in questo modo il metat funziona solo sulle celle occupate 
            IdPrenota = 0
            nIdRiga = 0
            Chiudi = True
        Catch ex As Exception
            Chiudi = False
        End Try

    End Function


    ''' <summary>
    ''' Sets Conto (350) and stamps fine the same way as Chiudi, but keeps IdRiga and IdPrenota, so
    ''' later calls such as InPagamento or Chiudi still address the same row.
    ''' </summary>
    Public Function InConto(Optional ByVal Fine As DateTime = Nothing) As Boolean
        InConto = False
        Try
            Dim sSQL As String = ""

            sSQL = "update occupazione"
            sSQL = sSQL & " set"
            sSQL = sSQL & " idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Conto & ","
            If CDate(Fine) = Nothing Then
                sSQL = sSQL & " fine = sysdate"
            Else
                sSQL = sSQL & " fine = " & FormatDateTimeOracle(Fine)
            End If
            sSQL = sSQL & " where"
            sSQL = sSQL & " idriga = " & IdRiga.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            Connection.ExecuteNonQuery("COMMIT", False)

            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Conto
            InConto = True
        Catch ex As Exception
            InConto = False
        End Try

    End Function

    ''' <summary>
    ''' Changes only idstato to Pagamento (360); fine and the ids are left as they are.
    ''' </summary>
    Public Function InPagamento() As Boolean
        InPagamento = False
        Try
            Dim sSQL As String = ""

            sSQL = "update occupazione"
            sSQL = sSQL & " set"
            sSQL = sSQL & " idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
            sSQL = sSQL & " where"
            sSQL = sSQL & " idriga = " & IdRiga.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            Connection.ExecuteNonQuery("COMMIT", False)

            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
            InPagamento = True
        Catch ex As Exception
            InPagamento = False
        End Try
    End Function

    ''' <summary>
    ''' Inside this function the name RichiestaConto is the return variable, so the enum member has
    ''' to be qualified with the class name. Only idstato changes.
    ''' </summary>
    Public Function RichiestaConto() As Boolean
        RichiestaConto = False
        Try
            Dim sSQL As String = ""

            sSQL = "update occupazione"
            sSQL = sSQL & " set"
            sSQL = sSQL & " idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto
            sSQL = sSQL & " where"
            sSQL = sSQL & " idriga = " & IdRiga.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            Connection.ExecuteNonQuery("COMMIT", False)

            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto
            RichiestaConto = True
        Catch ex As Exception
            RichiestaConto = False
        End Try

    End Function

    ''' <summary>
    ''' Deletes the row with the current IdRiga and then clears nIdRiga. nIdStato is not changed
    ''' here; Sblocca sets Libero itself.
    ''' </summary>
    Public Function Elimina() As Boolean
        Elimina = False
        Try
            Dim sSQL As String = ""

            sSQL = "delete from occupazione"
            sSQL = sSQL & " where"
            sSQL = sSQL & " idriga = " & IdRiga.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            Connection.ExecuteNonQuery("COMMIT", False)
            Elimina = True
            nIdRiga = 0
        Catch ex As Exception
            Elimina = False
        End Try

    End Function

    ''' <summary>
    ''' Closes the row and then deletes it, so the result is Elimina's. IdPrenota and nIdRiga are
    ''' cleared whether or not either step succeeded, and nIdStato stays Chiuso.
    ''' </summary>
    Public Function ChiudiEdElimina(Optional ByVal Fine As DateTime = Nothing) As Boolean
        ChiudiEdElimina = False
        Try
            Dim sSQL As String = ""

            sSQL = "update occupazione"
            sSQL = sSQL & " set"
            sSQL = sSQL & " idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso & ","
            If CDate(Fine) = Nothing Then
                sSQL = sSQL & " fine = sysdate"
            Else
                sSQL = sSQL & " fine = " & FormatDateTimeOracle(Fine)
            End If
            sSQL = sSQL & " where"
            sSQL = sSQL & " idriga = " & IdRiga.ToString
            Connection.ExecuteNonQuery(sSQL, False)
            Connection.ExecuteNonQuery("COMMIT", False)

            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
            ChiudiEdElimina = True
        Catch ex As Exception
            ChiudiEdElimina = False
        End Try

        ' Elimina must run before nIdRiga is cleared, because it deletes by IdRiga.
        If ChiudiEdElimina = True Then
            ChiudiEdElimina = Elimina()
        End If
        IdPrenota = 0
        nIdRiga = 0
    End Function

    ''' <summary>
    ''' With no row for IdRiga, inserts a Bloccato row that starts at the local Now. Passing
    ''' idprenota 0 makes Insert draw a new one from the sequence, and the new idriga replaces
    ''' nIdRiga. An existing row in any other state, Occupato included, is switched to Bloccato. A
    ''' row that is already blocked only updates the local state.
    ''' </summary>
    Public Function Blocca() As Boolean
        Blocca = False
        Try
            Dim sSQL As String = "select * from occupazione where idriga = " & IdRiga.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
            If oRs.EOF Then
                ' Eseguo un insert solo se non esiste un occupazione per la cella
                Blocca = Insert(0, IdUbicazione, clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato, Now, Nothing, 0)
                If Blocca = True Then
                    nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                End If
            Else
                If Not oRs.Fields("idstato").Value = clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato Then
                    ' Eseguo l'update solo se la cella non e gia bloccata 
                    Try
                        sSQL = "update occupazione"
                        sSQL = sSQL & " set"
                        sSQL = sSQL & " idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                        sSQL = sSQL & " where"
                        sSQL = sSQL & " idriga = " & IdRiga.ToString
                        ' The return value is used as the count of rows changed: with 0, nothing
                        ' is committed and the result is False.
                        If Connection.ExecuteNonQuery(sSQL, False) > 0 Then
                            Connection.ExecuteNonQuery("commit", False)
                            nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                            Blocca = True
                        Else
                            Blocca = False
                        End If
                    Catch ex As Exception
                        ' The inner handler rolls back, and Blocca keeps its initial False.
                        Connection.ExecuteNonQuery("rollback", False)
                    End Try
                Else
                    nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato
                    Blocca = True
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            Blocca = False
        End Try
    End Function

    Public Function Sblocca() As Boolean
        ' - se esiste 
        '   - elimino l'occupazione se e bloccata se NO lascio com'e 
        ' - se non esiste 
        '   - non faccio niente
        Sblocca = False
        Try
            Dim sSQL As String = "select * from occupazione where idriga = " & IdRiga.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
            If oRs.EOF Then
                Sblocca = True
                nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero
            Else
                ' Only a blocked row is deleted, and the state becomes Libero. A row in any other
                ' state is left alone and the result is False; with no row at all the result is
                ' True.
                If oRs.Fields("idstato").Value = clsUbicazioneInVendita.StatoRigaUbicazione.Bloccato Then
                    ' Lo sblocco se e veramente bloccata
                    Sblocca = Elimina()
                    If Sblocca Then
                        nIdStato = clsUbicazioneInVendita.StatoRigaUbicazione.Libero
                    End If
                Else
                    Sblocca = False
                End If
            End If
            oRs.Close()
        Catch ex As Exception
            Sblocca = False
        End Try
    End Function

    ''' <summary>
    ''' Treats this object as the parent location and returns one child per row of the chosen query,
    ''' for all enabled sub-locations. Rows of the same location share one clsUbicazione, cached by
    ''' id, whose Top and Left come from the row. The constructor is chosen by which dates are null:
    ''' a location with no occupation has a null inizio and gets a Nothing start. Keys read
    ''' "idubicazione_idriga"; for example, free location 12 gives "12_0".
    ''' </summary>
    Public Function LoadChildsGiornoFasciaOraria(ByVal Inizio As DateTime, ByVal Fine As DateTime, ByVal ModeLoadChild As DefTypeLoadChild) As Collection

        LoadChildsGiornoFasciaOraria = New Collection()

        Try
            Dim sSQL As String = ""
            Dim oRs As IRecordSet = Nothing
            Dim oItem As clsUbicazioneInVendita = Nothing
            Dim oUbicazione As clsUbicazione = Nothing
            Dim oUbicazioni As New Collection()

            ' Only the two distinct enum values are handled; any other value leaves sSQL empty,
            ' the query then fails, and an empty collection is returned.
            If ModeLoadChild = DefTypeLoadChild.Ordini Then
                sSQL = GetSqlOccupazioneORDINI(Inizio, Fine)
            ElseIf ModeLoadChild = DefTypeLoadChild.Fatturazione Then
                sSQL = GetSqlOccupazioneFATTURAZIONE()
            End If

            oRs = Connection.ExecuteQuery(sSQL)

            ' This total is passed to every ChildLoaded event as MaxChilds, together with the
            ' running count.
            Dim CounterChilds As Long = Convert.ToInt64(oRs.RecordCount)
            Dim CurrentChild As Long = 0

            Do While Not oRs.EOF

                If oUbicazioni.Contains(oRs.Fields("idubicazione").Value.ToString) Then
                    oUbicazione = oUbicazioni(oRs.Fields("idubicazione").Value.ToString)
                Else
                    oUbicazione = New clsUbicazione(oRs.Fields("idubicazione").Value, Connection, Ubicazione)
                    oUbicazione.Top = oRs.Fields("top").Value
                    oUbicazione.Left = oRs.Fields("left").Value
                    oUbicazioni.Add(oUbicazione, oUbicazione.IdUbicazione.ToString)
                End If
                If oRs.Fields("inizio").IsNull Then
                    oItem = New clsUbicazioneInVendita(oUbicazione, oRs.Fields("idriga").Value, oRs.Fields("idstato").Value, Nothing, oRs.Fields("idprenota").Value, oRs.Fields("qta").Value, Connection)
                ElseIf oRs.Fields("fine").IsNull Then
                    oItem = New clsUbicazioneInVendita(oUbicazione, oRs.Fields("idriga").Value, oRs.Fields("idstato").Value, oRs.Fields("inizio").Value, oRs.Fields("idprenota").Value, oRs.Fields("qta").Value, Connection)
                Else
                    oItem = New clsUbicazioneInVendita(oUbicazione, oRs.Fields("idriga").Value, oRs.Fields("idstato").Value, oRs.Fields("inizio").Value, oRs.Fields("fine").Value, oRs.Fields("idprenota").Value, oRs.Fields("qta").Value, Connection)
                End If
                oItem.UbicazioneInVenditaParent = Me

                LoadChildsGiornoFasciaOraria.Add(oItem, oItem.IdUbicazione.ToString & "_" & oItem.IdRiga.ToString)
                CurrentChild += 1
                RaiseEvent ChildLoaded(Me, oItem, CurrentChild, CounterChilds)
                oRs.MoveNext()
            Loop
            oRs.Close()

        Catch ex As Exception

            ' Any failure replaces the whole result with an empty collection, even after
            ' ChildLoaded was raised for the children already built.
            LoadChildsGiornoFasciaOraria = New Collection()

        End Try

    End Function


    ''' <summary>
    ''' Same query as the SINGOLA one, but it selects by idparent, so it returns every enabled child
    ''' of this location: once per non-closed occupation starting in [Inizio, Fine], or once with
    ''' nvl zeros when there is none.
    ''' </summary>
    Private Function GetSqlOccupazioneORDINI(ByVal Inizio As DateTime, ByVal Fine As DateTime) As String

        ' solo i selezionati
        Dim sSQL As String = ""

        sSQL = sSQL & " select "
        ' UBICAZIONE
        sSQL = sSQL & " u.idubicazione, "
        sSQL = sSQL & " u.idparent, "
        sSQL = sSQL & " u.idtipo_ubicazione, "
        sSQL = sSQL & " u.posti, "
        sSQL = sSQL & " u.capacita, "
        sSQL = sSQL & " u.nome, "
        sSQL = sSQL & " u.enabled, "
        sSQL = sSQL & " u.idanagrafica, "
        sSQL = sSQL & " u.ordine, "
        sSQL = sSQL & " u.top, "
        sSQL = sSQL & " u.left, "
        sSQL = sSQL & " u.width, "
        sSQL = sSQL & " u.height, "
        sSQL = sSQL & " u.layout, "
        ' OCCUPAZIONE
        sSQL = sSQL & " nvl(o.idriga,0) as idriga, "
        sSQL = sSQL & " nvl(o.idprenota,0) as idprenota, "
        sSQL = sSQL & " nvl(o.idstato,0) as idstato, "
        sSQL = sSQL & " o.inizio, "
        sSQL = sSQL & " o.fine, "
        sSQL = sSQL & " nvl(o.qta,0) as qta, "
        sSQL = sSQL & " o.inserted, "
        sSQL = sSQL & " o.updated, "
        ' TIPO UBICAZIONE
        sSQL = sSQL & " t.descr as tipo_ubicazione "
        ' -------------------------------------------------
        sSQL = sSQL & " from "
        sSQL = sSQL & " ubicazione u, tipo_ubicazione t,  "
        sSQL = sSQL & " ("
        sSQL = sSQL & "  select * from occupazione"
        sSQL = sSQL & "  where"
        sSQL = sSQL & "  idstato <> " & clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
        sSQL = sSQL & "  and"
        sSQL = sSQL & "  inizio >= " & FormatDateTimeOracle(Inizio)
        sSQL = sSQL & "  and"
        sSQL = sSQL & "  inizio <= " & FormatDateTimeOracle(Fine)
        sSQL = sSQL & " ) o"

        sSQL = sSQL & " where "
        sSQL = sSQL & " idparent = " & IdUbicazione.ToString
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.enabled = 1 "
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.idtipo_ubicazione = t.idtipo_ubicazione "
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.idubicazione = o.idubicazione(+)  /* condizione su occupazione */ "
        sSQL = sSQL & " order by "
        sSQL = sSQL & " u.ordine, "
        sSQL = sSQL & " o.inizio, "
        sSQL = sSQL & " o.fine"

        GetSqlOccupazioneORDINI = sSQL

    End Function

    ''' <summary>
    ''' No time window here: the joined rows are those in state Chiuso, Conto or Pagamento from any
    ''' day. Children without such rows still appear once with zero values. The OR conditions sit
    ''' inside the subquery, so they do not mix with the outer WHERE.
    ''' </summary>
    Private Function GetSqlOccupazioneFATTURAZIONE() As String

        ' solo i selezionati
        Dim sSQL As String = ""

        sSQL = sSQL & " select "
        ' UBICAZIONE
        sSQL = sSQL & " u.idubicazione, "
        sSQL = sSQL & " u.idparent, "
        sSQL = sSQL & " u.idtipo_ubicazione, "
        sSQL = sSQL & " u.posti, "
        sSQL = sSQL & " u.capacita, "
        sSQL = sSQL & " u.nome, "
        sSQL = sSQL & " u.enabled, "
        sSQL = sSQL & " u.idanagrafica, "
        sSQL = sSQL & " u.ordine, "
        sSQL = sSQL & " u.top, "
        sSQL = sSQL & " u.left, "
        sSQL = sSQL & " u.width, "
        sSQL = sSQL & " u.height, "
        sSQL = sSQL & " u.layout, "
        ' OCCUPAZIONE
        sSQL = sSQL & " nvl(o.idriga,0) as idriga, "
        sSQL = sSQL & " nvl(o.idprenota,0) as idprenota, "
        sSQL = sSQL & " nvl(o.idstato,0) as idstato, "
        sSQL = sSQL & " o.inizio, "
        sSQL = sSQL & " o.fine, "
        sSQL = sSQL & " nvl(o.qta,0) as qta, "
        sSQL = sSQL & " o.inserted, "
        sSQL = sSQL & " o.updated, "
        ' TIPO UBICAZIONE
        sSQL = sSQL & " t.descr as tipo_ubicazione "
        ' -------------------------------------------------
        sSQL = sSQL & " from "
        sSQL = sSQL & " ubicazione u, tipo_ubicazione t,  "
        sSQL = sSQL & " ("
        sSQL = sSQL & "  select * from occupazione"
        sSQL = sSQL & "  where"
        sSQL = sSQL & "  idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Chiuso
        sSQL = sSQL & "  or"
        sSQL = sSQL & "  idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Conto
        sSQL = sSQL & "  or"
        sSQL = sSQL & "  idstato = " & clsUbicazioneInVendita.StatoRigaUbicazione.Pagamento
        sSQL = sSQL & " ) o"

        sSQL = sSQL & " where "
        sSQL = sSQL & " idparent = " & IdUbicazione.ToString
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.enabled = 1 "
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.idtipo_ubicazione = t.idtipo_ubicazione "
        sSQL = sSQL & " and "
        sSQL = sSQL & " u.idubicazione = o.idubicazione(+)  /* condizione su occupazione */ "
        sSQL = sSQL & " order by "
        sSQL = sSQL & " u.ordine, "
        sSQL = sSQL & " o.inizio, "
        sSQL = sSQL & " o.fine"

        GetSqlOccupazioneFATTURAZIONE = sSQL

    End Function


    ' CONCETTO IDPRENOTA COME IDCOMANDA 
    Public Shared Function GetUbicazioniInVenditaIdPrenota(ByVal Connection As IConnection, ByVal IdPrenota As Long) As Collection

        GetUbicazioniInVenditaIdPrenota = New Collection()

        Try
            ' select per tutte le occupazioni di una comanda/prenotazione
            Dim sSQL As String = "select * from occupazione where idprenota = " & IdPrenota.ToString
            Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
            Do While Not oRs.EOF
                ' select univoca per idriga, come parametro uso idriga 
                If Not GetUbicazioniInVenditaIdPrenota.Contains(oRs.Fields("idriga").Value.ToString) Then
                    GetUbicazioniInVenditaIdPrenota.Add(oRs.Fields("idriga").Value, oRs.Fields("idriga").Value.ToString)
                End If

                oRs.MoveNext()
            Loop
            oRs.Close()

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Same as GetUbicazioniInVenditaIdPrenota for each booking id in the collection, with
    ''' duplicates removed across all of them; each element must convert to Long. An error stops the
    ''' loop and keeps the ids already added.
    ''' </summary>
    Public Shared Function GetUbicazioneInVemditaIdPrenotaMulti(ByVal Connection As IConnection, _
                                                                ByVal IdPrenotaCollection As Collection) As Collection

        GetUbicazioneInVemditaIdPrenotaMulti = New Collection()

        Try
            For Each IdPrenota As Long In IdPrenotaCollection
                ' select per tutte le occupazioni di una comanda/prenotazione
                Dim sSQL As String = "select * from occupazione where idprenota = " & IdPrenota.ToString
                Dim oRs As IRecordSet = Connection.ExecuteQuery(sSQL)
                Do While Not oRs.EOF
                    ' select univoca per idriga, come parametro uso idriga 
                    If Not GetUbicazioneInVemditaIdPrenotaMulti.Contains(oRs.Fields("idriga").Value.ToString) Then
                        GetUbicazioneInVemditaIdPrenotaMulti.Add(oRs.Fields("idriga").Value, oRs.Fields("idriga").Value.ToString)
                    End If

                    oRs.MoveNext()
                Loop
                oRs.Close()
            Next
        Catch ex As Exception

        End Try

    End Function


End Class
