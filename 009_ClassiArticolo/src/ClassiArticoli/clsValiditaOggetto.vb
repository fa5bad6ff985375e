' Stores a validity rule for an item as one fixed-width string of digits, tests whether a given
' date-time falls inside it, and describes it in Italian. Every property reads or writes a slice
' of that string through GetSegment and SetSegment, so the string is the only state, and Clone or
' the string constructor carry a whole rule. Valido checks the overall period first. It then
' applies the day filter chosen by ModalitaRangeGiorniSettimana, with ValidFasciaOraria checking
' weekday flags and the hour band, and finally the month flags. GetDescrizione walks the same
' fields in the same order and hands the day and month lists to the GetDesc helpers, while
' ValidAdesso runs Valido on the local clock or on a time read from the database.
Namespace ClassiArticoli

    ''' <summary>
    ''' The definition string is 51 characters long. It holds the start date yyyyMMdd at 0 and the
    ''' end date at 8, then seven weekday flags Monday to Sunday at 16. The day-range mode sits at
    ''' 23 and the weekday-range mode at 24. The three-digit range start is at 25 and the range end
    ''' at 28, followed by twelve month flags January to December at 31. The start time HHmm is at
    ''' 43 and the end time at 47. A flag is on only when it is "1".
    ''' </summary>
    Public Class clsValiditaOggetto

        ''' <summary>
        ''' Chooses what GiorniInizio and GiorniFine count within, stored at offset 23 as "0" for
        ''' Mese or "1" for Anno; the getter maps any character other than "0" to Anno.
        ''' </summary>
        Enum defModRangeGiorni
            Mese
            Anno
        End Enum

        ''' <summary>
        ''' Chooses the day filter Valido applies, stored at offset 24 as "0", "1" or "2" in member
        ''' order: weekday flags only, a numbered day range, or a range of occurrence numbers of the
        ''' weekday (e.g. the 2nd to 3rd Monday).
        ''' </summary>
        Enum defModRangeGiorniSettimana
            AlcuniGiorniSettimana
            Giorni
            GiorniSettimana
        End Enum

        ''' <summary>
        ''' Offsets of each field in the definition string; they match the literal numbers the
        ''' properties pass to GetSegment and SetSegment, so moving a field means changing both.
        ''' PosGiorniSettimana and PosGiorniSettimanaLunedi share 16 because the weekday block
        ''' starts with Monday.
        ''' </summary>
        Enum defPosizioniFlags
            PosInizioPeriodo = 0
            PosFinePeriodo = 8
            PosGiorniSettimana = 16
            PosGiorniSettimanaLunedi = 16
            PosGiorniSettimanaMartedi = 17
            PosGiorniSettimanaMercoledi = 18
            PosGiorniSettimanaGiovedi = 19
            PosGiorniSettimanaVenerdi = 20
            PosGiorniSettimanaSabato = 21
            PosGiorniSettimanaDomenica = 22
            PosFlagRangeGiorniMeseAnno = 23
            PosFlagRangeGiorni = 24
            PosInizioRangeGiorni = 25
            PosFineRangeGiorni = 28
            PosMesiValidi = 31
            PosInizioOre = 43
            PosFineOre = 47
        End Enum

        ''' <summary>
        ''' Default rule, which matches every date: 0001-01-01 to 9999-12-31, all weekdays and
        ''' months flagged, mode Mese with weekday mode AlcuniGiorniSettimana, day range 1 to 366
        ''' and band 00:00 to 23:59. Every clause of GetDescrizione is skipped for it, so it
        ''' describes this default as "Sempre".
        ''' </summary>
        Private cDefinizione As String = Date.MinValue.Year.ToString("0000") + "0101" + Date.MaxValue.Year.ToString("0000") + "123111111110000136611111111111100002359"

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Takes the string as given, with no check on length or content. Getters read fixed
        ''' offsets up to index 50, so a string shorter than 51 characters makes Substring throw,
        ''' and non-digits in numeric fields make Integer.Parse throw.
        ''' </summary>
        Public Sub New(cDefinizioneNew As String)
            Me.cDefinizione = cDefinizioneNew
        End Sub

        ''' <summary>
        ''' Copies only the definition string; because setters replace cDefinizione with a new
        ''' string, later changes to either object never reach the other.
        ''' </summary>
        Public Function Clone() As clsValiditaOggetto
            Return New clsValiditaOggetto(Definizione)
        End Function

        ReadOnly Property Definizione As String
            Get
                Return Me.cDefinizione
            End Get
        End Property

        ''' <summary>
        ''' Returns nLen characters starting at nIndex; every property getter reads through here.
        ''' </summary>
        Private Function GetSegment(nIndex As Integer, nLen As Integer) As String
            Return cDefinizione.Substring(nIndex, nLen)
        End Function

        ''' <summary>
        ''' Overwrites the characters from nIndex with cValue and keeps everything else, so the
        ''' length stays 51 as long as cValue fits its field. Each setter formats to its field's
        ''' fixed width; a wider value, e.g. GiorniInizio 1000 written as "1000", would run into the
        ''' next field.
        ''' </summary>
        Private Sub SetSegment(nIndex As String, cValue As String)
            If nIndex = 0 Then
                ' At index 0 there is no prefix, so the value is placed before the untouched
                ' remainder.
                cDefinizione = cValue + cDefinizione.Substring(cValue.Length)
            Else
                Dim nLen As Integer = cDefinizione.Length
                cDefinizione = cDefinizione.Substring(0, nIndex) + cValue + cDefinizione.Substring(nIndex + cValue.Length)
            End If
        End Sub

        Property InizioPeriodo As Date
            Get
                ' Parses the yyyyMMdd block at offset 0; an impossible date such as month 13 makes
                ' the Date constructor throw.
                Dim nYear As Integer = Integer.Parse(GetSegment(0, 4))
                Dim nMonth As Integer = Integer.Parse(GetSegment(4, 2))
                Dim nDay As Integer = Integer.Parse(GetSegment(6, 2))
                Return New Date(nYear, nMonth, nDay)
            End Get
            Set(value As Date)
                ' Writes only the date part and drops the time of value; e.g. 5 March 2024 becomes
                ' "20240305".
                SetSegment(0, value.Year.ToString("0000") + value.Month.ToString("00") + value.Day.ToString("00"))
            End Set
        End Property

        Property FinePeriodo As Date
            Get
                ' Same eight-digit layout as InizioPeriodo, at offset 8; Valido treats this day as
                ' included.
                Dim nYear As Integer = Integer.Parse(GetSegment(8, 4))
                Dim nMonth As Integer = Integer.Parse(GetSegment(12, 2))
                Dim nDay As Integer = Integer.Parse(GetSegment(14, 2))
                Return New Date(nYear, nMonth, nDay)
            End Get
            Set(value As Date)
                SetSegment(8, value.Year.ToString("0000") + value.Month.ToString("00") + value.Day.ToString("00"))
            End Set
        End Property

        Property ModalitaRangeGiorni As defModRangeGiorni
            Get
                If GetSegment(23, 1) = "0" Then
                    Return defModRangeGiorni.Mese
                Else
                    Return defModRangeGiorni.Anno
                End If
            End Get
            Set(value As defModRangeGiorni)
                ' A value matching neither member leaves the string unchanged.
                If value = defModRangeGiorni.Mese Then SetSegment(23, "0")
                If value = defModRangeGiorni.Anno Then SetSegment(23, "1")
            End Set
        End Property

        Property ModalitaRangeGiorniSettimana As defModRangeGiorniSettimana
            Get
                ' A character other than "0", "1" or "2" falls through every branch, and the
                ' getter then returns the enum's default 0, which is AlcuniGiorniSettimana.
                If GetSegment(24, 1) = "0" Then
                    Return defModRangeGiorniSettimana.AlcuniGiorniSettimana
                ElseIf GetSegment(24, 1) = "1" Then
                    Return defModRangeGiorniSettimana.Giorni
                ElseIf GetSegment(24, 1) = "2" Then
                    Return defModRangeGiorniSettimana.GiorniSettimana
                End If
            End Get
            Set(value As defModRangeGiorniSettimana)
                If value = defModRangeGiorniSettimana.AlcuniGiorniSettimana Then SetSegment(24, "0")
                If value = defModRangeGiorniSettimana.Giorni Then SetSegment(24, "1")
                If value = defModRangeGiorniSettimana.GiorniSettimana Then SetSegment(24, "2")
            End Set
        End Property

        ''' <summary>
        ''' Three-digit range start at offset 25, read as day of month, day of year or weekday
        ''' occurrence number depending on the two modes; the setter pads with zeros, so 5 is stored
        ''' as "005".
        ''' </summary>
        Property GiorniInizio As Integer
            Get
                Return Integer.Parse(GetSegment(25, 3))
            End Get
            Set(value As Integer)
                SetSegment(25, value.ToString("000"))
            End Set
        End Property

        ''' <summary>
        ''' Inclusive upper bound of the same range, at offset 28; the default 366 covers the
        ''' longest year.
        ''' </summary>
        Property GiorniFine As Integer
            Get
                Return Integer.Parse(GetSegment(28, 3))
            End Get
            Set(value As Integer)
                SetSegment(28, value.ToString("000"))
            End Set
        End Property

        Property FasciaOrariaInizio As Date
            Get
                ' Hour and minute of the band start at offset 43, wrapped in the fixed date
                ' 2000-01-01, so callers use only Hour and Minute; the setter likewise ignores the
                ' date and seconds.
                Dim nHour As Integer = Integer.Parse(GetSegment(43, 2))
                Dim nMinute As Integer = Integer.Parse(GetSegment(45, 2))
                Return New Date(2000, 1, 1, nHour, nMinute, 0)
            End Get
            Set(value As Date)
                SetSegment(43, value.Hour.ToString("00") + value.Minute.ToString("00"))
            End Set
        End Property

        Property FasciaOrariaFine As Date
            Get
                ' Band end at offset 47. ValidFasciaOraria treats it as inclusive through second
                ' 59, and an end earlier than the start means the band runs past midnight.
                Dim nHour As Integer = Integer.Parse(GetSegment(47, 2))
                Dim nMinute As Integer = Integer.Parse(GetSegment(49, 2))
                Return New Date(2000, 1, 1, nHour, nMinute, 0)
            End Get
            Set(value As Date)
                SetSegment(47, value.Hour.ToString("00") + value.Minute.ToString("00"))
            End Set
        End Property

        Property Lunedi As Boolean
            Get
                ' Weekday flags sit at 16 (Monday) through 22 (Sunday), one character each; the
                ' setters write "1" or "0" via IIf, whose Object result converts to SetSegment's
                ' String parameter.
                Return GetSegment(16, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(16, IIf(value, "1", "0"))
            End Set
        End Property

        Property Martedi As Boolean
            Get
                Return GetSegment(17, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(17, IIf(value, "1", "0"))
            End Set
        End Property

        Property Mercoledi As Boolean
            Get
                Return GetSegment(18, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(18, IIf(value, "1", "0"))
            End Set
        End Property

        Property Giovedi As Boolean
            Get
                Return GetSegment(19, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(19, IIf(value, "1", "0"))
            End Set
        End Property

        Property Venerdi As Boolean
            Get
                Return GetSegment(20, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(20, IIf(value, "1", "0"))
            End Set
        End Property

        Property Sabato As Boolean
            Get
                Return GetSegment(21, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(21, IIf(value, "1", "0"))
            End Set
        End Property

        Property Domenica As Boolean
            Get
                Return GetSegment(22, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(22, IIf(value, "1", "0"))
            End Set
        End Property
        Property Gennaio As Boolean
            Get
                ' Month flags sit at 31 (January) through 42 (December); Valido reads them
                ' directly at offset 31 + month - 1 rather than through these properties.
                Return GetSegment(31, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(31, IIf(value, "1", "0"))
            End Set
        End Property

        Property Febbraio As Boolean
            Get
                Return GetSegment(32, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(32, IIf(value, "1", "0"))
            End Set
        End Property

        Property Marzo As Boolean
            Get
                Return GetSegment(33, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(33, IIf(value, "1", "0"))
            End Set
        End Property

        Property Aprile As Boolean
            Get
                Return GetSegment(34, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(34, IIf(value, "1", "0"))
            End Set
        End Property

        Property Maggio As Boolean
            Get
                Return GetSegment(35, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(35, IIf(value, "1", "0"))
            End Set
        End Property

        Property Giugno As Boolean
            Get
                Return GetSegment(36, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(36, IIf(value, "1", "0"))
            End Set
        End Property

        Property Luglio As Boolean
            Get
                Return GetSegment(37, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(37, IIf(value, "1", "0"))
            End Set
        End Property

        Property Agosto As Boolean
            Get
                Return GetSegment(38, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(38, IIf(value, "1", "0"))
            End Set
        End Property

        Property Settembre As Boolean
            Get
                Return GetSegment(39, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(39, IIf(value, "1", "0"))
            End Set
        End Property

        Property Ottobre As Boolean
            Get
                Return GetSegment(40, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(40, IIf(value, "1", "0"))
            End Set
        End Property

        Property Novembre As Boolean
            Get
                Return GetSegment(41, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(41, IIf(value, "1", "0"))
            End Set
        End Property

        Property Dicembre As Boolean
            Get
                Return GetSegment(42, 1) = "1"
            End Get
            Set(value As Boolean)
                SetSegment(42, IIf(value, "1", "0"))
            End Set
        End Property


        ''' <summary>
        ''' Appends one clause for each field that differs from its everything-allowed value, in the
        ''' order period, day filter, months, hour band. Each clause starts with a space, which the
        ''' final Trim removes from the first one.
        ''' </summary>
        Function GetDescrizione() As String
            Dim cRet As String = ""

            ' Skipped only when both ends hold the defaults, so a rule narrowed at one end still
            ' prints both dates, in the current culture's long date format.
            If Me.InizioPeriodo <> Date.MinValue.Date OrElse Me.FinePeriodo <> Date.MaxValue.Date Then
                cRet += "Dal " + Me.InizioPeriodo.ToLongDateString + " al " + Me.FinePeriodo.ToLongDateString + "."
            End If

            ' All seven flags set means no weekday restriction, so no clause is added.
            If Me.ModalitaRangeGiorniSettimana = defModRangeGiorniSettimana.AlcuniGiorniSettimana Then
                If Me.GetSegment(16, 7) <> "1111111" Then
                    cRet += " " + GetDescGGSettimanaValidi() + "." ' Alcune volte la settimana
                End If
            ElseIf Me.ModalitaRangeGiorniSettimana = defModRangeGiorniSettimana.Giorni Then
                If Me.ModalitaRangeGiorni = defModRangeGiorni.Mese Then
                    ' The month range counts as full only at exactly 1 to 31; 1 to 30 still prints
                    ' " Dal 1° giorno al 30° giorno del mese."
                    If Not (Me.GiorniInizio = 1 And Me.GiorniFine = 31) Then ' Se non tutti i giorni
                        cRet += " Dal " + Me.GiorniInizio.ToString.Trim + "° giorno al " + Me.GiorniFine.ToString.Trim + "° giorno del mese." ' Dal giorno numero
                    End If
                ElseIf Me.ModalitaRangeGiorni = defModRangeGiorni.Anno Then
                    ' Both 365 and 366 count as the whole year.
                    If Not (Me.GiorniInizio = 1 And (Me.GiorniFine = 365 Or Me.GiorniFine = 366)) Then ' Se non tutti i giorni
                        cRet += " Dal " + Me.GiorniInizio.ToString.Trim + "° giorno al " + Me.GiorniFine.ToString.Trim + "° giorno dell'anno." ' Dal giorno numero
                    End If
                End If
                ' In Giorni mode Valido still applies the weekday flags through ValidFasciaOraria,
                ' so they are described here as well.
                If Me.GetSegment(16, 7) <> "1111111" Then
                    cRet += " " + GetDescGGSettimanaValidi() + "." ' Alcune volte la settimana
                End If
            ElseIf Me.ModalitaRangeGiorniSettimana = defModRangeGiorniSettimana.GiorniSettimana Then
                If Me.ModalitaRangeGiorni = defModRangeGiorni.Mese Then
                    If Not (Me.GiorniInizio = 1 And Me.GiorniFine = 31) Then ' Se non tutti i giorni
                        ' Example: range 2 to 3 with only Monday flagged gives " Dal 2° Lunedi al
                        ' 3° Lunedi del mese."; GetDescGGSettimanaValidi drops "Solo" and "Fine
                        ' settimana" in this mode so the bare name can follow the ordinal.
                        cRet += " Dal " + Me.GiorniInizio.ToString.Trim + "° " + GetDescGGSettimanaValidi() + " al " + Me.GiorniFine.ToString.Trim + "° " + GetDescGGSettimanaValidi() + " del mese." ' Dal giorno numero
                    ElseIf Me.GetSegment(16, 7) <> "1111111" Then
                        ' With the full range, only the weekday list remains to describe.
                        cRet += " Solo " + GetDescGGSettimanaValidi() + "."
                    End If
                ElseIf Me.ModalitaRangeGiorni = defModRangeGiorni.Anno Then
                    If Not (Me.GiorniInizio = 1 And (Me.GiorniFine = 365 Or Me.GiorniFine = 366)) Then ' Se non tutti i giorni
                        cRet += " Dal " + Me.GiorniInizio.ToString.Trim + "° " + GetDescGGSettimanaValidi() + " al " + Me.GiorniFine.ToString.Trim + "° " + GetDescGGSettimanaValidi() + " dell'anno." ' Dal giorno numero
                    ElseIf Me.GetSegment(16, 7) <> "1111111" Then
                        cRet += " Solo " + GetDescGGSettimanaValidi() + "."
                    End If
                End If
            End If

            ' The twelve month flags are compared as one block; any month left unset adds the
            ' month clause.
            If Me.GetSegment(31, 12) <> "111111111111" Then
                cRet += " " + GetDescMMValidi() + "." ' Solo in...
            End If

            ' The band counts as the whole day when it starts at 00:00 or 00:01 and ends at 23:59;
            ' any other band is described.
            If Not (FasciaOrariaInizio.Hour = 0 AndAlso FasciaOrariaInizio.Minute <= 1 AndAlso FasciaOrariaFine.Hour = 23 And FasciaOrariaFine.Minute = 59) Then
                ' An end not earlier than the start is a same-day band; otherwise the text says
                ' the band ends the following day, e.g. 22:00-06:00.
                If Me.FasciaOrariaFine.Hour > Me.FasciaOrariaInizio.Hour OrElse (Me.FasciaOrariaFine.Hour = Me.FasciaOrariaInizio.Hour AndAlso Me.FasciaOrariaFine.Minute >= Me.FasciaOrariaInizio.Minute) Then
                    ' Example: 08:30 to 17:00 gives "Nella fascia oraria 08.30-17.00", with a dot
                    ' between hour and minute.
                    cRet += " " + "Nella fascia oraria " + FasciaOrariaInizio.Hour.ToString("00") + "." + FasciaOrariaInizio.Minute.ToString("00") + "-" + FasciaOrariaFine.Hour.ToString("00") + "." + FasciaOrariaFine.Minute.ToString("00")
                Else
                    ' Example: 20:30 to 02:15 gives "Dalle ore 20.30 alle ore 02.15 del giorno
                    ' seguente."
                    cRet += " " + "Dalle ore " + FasciaOrariaInizio.Hour.ToString("00") + "." + FasciaOrariaInizio.Minute.ToString("00") + " alle ore " + FasciaOrariaFine.Hour.ToString("00") + "." + FasciaOrariaFine.Minute.ToString("00") + " del giorno seguente."
                End If
            End If

            cRet = cRet.Trim

            ' An empty text means every field was unrestricted.
            If cRet = "" Then cRet = "Sempre"

            Return cRet
        End Function

        ''' <summary>
        ''' Each flagged day is appended with a leading comma and counted, in Monday-to-Sunday
        ''' order. The two booleans record whether any Monday-Friday day or any weekend day was
        ''' seen, and the special wordings below depend on them.
        ''' </summary>
        Function GetDescGGSettimanaValidi() As String
            Dim cRet As String = ""
            Dim nCount As Integer = 0
            Dim bHasDayPrior5 As Boolean = False
            Dim bHasDaySabDom As Boolean = False

            If Lunedi Then
                bHasDayPrior5 = True
                cRet += ",Lunedi"
                nCount += 1
            End If
            If Martedi Then
                bHasDayPrior5 = True
                cRet += ",Martedi"
                nCount += 1
            End If
            If Mercoledi Then
                bHasDayPrior5 = True
                cRet += ",Mercoledi"
                nCount += 1
            End If
            If Giovedi Then
                bHasDayPrior5 = True
                cRet += ",Giovedi"
                nCount += 1
            End If
            If Venerdi Then
                bHasDayPrior5 = True
                cRet += ",Venerdi"
                nCount += 1
            End If
            If Sabato Then
                bHasDaySabDom = True
                cRet += ",Sabato"
                nCount += 1
            End If
            If Domenica Then
                bHasDaySabDom = True
                cRet += ",Domenica"
                nCount += 1
            End If


            If nCount = 7 Then
                cRet = "Tutti i giorni della settimana"
            ElseIf bHasDaySabDom AndAlso Not bHasDayPrior5 AndAlso Me.ModalitaRangeGiorniSettimana <> defModRangeGiorniSettimana.GiorniSettimana Then
                cRet = "Fine settimana"
            Else
                ' Drops the leading comma. With no day flagged the text is empty and Substring(1)
                ' raises ArgumentOutOfRangeException, so at least one flag is needed to get here.
                cRet = cRet.Substring(1)
                Dim cSplit() As String
                Dim cToken As String = ""
                Dim nTkIndex As Integer = 0

                If nCount = 1 AndAlso Me.ModalitaRangeGiorniSettimana <> defModRangeGiorniSettimana.GiorniSettimana Then
                    cRet = "Solo " + cRet
                ElseIf nCount >= 5 AndAlso Me.ModalitaRangeGiorniSettimana <> defModRangeGiorniSettimana.GiorniSettimana Then
                    cRet = GetDescGGSettimanaNonValidi()
                Else
                    ' Joins with ", " and puts " e " before the last name, so
                    ' "Lunedi,Mercoledi,Venerdi" becomes "Lunedi, Mercoledi e Venerdi"; a single
                    ' token is returned unchanged.
                    cSplit = cRet.Split(",")
                    cRet = ""
                    For Each cToken In cSplit
                        nTkIndex += 1
                        If nTkIndex = 1 Then
                            cRet = cToken
                        ElseIf nTkIndex > 1 AndAlso nTkIndex < cSplit.Length Then
                            cRet += ", " + cToken
                        ElseIf nTkIndex = cSplit.Length Then
                            cRet += " e " + cToken
                        End If
                    Next
                End If
            End If

            Return cRet
        End Function

        ''' <summary>
        ''' Mirrors GetDescGGSettimanaValidi over the unflagged days, with a "Tranne" prefix.
        ''' GetDescGGSettimanaValidi calls it when five or six days are flagged, which leaves one or
        ''' two days here.
        ''' </summary>
        Function GetDescGGSettimanaNonValidi() As String
            Dim cRet As String = ""
            Dim nCount As Integer = 0
            Dim bHasDayPrior5 As Boolean = False
            Dim bHasDaySabDom As Boolean = False

            If Not Lunedi Then
                bHasDayPrior5 = True
                cRet += ",Lunedi"
                nCount += 1
            End If
            If Not Martedi Then
                bHasDayPrior5 = True
                cRet += ",Martedi"
                nCount += 1
            End If
            If Not Mercoledi Then
                bHasDayPrior5 = True
                cRet += ",Mercoledi"
                nCount += 1
            End If
            If Not Giovedi Then
                bHasDayPrior5 = True
                cRet += ",Giovedi"
                nCount += 1
            End If
            If Not Venerdi Then
                bHasDayPrior5 = True
                cRet += ",Venerdi"
                nCount += 1
            End If
            If Not Sabato Then
                bHasDaySabDom = True
                cRet += ",Sabato"
                nCount += 1
            End If
            If Not Domenica Then
                bHasDaySabDom = True
                cRet += ",Domenica"
                nCount += 1
            End If


            If nCount = 7 Then
                cRet = "Nessun giorno della settimana"
            ElseIf bHasDaySabDom AndAlso Not bHasDayPrior5 AndAlso Me.ModalitaRangeGiorniSettimana <> defModRangeGiorniSettimana.GiorniSettimana Then
                cRet = "Tranne nel fine settimana"
            Else
                ' With every day flagged nothing was collected and Substring(1) throws; the call
                ' from GetDescGGSettimanaValidi always leaves one or two unflagged days.
                cRet = cRet.Substring(1)
                Dim cSplit() As String
                Dim cToken As String = ""
                Dim nTkIndex As Integer = 0

                If nCount = 1 AndAlso Me.ModalitaRangeGiorniSettimana <> defModRangeGiorniSettimana.GiorniSettimana Then
                    cRet = "Tranne " + cRet
                Else
                    ' Example: Wednesday and Sunday unflagged gives "Tranne Mercoledi e Domenica".
                    cSplit = cRet.Split(",")
                    cRet = ""
                    For Each cToken In cSplit
                        nTkIndex += 1
                        If nTkIndex = 1 Then
                            cRet = "Tranne " + cToken
                        ElseIf nTkIndex > 1 AndAlso nTkIndex < cSplit.Length Then
                            cRet += ", " + cToken
                        ElseIf nTkIndex = cSplit.Length Then
                            cRet += " e " + cToken
                        End If
                    Next
                End If
            End If

            Return cRet
        End Function

        ''' <summary>
        ''' Lists flagged months January to December, using the same leading-comma collection and
        ''' split-and-join wording as the weekday helpers.
        ''' </summary>
        Function GetDescMMValidi() As String
            Dim cRet As String = ""
            Dim nCount As Integer = 0

            If Gennaio Then
                cRet += ",Gennaio"
                nCount += 1
            End If
            If Febbraio Then
                cRet += ",Febbraio"
                nCount += 1
            End If
            If Marzo Then
                cRet += ",Marzo"
                nCount += 1
            End If
            If Aprile Then
                cRet += ",Aprile"
                nCount += 1
            End If
            If Maggio Then
                cRet += ",Maggio"
                nCount += 1
            End If
            If Giugno Then
                cRet += ",Giugno"
                nCount += 1
            End If
            If Luglio Then
                cRet += ",Luglio"
                nCount += 1
            End If
            If Agosto Then
                cRet += ",Agosto"
                nCount += 1
            End If
            If Settembre Then
                cRet += ",Settembre"
                nCount += 1
            End If
            If Ottobre Then
                cRet += ",Ottobre"
                nCount += 1
            End If
            If Novembre Then
                cRet += ",Novembre"
                nCount += 1
            End If
            If Dicembre Then
                cRet += ",Dicembre"
                nCount += 1
            End If


            If nCount = 12 Then
                cRet = "Tutti i mesi dell'anno"
            Else
                ' Drops the leading comma. With no month flagged this throws as in the weekday
                ' version, and GetDescrizione calls here whenever the block is not all ones,
                ' including all zeros.
                cRet = cRet.Substring(1)
                Dim cSplit() As String
                Dim cToken As String = ""
                Dim nTkIndex As Integer = 0

                ' One month gives "Solo a Marzo". Nine to eleven months switch to naming the
                ' excluded ones, so all but August gives "Tranne a Agosto".
                If nCount = 1 Then
                    cRet = "Solo a " + cRet
                ElseIf nCount >= 9 Then
                    cRet = GetDescMMNonValidi()
                Else
                    ' Two to eight months, e.g. January, March and May, give "Nei mesi di Gennaio,
                    ' Marzo e Maggio".
                    cSplit = cRet.Split(",")
                    cRet = ""
                    For Each cToken In cSplit
                        nTkIndex += 1
                        If nTkIndex = 1 Then
                            cRet = "Nei mesi di " + cToken
                        ElseIf nTkIndex > 1 AndAlso nTkIndex < cSplit.Length Then
                            cRet += ", " + cToken
                        ElseIf nTkIndex = cSplit.Length Then
                            cRet += " e " + cToken
                        End If
                    Next
                End If
            End If

            Return cRet
        End Function

        ''' <summary>
        ''' Lists the unflagged months; reached from GetDescMMValidi with one to three months
        ''' excluded.
        ''' </summary>
        Function GetDescMMNonValidi() As String
            Dim cRet As String = ""
            Dim nCount As Integer = 0

            If Not Gennaio Then
                cRet += ",Gennaio"
                nCount += 1
            End If
            If Not Febbraio Then
                cRet += ",Febbraio"
                nCount += 1
            End If
            If Not Marzo Then
                cRet += ",Marzo"
                nCount += 1
            End If
            If Not Aprile Then
                cRet += ",Aprile"
                nCount += 1
            End If
            If Not Maggio Then
                cRet += ",Maggio"
                nCount += 1
            End If
            If Not Giugno Then
                cRet += ",Giugno"
                nCount += 1
            End If
            If Not Luglio Then
                cRet += ",Luglio"
                nCount += 1
            End If
            If Not Agosto Then
                cRet += ",Agosto"
                nCount += 1
            End If
            If Not Settembre Then
                cRet += ",Settembre"
                nCount += 1
            End If
            If Not Ottobre Then
                cRet += ",Ottobre"
                nCount += 1
            End If
            If Not Novembre Then
                cRet += ",Novembre"
                nCount += 1
            End If
            If Not Dicembre Then
                cRet += ",Dicembre"
                nCount += 1
            End If


            If nCount = 12 Then
                cRet = "Nessun mese dell'anno"
            Else
                cRet = cRet.Substring(1)
                Dim cSplit() As String
                Dim cToken As String = ""
                Dim nTkIndex As Integer = 0

                If nCount = 1 Then
                    cRet = "Tranne a " + cRet
                Else
                    ' Example: June and July unflagged gives "Trannei nei mesi di Giugno e
                    ' Luglio".
                    cSplit = cRet.Split(",")
                    cRet = ""
                    For Each cToken In cSplit
                        nTkIndex += 1
                        If nTkIndex = 1 Then
                            cRet = "Trannei nei mesi di " + cToken
                        ElseIf nTkIndex > 1 AndAlso nTkIndex < cSplit.Length Then
                            cRet += ", " + cToken
                        ElseIf nTkIndex = cSplit.Length Then
                            cRet += " e " + cToken
                        End If
                    Next
                End If
            End If

            Return cRet
        End Function

        ''' <summary>
        ''' Checks run in order, and each later one can only narrow the result. The period is tested
        ''' by date alone with both ends inclusive. Next comes the day filter chosen by
        ''' ModalitaRangeGiorniSettimana, which also applies weekday flags and the hour band via
        ''' ValidFasciaOraria. The month flags come last.
        ''' </summary>
        Function Valido(dDataOra As Date) As Boolean
            Dim bRet As Boolean = False

            If dDataOra.Date >= Me.InizioPeriodo.Date AndAlso dDataOra.Date <= Me.FinePeriodo.Date Then
                If Me.ModalitaRangeGiorniSettimana = defModRangeGiorniSettimana.AlcuniGiorniSettimana Then
                    ' Weekday flags and the hour band only; GiorniInizio and GiorniFine are not
                    ' consulted.
                    bRet = ValidFasciaOraria(dDataOra)
                ElseIf Me.ModalitaRangeGiorniSettimana = defModRangeGiorniSettimana.Giorni Then
                    If Me.ModalitaRangeGiorni = defModRangeGiorni.Mese Then
                        ' Inclusive day-of-month test: a range of 10 to 20 accepts the 15th of any
                        ' month, and an end of 31 also covers shorter months.
                        If dDataOra.Day >= Me.GiorniInizio AndAlso dDataOra.Day <= Me.GiorniFine Then bRet = ValidFasciaOraria(dDataOra)
                    ElseIf Me.ModalitaRangeGiorni = defModRangeGiorni.Anno Then
                        ' DayOfYear starts at 1 on 1 January, so 1 February is day 32 and 31
                        ' December is day 366 in leap years.
                        If dDataOra.DayOfYear >= Me.GiorniInizio AndAlso dDataOra.DayOfYear <= Me.GiorniFine Then bRet = ValidFasciaOraria(dDataOra)
                    End If
                ElseIf Me.ModalitaRangeGiorniSettimana = defModRangeGiorniSettimana.GiorniSettimana Then
                    ' The band and weekday flags are checked first; the ordinal count runs only if
                    ' they pass.
                    bRet = ValidFasciaOraria(dDataOra)
                    If bRet Then
                        If Me.ModalitaRangeGiorni = defModRangeGiorni.Mese Then
                            ' Counts how many times this weekday occurs from the 1st up to and
                            ' including dDataOra's date. The loop dates sit at midnight, so the
                            ' current day always counts. Example: Tuesday 12 March 2024 is the 2nd
                            ' Tuesday (5th, 12th), so it passes a range of 2 to 3.
                            Dim dCounterDay As Date = New Date(dDataOra.Year, dDataOra.Month, 1)
                            Dim nCounterDayWeek As Integer = 0
                            While dCounterDay <= dDataOra
                                If dCounterDay.DayOfWeek = dDataOra.DayOfWeek Then
                                    nCounterDayWeek += 1
                                End If
                                dCounterDay = dCounterDay.AddDays(1)
                            End While
                            bRet = nCounterDayWeek >= Me.GiorniInizio AndAlso nCounterDayWeek <= Me.GiorniFine
                        ElseIf Me.ModalitaRangeGiorni = defModRangeGiorni.Anno Then
                            ' Same count starting from 1 January, giving the weekday's occurrence
                            ' number in the year, at most 53; the loop steps one day at a time, so
                            ' a late-December date takes about 365 iterations.
                            Dim dCounterDay As Date = New Date(dDataOra.Year, 1, 1)
                            Dim nCounterDayWeek As Integer = 0
                            While dCounterDay <= dDataOra
                                If dCounterDay.DayOfWeek = dDataOra.DayOfWeek Then
                                    nCounterDayWeek += 1
                                End If
                                dCounterDay = dCounterDay.AddDays(1)
                            End While
                            bRet = nCounterDayWeek >= Me.GiorniInizio AndAlso nCounterDayWeek <= Me.GiorniFine
                        End If
                    End If
                End If

                If bRet Then ' Verifica "Mesi non validi"
                    If Me.GetSegment(31, 12) <> "111111111111" Then ' Se non sono validi tutti i mesi
                        ' Reads the flag for the date's own month: offset 31 for January through
                        ' 42 for December.
                        bRet = Me.GetSegment(31 + (dDataOra.Month - 1), 1) = "1"
                    End If
                End If
            End If

            Return bRet
        End Function

        ''' <summary>
        ''' Checks the hour band together with the weekday flags for dDataOra's weekday. The band
        ''' start gets second 0 and the end second 59 on dDataOra's own date, so an end of 17:00
        ''' accepts 17:00:59.000 but not 17:00:59.500.
        ''' </summary>
        Function ValidFasciaOraria(dDataOra As Date) As Boolean
            Dim bRet As Boolean = False
            Dim bInizioSeraFine = False
            Dim dInizioFasciaOraria As New Date(dDataOra.Year, dDataOra.Month, dDataOra.Day, Me.FasciaOrariaInizio.Hour, Me.FasciaOrariaInizio.Minute, 0)
            Dim dFineFasciaOraria As New Date(dDataOra.Year, dDataOra.Month, dDataOra.Day, Me.FasciaOrariaFine.Hour, Me.FasciaOrariaFine.Minute, 59)

            ' The band crosses midnight only when the end is strictly earlier than the start;
            ' equal start and end make a one-minute band within the same day.
            If Me.FasciaOrariaFine.Hour < Me.FasciaOrariaInizio.Hour OrElse (Me.FasciaOrariaFine.Hour = Me.FasciaOrariaInizio.Hour AndAlso Me.FasciaOrariaFine.Minute < Me.FasciaOrariaInizio.Minute) Then
                bInizioSeraFine = True
            End If
            'Tutti i giorni e tutti i mesi possono essere tutti nel range da Inizio a Fine
            'Ma con orari
            'Es: lunedi 7.00 alle 23.59
            'Es: gennaio 7.00 alle 23.59
            If dDataOra.DayOfWeek = DayOfWeek.Monday Then
                ' The band crosses midnight. When the previous day is flagged and this one is not,
                ' only the morning tail up to the band end counts. When this day is flagged, times
                ' from the band start onward count, and the morning tail too when the previous day
                ' is flagged. With neither flagged the result stays
                ' False. The same shape repeats below, each day looking back at the one before it,
                ' Monday at Sunday.
                If bInizioSeraFine Then
                    ' Example with band 22:00-06:00 and only Monday flagged: Monday 23:00 passes
                    ' on the start test, and Monday 03:00 fails because Sunday is off. Tuesday
                    ' 03:00 passes through the Tuesday branch's first case. Tuesday 23:00 fails
                    ' there, since that case only accepts the morning tail.
                    If Me.Domenica AndAlso Not Me.Lunedi Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Lunedi Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Domenica AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    ' For a same-day band, both the day's own flag and the closed start-end
                    ' interval are required.
                    bRet = Me.Lunedi AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            ElseIf dDataOra.DayOfWeek = DayOfWeek.Tuesday Then
                If bInizioSeraFine Then
                    If Me.Lunedi AndAlso Not Me.Martedi Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Martedi Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Lunedi AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    bRet = Me.Martedi AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            ElseIf dDataOra.DayOfWeek = DayOfWeek.Wednesday Then
                If bInizioSeraFine Then
                    If Me.Martedi AndAlso Not Me.Mercoledi Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Mercoledi Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Martedi AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    bRet = Me.Mercoledi AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            ElseIf dDataOra.DayOfWeek = DayOfWeek.Thursday Then
                If bInizioSeraFine Then
                    If Me.Mercoledi AndAlso Not Me.Giovedi Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Giovedi Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Mercoledi AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    bRet = Me.Giovedi AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            ElseIf dDataOra.DayOfWeek = DayOfWeek.Friday Then
                If bInizioSeraFine Then
                    If Me.Giovedi AndAlso Not Me.Venerdi Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Venerdi Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Giovedi AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    bRet = Me.Venerdi AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            ElseIf dDataOra.DayOfWeek = DayOfWeek.Saturday Then
                If bInizioSeraFine Then
                    If Me.Venerdi AndAlso Not Me.Sabato Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Sabato Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Venerdi AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    bRet = Me.Sabato AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            ElseIf dDataOra.DayOfWeek = DayOfWeek.Sunday Then
                If bInizioSeraFine Then
                    If Me.Sabato AndAlso Not Me.Domenica Then
                        bRet = dDataOra <= dFineFasciaOraria
                    ElseIf Me.Domenica Then
                        bRet = dDataOra >= dInizioFasciaOraria OrElse (Me.Sabato AndAlso dDataOra <= dFineFasciaOraria)
                    End If
                Else
                    bRet = Me.Domenica AndAlso (dDataOra >= dInizioFasciaOraria AndAlso dDataOra <= dFineFasciaOraria)
                End If
            End If

            Return bRet
        End Function

        Function ValidAdesso() As Boolean
            ' Uses the local machine clock.
            Return Me.Valido(Date.Now)
        End Function

        ''' <summary>
        ''' Asks the database for its current date-time with "sysdate from dual" and tests that, so
        ''' the check follows the server clock. With no row, a null value or any exception, it falls
        ''' back to the local clock through ValidAdesso().
        ''' </summary>
        Function ValidAdesso(Connection As Priradex.Data.IConnection) As Boolean
            Dim bRet As Boolean = False

            Try
                Dim cSql As String
                Dim oLctData As Priradex.Data.IRecordSet

                cSql = "select sysdate as data_ora from dual"
                oLctData = Connection.ExecuteQuery(cSql)
                If Not oLctData.EOF AndAlso Not oLctData.Fields("data_ora").IsNull Then
                    bRet = Me.Valido(oLctData.Fields("data_ora").Value)
                Else
                    bRet = Me.ValidAdesso
                End If
                oLctData.Close()

            Catch ex As Exception
                bRet = Me.ValidAdesso
            End Try

            Return bRet
        End Function

    End Class

End Namespace
