''' <summary>
''' Lists and picks the dates in a range that fall on one weekday, Giorno. CalcolaDatePeriodo does
''' the enumeration. Every other calculation builds a range (a month, a year or a single day),
''' passes it in, and picks an entry by 1-based position or by day number, returning the default
''' Date when nothing matches. Month and year bounds are made by parsing day-month-year text with
''' CDate, so they depend on the current culture reading that order.
''' </summary>
Public Class clsGiornoSettimana

    Public Enum EnumTipoEnnesimoGiorno
        Normale = 0
        NelMese = 1
        NellAnno = 2
    End Enum


    Private nGiornoSettimana																																			As DayOfWeek
    Private nTipoEnnesimoGiorno                                                                                                         As EnumTipoEnnesimoGiorno = EnumTipoEnnesimoGiorno.Normale
    Private oEnnesimiGiorni                                                                                                             As New Collection

    Public Sub New(DayOfWeek As DayOfWeek)
        Giorno = DayOfWeek
        TipoEnnesimo = EnumTipoEnnesimoGiorno.Normale
    End Sub

    Public Sub New(DayOfWeek As DayOfWeek, TipoEnnesimo As EnumTipoEnnesimoGiorno)
        Giorno = DayOfWeek
        Me.TipoEnnesimo = TipoEnnesimo
    End Sub

    Public Property Giorno() As DayOfWeek
        Get
            Return nGiornoSettimana
        End Get
        Set(ByVal Value As DayOfWeek)
            nGiornoSettimana = Value
        End Set
    End Property

    Public Property TipoEnnesimo() As EnumTipoEnnesimoGiorno
        Get
            Return nTipoEnnesimoGiorno
        End Get
        Set(ByVal Value As EnumTipoEnnesimoGiorno)
            nTipoEnnesimoGiorno = Value
        End Set
    End Property

    Public Property Ennesimi() As Collection
        Get
            Return oEnnesimiGiorni
        End Get
        Set(ByVal Value As Collection)
            oEnnesimiGiorni = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the NEsimo-th matching date in the range, counting from 1; zero, negative or too
    ''' large values leave the default Date. For a Monday instance over a month whose first Monday
    ''' is the 3rd, NEsimo 2 gives the 10th.
    ''' </summary>
    Public Function CalcolaNEsimoGiornoNelPeriodo(Inizio As Date, Fine As Date, NEsimo As Long) As Date
        Dim nProgressivo																																				As Long
        Dim dDataDaCercare																																			As Date = Nothing

        Dim oDates																																						As Collection = CalcolaDatePeriodo(Inizio, Fine)

        nProgressivo = 0
        For Each dDate As Date In oDates
            nProgressivo += 1
            If nProgressivo = NEsimo Then
                dDataDaCercare = dDate
                Exit For
            End If
        Next

        Return dDataDaCercare
    End Function
    ''' <summary>
    ''' Same 1-based pick as CalcolaNEsimoGiornoNelPeriodo, over the whole month containing
    ''' DataAnnoMese.
    ''' </summary>
    Public Function CalcolaNEsimoGiornoNelMese(DataAnnoMese As Date, NEsimo As Long) As Date
        Dim nProgressivo																																				As Long
        Dim dDataDaCercare																																			As Date = Nothing

        Dim dPrimoGiornoDelMese																																	As Date = PrimoGiornoDelMese(DataAnnoMese)
        Dim dUltimoGiornoDelMese																																As Date = UltimoGiornoDelMese(DataAnnoMese)

        Dim oDates																																						As Collection = CalcolaDatePeriodo(dPrimoGiornoDelMese, dUltimoGiornoDelMese)

        nProgressivo = 0
        For Each dDate As Date In oDates
            nProgressivo += 1
            If nProgressivo = NEsimo Then
                dDataDaCercare = dDate
                Exit For
            End If
        Next

        Return dDataDaCercare
    End Function
    ''' <summary>
    ''' Treats NEsimo as a day number of the month and returns that date only if it falls on Giorno.
    ''' </summary>
    Public Function CalcolaNOrdinaleGiornoNelMese(DataAnnoMese As Date, NEsimo As Long) As Date
        ' Start and end are the same day, so the range holds at most one date.
        Dim dPrimoGiornoDelMese																																	As Date = PrimoGiornoDelMese(DataAnnoMese).AddDays(NEsimo - 1)
        Dim dUltimoGiornoDelMese																																As Date = dPrimoGiornoDelMese

        Dim dDataDaCercare																																			As Date = Nothing

        Dim oDates																																						As Collection = CalcolaDatePeriodo(dPrimoGiornoDelMese, dUltimoGiornoDelMese)

        If oDates.Count > 0 Then
            ' Collection indexes from 1. The Day check rejects numbers that overflow the month:
            ' NEsimo 31 in a 30-day month lands on the 1st of the next month, whose Day is 1, so
            ' the default Date is returned. NEsimo 0 likewise lands on the previous month's last
            ' day and is rejected.
            If CDate(oDates.Item(1)).Day = NEsimo Then
                dDataDaCercare = CDate(oDates.Item(1))
            End If
        End If

        Return dDataDaCercare
    End Function
    ''' <summary>
    ''' 1-based pick over every matching date in the year of DataAnno.
    ''' </summary>
    Public Function CalcolaNEsimoGiornoNelAnno(DataAnno As Date, NEsimo As Long) As Date
        Dim nProgressivo																																				As Long
        Dim dDataDaCercare																																			As Date = Nothing

        Dim dPrimoGiornoDelAnno																																	As Date = CDate("01-01-" & Format(DataAnno.Year, "0000"))
        Dim dUltimoGiornoDelAnno																																As Date = CDate("31-12-" & Format(DataAnno.Year, "0000"))

        Dim oDates																																						As Collection = CalcolaDatePeriodo(dPrimoGiornoDelAnno, dUltimoGiornoDelAnno)

        nProgressivo = 0
        For Each dDate As Date In oDates
            nProgressivo += 1
            If nProgressivo = NEsimo Then
                dDataDaCercare = dDate
                Exit For
            End If
        Next

        Return dDataDaCercare
    End Function
    ''' <summary>
    ''' Same as the Date overload, taking the year as a number.
    ''' </summary>
    Public Function CalcolaNEsimoGiornoNelAnno(nAnno As Long, NEsimo As Long) As Date
        Dim nProgressivo																																				As Long
        Dim dDataDaCercare																																			As Date = Nothing

        Dim dPrimoGiornoDelAnno																																	As Date = CDate("01-01-" & Format(nAnno, "0000"))
        Dim dUltimoGiornoDelAnno																																As Date = CDate("31-12-" & Format(nAnno, "0000"))

        Dim oDates																																						As Collection = CalcolaDatePeriodo(dPrimoGiornoDelAnno, dUltimoGiornoDelAnno)

        nProgressivo = 0
        For Each dDate As Date In oDates
            nProgressivo += 1
            If nProgressivo = NEsimo Then
                dDataDaCercare = dDate
                Exit For
            End If
        Next

        Return dDataDaCercare
    End Function

    Public Function PrimoGiornoDelMese(dData As Date) As Date
        Return CDate("01-" & Format(dData.Month, "00") & "-" & Format(dData.Year, "0000"))
    End Function
    ''' <summary>
    ''' December is handled apart because month + 1 would be 13. Other months take the first of the
    ''' next month minus one day, so February of a leap year ends on the 29th.
    ''' </summary>
    Public Function UltimoGiornoDelMese(dData As Date) As Date
        Dim dUltimogiornoDelMese																																As Date
        If dData.Month = 12 Then
            dUltimogiornoDelMese																																= CDate("31-12-" & Format(dData.Year, "0000"))
        Else
            dUltimogiornoDelMese																																= CDate("01-" & Format(dData.Month + 1, "00") & "-" & Format(dData.Year, "0000"))
            dUltimogiornoDelMese																																= dUltimogiornoDelMese.AddDays(-1)
        End If
        Return dUltimogiornoDelMese
    End Function

    ''' <summary>
    ''' Steps one day at a time until the first match, then by seven, so each later match costs one
    ''' step. Both ends are inclusive, compared as full date and time. Each date is keyed by its
    ''' short date string.
    ''' </summary>
    Public Function CalcolaDatePeriodo(Inizio As Date, Fine As Date) As Collection
        Dim dDate																																								As Date
        Dim oDates																																							As New Collection

        dDate = Inizio
        Do While dDate <= Fine
            If dDate.DayOfWeek = Giorno Then
                oDates.Add(Item:=dDate, Key:=dDate.ToShortDateString)
                dDate = dDate.AddDays(7)
            Else
                dDate = dDate.AddDays(1)
            End If
        Loop

        Return oDates
    End Function

End Class
