' Models a time band linked to a currency, a price list type, a VAT rate and optionally an
' article. It can be built from ready objects, from ids, or by reading band definitions from the
' PROPRIETA_GENERALI view for a given time of day. The third constructor reads the rows for the
' requested property and parses each row's value as '#'-separated KEY=VALUE pairs. It keeps the
' last row that is complete, passes the optional filters and covers the given time. All times are
' moved onto 1 Jan 2000, so only hour and minute take part in comparisons. FasciaValida tells
' callers whether that lookup found a band, and ToString renders the band as readable text.
Imports Priradex.Data
Namespace ClassiArticoli
Public Class clsFasciaOrariaTipoListino
    'Classe che contiene le informazioni gnerali di una fascia oraria legata anche ad un tipo listino

    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Date.MinValue marks a start or end time that is not set; both ToString and the validity
    ''' check in the lookup constructor rely on this sentinel.
    ''' </summary>
    Private dInizio As Date = Date.MinValue
    Private dFine As Date = Date.MinValue
    Private oValuta As clsValuta
    Private oTipolistino As clsTipoListino = Nothing
    Private oIva As clsIVA = Nothing
    Private oArticolo As clsArticolo = Nothing
    ''' <summary>
    ''' Set to True only by the lookup constructor when a row matches, so objects built with the
    ''' other two constructors always report False.
    ''' </summary>
    Private lFasciaValida As Boolean = False

    ''' <summary>
    ''' Stores the supplied objects as they are, with no database access; Articolo is Nothing when
    ''' omitted.
    ''' </summary>
    Public Sub New(ByVal Inizio As Date, ByVal Fine As Date, ByVal Valuta As clsValuta, ByVal Tipolistino As clsTipoListino, ByVal Iva As clsIVA, ByVal Connection As IConnection, Optional ByVal Articolo As clsArticolo = Nothing)
        'Passo la connessione e tutte le info necessarie a costruire la classe

        Me.Connection = Connection
        Me.Inizio = Inizio
        Me.Fine = Fine
        Me.Valuta = Valuta
        Me.TipoListino = Tipolistino
        Me.Iva = Iva
        Me.Articolo = Articolo

    End Sub
    ''' <summary>
    ''' Loads each related object from its id through the connection; an IdArticolo of zero or less
    ''' leaves Articolo as Nothing.
    ''' </summary>
    Public Sub New(ByVal Inizio As Date, ByVal Fine As Date, ByVal IdValuta As String, ByVal IdTipolistino As Long, ByVal IdIva As Long, ByVal Connection As IConnection, Optional ByVal IdArticolo As Long = 0)
        'Passo la connessione e le informazioni come id e sarà la classe a creare gli oggetti

        Me.Connection = Connection
        Me.Inizio = Inizio
        Me.Fine = Fine
        Me.Valuta = New clsValuta(IdValuta, Me.Connection)
        Me.TipoListino = New clsTipoListino(IdTipolistino, Me.Connection)
        Me.Iva = New clsIVA(IdIva, Me.Connection, False)
        If IdArticolo > 0 Then Me.Articolo = New clsArticolo(IdArticolo, Me.Connection) Else Me.Articolo = Nothing

    End Sub

    ''' <summary>
    ''' The filter parameters are optional: an empty or blank currency id, or a zero price list or
    ''' VAT id, means that field is not filtered.
    ''' </summary>
    Public Sub New(ByVal dDataOraListino As Date, ByVal Connection As IConnection, ByVal cTipoFascia As String, Optional ByVal cIdValutaPAS As String = "", Optional ByVal nIdTipoListinoPAS As Long = 0, Optional ByVal nIdIvaPAS As Long = 0)
        'Passa tutto vuoto, le info le estrae dallo stato3 del m44art di proprieta cTipoFascia
        'per il parametro se numerico =0 è vuoto, se stringa "" è vuoto
        'Passa un idtipolistino solo se è paslite

        Dim cLetto As String = ""
        Dim cInfoLettura() As String
        Dim cInfoSingola As String = ""
        Dim dInizio As Date = Date.MinValue
        Dim dFine As Date = Date.MinValue
        Dim oValuta As clsValuta = Nothing
        Dim oTipoListino As clsTipoListino = Nothing
        Dim oIVA As clsIVA = Nothing
        Dim nIdArticolo As Long = 0
        ' Keeps only the time of day on a fixed date so it can be compared with band limits parsed
        ' on the same date; for example, any date at 19:45:30 becomes 2000-01-01 19:45, and the
        ' seconds are dropped.
        Dim dOraIstante As Date = #1/1/2000#

        dOraIstante = dOraIstante.AddHours(dDataOraListino.Hour)
        dOraIstante = dOraIstante.AddMinutes(dDataOraListino.Minute)


        ' Starts invalid, so a failed query, no rows or no matching row all leave FasciaValida
        ' False.
        lFasciaValida = False
        Me.Connection = Connection

        Try
            Dim cSQL As String = ""
            Dim rsDatiFascia As IRecordSet = Nothing

            cSQL = "select * from PROPRIETA_GENERALI where " 'PROPRIETA_GENERALI è vista su M44___ (dove ___ è l'anagrafica)
            ' Single quotes in the property name are doubled so the value stays a valid SQL string
            ' literal.
            cSQL &= " proprieta = '" & cTipoFascia.Replace("'", "''") & "'"
            rsDatiFascia = Me.Connection.ExecuteQuery(cSQL)

            If Not rsDatiFascia.EOF Then

                While Not rsDatiFascia.EOF

                    If Not rsDatiFascia.Fields("valore").IsNull Then

                        cLetto = rsDatiFascia.Fields("valore").Value.ToString

                        ' Values with no '#' are not treated as band definitions and are skipped.
                        If cLetto.Contains("#") Then
                            cInfoLettura = cLetto.Split("#"c)

                            'Resetto le variabili temporanee
                            dInizio = Date.MinValue
                            dFine = Date.MinValue
                            oValuta = Nothing
                            oTipoListino = Nothing
                            oIVA = Nothing
                            nIdArticolo = 0

                            'Prendo una per una le info di lettura
                            For Each cInfoSingola In cInfoLettura
                                If cInfoSingola.Contains("=") Then
                                    ' Reuses the array variable for the KEY=VALUE split; the loop
                                    ' still walks the original pieces because For Each evaluates
                                    ' its collection only once.
                                    cInfoLettura = cInfoSingola.Split("="c)
                                    Select Case cInfoLettura(0)
                                        Case "INIZIO"

                                            ' A start time is accepted only in the form
                                            ' "01-01-2000 H.M", e.g. "01-01-2000 08.30" gives
                                            ' 2000-01-01 08:30; any other shape leaves the start
                                            ' unset and rejects the row.
                                            If cInfoLettura(1).StartsWith("01-01-2000 ") Then
                                                cInfoLettura(1) = cInfoLettura(1).Replace("01-01-2000 ", "")
                                                If cInfoLettura(1).Contains(".") AndAlso IsNumeric(cInfoLettura(1).Split("."c)(0)) AndAlso IsNumeric(cInfoLettura(1).Split("."c)(1)) Then
                                                    dInizio = New Date(2000, 1, 1, Integer.Parse(cInfoLettura(1).Split("."c)(0)), Integer.Parse(cInfoLettura(1).Split("."c)(1)), 0)
                                                End If
                                            End If

                                        Case "FINE"

                                            ' Unlike INIZIO, the date prefix is optional here: it
                                            ' is stripped if present, so "18.00" and "01-01-2000
                                            ' 18.00" both give 18:00.
                                            cInfoLettura(1) = cInfoLettura(1).Replace("01-01-2000 ", "")
                                            If cInfoLettura(1).Contains(".") AndAlso IsNumeric(cInfoLettura(1).Split("."c)(0)) AndAlso IsNumeric(cInfoLettura(1).Split("."c)(1)) Then
                                                dFine = New Date(2000, 1, 1, Integer.Parse(cInfoLettura(1).Split("."c)(0)), Integer.Parse(cInfoLettura(1).Split("."c)(1)), 0)
                                            End If

                                        Case "TIPOLISTINO"

                                            ' CLng on a non-numeric value throws, and the outer
                                            ' Catch then ends the whole scan, though a band
                                            ' accepted from an earlier row is kept.
                                            oTipoListino = New clsTipoListino(CLng(cInfoLettura(1)), Me.Connection)

                                        Case "VALUTA"

                                            oValuta = New clsValuta(cInfoLettura(1), Me.Connection)

                                        Case "IVA"

                                            oIVA = New clsIVA(CLng(cInfoLettura(1)), Me.Connection, False)

                                        Case "COPERTO"

                                            ' An article id; it is loaded only if the row becomes
                                            ' the chosen band.
                                            nIdArticolo = CLng(cInfoLettura(1))

                                    End Select
                                End If
                            Next 'Ciclo delle info di lettura che prendo dallo stato3 di m44art

                            ' Both bounds are inclusive: with a band of 08.00 to 12.00, a time of
                            ' 12.00 matches. A band whose start is later than its end, such as
                            ' 22.00 to 02.00, can never match.
                            If dInizio <> Date.MinValue AndAlso dFine <> Date.MinValue AndAlso oValuta IsNot Nothing AndAlso oTipoListino IsNot Nothing AndAlso oIVA IsNot Nothing _
                                AndAlso (cIdValutaPAS.Trim = "" Or cIdValutaPAS = oValuta.IdValuta) _
                                AndAlso (nIdTipoListinoPAS = 0 Or nIdTipoListinoPAS = oTipoListino.IdTipoListino) _
                                AndAlso (nIdIvaPAS = 0 Or nIdIvaPAS = oIVA.IdIva) _
                                AndAlso (dOraIstante >= dInizio And dOraIstante <= dFine) Then
                                'Se è uno stato3 in cui si ha inizio e fine e anche valuta e tipolistino allora è una fascia valida

                                Me.Inizio = dInizio
                                Me.Fine = dFine
                                Me.Valuta = oValuta
                                Me.TipoListino = oTipoListino
                                Me.Iva = oIVA

                                If nIdArticolo > 0 Then
                                    Me.Articolo = New clsArticolo(nIdArticolo, Me.Connection)
                                Else
                                    Me.Articolo = Nothing
                                End If

                                ' Later matching rows overwrite these values, so the last matching
                                ' row in recordset order wins.
                                lFasciaValida = True

                            End If

                        End If

                    End If

                    rsDatiFascia.MoveNext()

                End While

            End If

            ' Reached only when no exception occurred; errors are swallowed silently, leaving the
            ' state described above.
            rsDatiFascia.Close()

        Catch ex As Exception


        End Try


    End Sub

    ''' <summary>
    ''' True only when the lookup constructor found a complete row that matches the filters and the
    ''' requested time.
    ''' </summary>
    Public ReadOnly Property FasciaValida As Boolean
        Get
            Return lFasciaValida
        End Get
    End Property

    Public Property Inizio As Date
        Get
            Return dInizio
        End Get
        Set(value As Date)
            dInizio = value
        End Set
    End Property

    Public Property Fine As Date
        Get
            Return dFine
        End Get
        Set(value As Date)
            dFine = value
        End Set
    End Property

    Public Property Connection As IConnection
        Get
            Return oConnection
        End Get
        Set(value As IConnection)
            oConnection = value
        End Set
    End Property

    Public Property Valuta As clsValuta
        Get
            Return oValuta
        End Get
        Set(value As clsValuta)
            oValuta = value
        End Set
    End Property

    Public Property TipoListino As clsTipoListino
        Get
            Return oTipolistino
        End Get
        Set(value As clsTipoListino)
            oTipolistino = value
        End Set
    End Property

    Public Property Iva As clsIVA
        Get
            Return oIva
        End Get
        Set(value As clsIVA)
            oIva = value
        End Set
    End Property

    Public Property Articolo As clsArticolo
        Get
            Return oArticolo
        End Get
        Set(value As clsArticolo)
            oArticolo = value
        End Set
    End Property

    ''' <summary>
    ''' Joins the non-empty parts with spaces, using the HH.MM form for times. For example, a start
    ''' of 08:30, an end of 12:00 and no related objects gives "08.30 12.00".
    ''' </summary>
    Public Overrides Function ToString() As String

        ToString = ""

        If Me.Inizio <> Date.MinValue Then
            ToString &= " " & Format(Me.Inizio.Hour, "00") & "." & Format(Me.Inizio.Minute, "00")
        End If
        If Me.Fine <> Date.MinValue Then
            ToString &= " " & Format(Me.Fine.Hour, "00") & "." & Format(Me.Fine.Minute, "00")
        End If
        If Valuta IsNot Nothing Then
            ToString &= " " & Me.Valuta.Descr
        End If

        If TipoListino IsNot Nothing Then
            ToString &= " " & Me.TipoListino.Descr
        End If

        If Iva IsNot Nothing Then
            ToString &= " " & Me.Iva.Descr
        End If

        ' Removes the leading space that the first appended part always adds; the result is an
        ' empty string when nothing is set.
        ToString = ToString.Trim

    End Function

End Class
End Namespace
