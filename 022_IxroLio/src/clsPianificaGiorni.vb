' Describes a recurring schedule of days and turns it into Italian text, concrete dates and
' date-times, and rows in two database tables. The schedule is made of a date period, weekdays
' with optional ordinal positions, months, days of the month and an hour plan. The filter
' collections are filled through the Add methods or by LoadPianificazione. GetGiorni applies them
' to a date range, GetGiorniOrari adds each hour band's start time to those dates, and GetToday
' and GetNow narrow that to the current day and to the bands reported as running.
' LoadPianificazione and SavePianificazione share a fixed-width string encoding in which an 'X' at
' position n marks item n, and both first call CheckTablesPianificazione, which creates the tables
' and the id sequence when they are missing.
Imports Priradex.Data
Public Class clsPianificaGiorni

  ''' <summary>
  ''' Weekday entries of type clsGiornoSettimana, each keyed by its Giorno.ToString. When the
  ''' schedule is described or saved, the first entry's TipoEnnesimo and Ennesimi stand for every
  ''' weekday.
  ''' </summary>
  Private oGiorniSettimana As New Collection
  ''' <summary>
  ''' Month numbers, each stored with its own decimal string as key, so Contains("3") tests for
  ''' March; an empty collection means every month.
  ''' </summary>
  Private oMesi As New Collection
  ''' <summary>
  ''' Days of the month, keyed the same way as oMesi; an empty collection means every day.
  ''' </summary>
  Private oGiorniMese As New Collection
  ''' <summary>
  ''' Hour bands. While this is Nothing, GetGiorniOrari and GetNow return empty collections and the
  ''' text reads 'Tutto il giorno'.
  ''' </summary>
  Private oPianificazioneOraria As clsPianificazioneOraria
  ''' <summary>
  ''' Nothing here is the default Date, which the class treats as an unset bound of the period.
  ''' </summary>
  Private dInizio As Date = Nothing
  Private dFine As Date = Nothing
  ''' <summary>
  ''' Filled by LoadPianificazione. SavePianificazione works on its ByRef argument and leaves this
  ''' field unchanged.
  ''' </summary>
  Private nIdPianifica As Long = 0

  ' ***************************************************************
  '  Constructor: clsPianificaGiorni
  ' ***************************************************************
  Public Sub New()
    Inizio = Nothing
    Fine = Nothing
    Mesi.Clear()
    GiorniSettimana.Clear()
    PianificazioneOraria = Nothing
  End Sub
  Public Sub New(ByVal Inizio As Date)
    Me.Inizio = Inizio
    Fine = Nothing
    Mesi.Clear()
    GiorniSettimana.Clear()
    PianificazioneOraria = Nothing
  End Sub
  Public Sub New(ByVal Inizio As Date, ByVal Fine As Date)
    Me.Inizio = Inizio
    Me.Fine = Fine
    Mesi.Clear()
    GiorniSettimana.Clear()
    PianificazioneOraria = Nothing
  End Sub

  ' ***************************************************************
  '  Property: Text
  '   Text of Planning
  ' ***************************************************************
  Public ReadOnly Property Text() As String
    Get
      Dim Retval As String = ""
      ' The parts always appear in this order: period, weekdays, months, days of the month, hours.
      Retval = GetDescOnlyPERIODO()
      Retval &= " " & GetDescOnlySETTIMANA()
      Retval &= " " & GetDescOnlyMESI()
      Retval &= " " & GetDescOnlyGIORNI_MESE()
      Retval &= " " & GetDescOnlyFasce()
      Retval = Retval.Trim
      ' Each Replace pass only shortens runs of spaces, so a run of four needs two passes. The
      ' loop repeats until no double space is left, which also absorbs the separators added around
      ' empty parts.
      Do While Retval.Contains("  ")
        Retval = Retval.Replace("  ", " ")
      Loop
      Text = Retval
    End Get
  End Property

  ' ***************************************************************
  '  Function: GetDescOnlyPERIODO
  '   Text of Planning only we Period
  ' ***************************************************************
  Public Function GetDescOnlyPERIODO() As String
    Dim Retval As String = ""
    ' The end date is printed only when a start date is set; an end date on its own adds nothing
    ' to the text.
    If Inizio <> Nothing Then
      Retval &= " Dal " & Inizio.ToLongDateString
      If Fine <> Nothing Then
        Retval &= " Al " & Fine.ToLongDateString
      End If
    End If
    GetDescOnlyPERIODO = Retval
  End Function

  ' ***************************************************************
  '  Function: GetDescOnlySETTIMANA
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Public Function GetDescOnlySETTIMANA() As String
    Dim Retval As String = ""
    Dim Giorni As String = ""
    Dim TempRetval As String = ""
    ' With no weekdays the sentence is 'Tutti i giorni della settimana.', built by
    ' GetDescGiorniSettimana.
    If GiorniSettimana.Count = 0 Then
      TempRetval &= " " & GetDescGiorniSettimana() & "."
    Else
      ' Only the first entry's ordinal type and ordinals are read. Example: NelMese with Ennesimi
      ' {1,3} on Monday alone gives 'il 1° e il 3° Lunedi del mese.'
      Select Case CType(GiorniSettimana.Item(1), clsGiornoSettimana).TipoEnnesimo
        Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
          TempRetval &= " " & GetDescGiorniSettimana() & "."
        Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese
          Retval = GetRangeDescrFromNumbers(CType(GiorniSettimana.Item(1), clsGiornoSettimana).Ennesimi, "")
          Giorni = GetDescGiorniSettimana()
          ' An empty ordinal list is worded as the full range of weekday occurrences in a month.
          If Retval.Trim = "" Then Retval = "dal 1° al 5°"
          ' With all seven days the wording becomes '... di Tutti i giorni della settimana del
          ' mese.'; the extra space this produces is collapsed later by Text.
          If GiorniSettimana.Count = 7 Then
            TempRetval &= " " & Retval & " di " & Giorni & " del mese."
          Else
            TempRetval &= " " & Retval & " " & Giorni & " del mese."
          End If
        Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.NellAnno
          Retval = GetRangeDescrFromNumbers(CType(GiorniSettimana.Item(1), clsGiornoSettimana).Ennesimi, "")
          Giorni = GetDescGiorniSettimana()
          If Retval.Trim = "" Then Retval = "dal 1° al 53°esimo nell'anno."
          If GiorniSettimana.Count = 7 Then
            TempRetval &= " " & Retval & " di " & Giorni & " dell'anno."
          Else
            TempRetval &= " " & Retval & " " & Giorni & " dell'anno."
          End If
      End Select
    End If
    TempRetval = TempRetval.Trim

    GetDescOnlySETTIMANA = TempRetval
  End Function

  ' ***************************************************************
  '  Function: GetDescOnlyMESI
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Public Function GetDescOnlyMESI() As String
    Dim TempRetval As String = ""

    ' Zero months and twelve months are both worded as every month, without the 'Nei mesi di:'
    ' prefix.
    If Mesi.Count = 0 Or Mesi.Count = 12 Then
      TempRetval &= " " & GetDescMesi() & "."
    Else
      TempRetval &= " Nei mesi di: " & GetDescMesi() & "."
    End If
    TempRetval = TempRetval.Trim
    GetDescOnlyMESI = TempRetval
  End Function

  ' ***************************************************************
  '  Function: GetDescOnlyGIORNI_MESE
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Public Function GetDescOnlyGIORNI_MESE() As String
    Dim Retval As String = ""
    ' Between 1 and 30 days are listed as ranges, while none or all 31 are worded as the whole
    ' month. Example: days {1,2,3,15} give 'dal 1° giorno al 3° giorno e il 15° esimo giorno del
    ' mese.' The leading space is trimmed by Text.
    If GiorniMese.Count > 0 And GiorniMese.Count < 31 Then
      Retval &= " " & GetRangeDescrFromNumbers(GiorniMese, "giorno") & " del mese."
    Else
      Retval &= " (Dal primo all'ultimo giorno del mese)."
    End If
    GetDescOnlyGIORNI_MESE = Retval
  End Function

  ' ***************************************************************
  '  Function: GetDescOnlyFasce
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Public Function GetDescOnlyFasce() As String
    Dim Retval As String = ""
    ' The same test is made inside GetDescOrari, so GetDescOrari's 'A tutte le ore' branch is not
    ' reached through this method.
    If PianificazioneOraria Is Nothing Then
      Retval = "Tutto il giorno"
    Else
      Retval = GetDescOrari()
    End If
    GetDescOnlyFasce = Retval
  End Function

  ' ***************************************************************
  '  Function: GetDescGiorniSettimana
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Private Function GetDescGiorniSettimana() As String
    Dim Retval As String = ""
    ' Seven entries or none both mean every weekday. Otherwise the names always follow
    ' Monday-to-Sunday order, whatever order the entries were added in.
    If GiorniSettimana.Count = 7 Or GiorniSettimana.Count = 0 Then
      Retval &= " Tutti i giorni della settimana"
    Else

      ' da giorni della settimana
      If GiorniSettimana.Contains(DayOfWeek.Monday.ToString) Then Retval &= ", Lunedi"
      If GiorniSettimana.Contains(DayOfWeek.Tuesday.ToString) Then Retval &= ", Martedi"
      If GiorniSettimana.Contains(DayOfWeek.Wednesday.ToString) Then Retval &= ", Mercoledi"
      If GiorniSettimana.Contains(DayOfWeek.Thursday.ToString) Then Retval &= ", Giovedi"
      If GiorniSettimana.Contains(DayOfWeek.Friday.ToString) Then Retval &= ", Venerdi"
      If GiorniSettimana.Contains(DayOfWeek.Saturday.ToString) Then Retval &= ", Sabato"
      If GiorniSettimana.Contains(DayOfWeek.Sunday.ToString) Then Retval &= ", Domenica"
      ' Each name was appended with a leading ', ', so the first separator is cut off here. The
      ' lookups above use DayOfWeek names as keys and find an entry only when its Giorno.ToString
      ' gives that name.
      If Not Retval.Trim = "" And Retval.StartsWith(", ") Then Retval = Retval.Substring(2).Trim

      ' sostituisce la LAST VIRGOLA CON UNA " E "
      If Not Retval.Trim = "" And Retval.Contains(", ") Then
        ' Only the tail from the last ', ' goes through Replace, and that tail holds just that one
        ' separator. So 'Lunedi, Martedi, Venerdi' becomes 'Lunedi, Martedi e Venerdi'.
        Retval = Retval.Substring(0, Retval.LastIndexOf(", ")) & Retval.Substring(Retval.LastIndexOf(", ")).Replace(", ", " e ")
      End If
    End If
    GetDescGiorniSettimana = Retval
  End Function

  ' ***************************************************************
  '  Function: GetDescMesi
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Private Function GetDescMesi() As String
    Dim Retval As String = ""
    If Mesi.Count = 0 Or Mesi.Count = 12 Then
      Retval = "Di tutti i mesi"
    Else
      ' da Mesi
      If Mesi.Contains(CLng(1).ToString) Then Retval &= ", Gennaio"
      If Mesi.Contains(CLng(2).ToString) Then Retval &= ", Febbraio"
      If Mesi.Contains(CLng(3).ToString) Then Retval &= ", Marzo"
      If Mesi.Contains(CLng(4).ToString) Then Retval &= ", Aprile"
      If Mesi.Contains(CLng(5).ToString) Then Retval &= ", Maggio"
      If Mesi.Contains(CLng(6).ToString) Then Retval &= ", Giugno"
      If Mesi.Contains(CLng(7).ToString) Then Retval &= ", Luglio"
      If Mesi.Contains(CLng(8).ToString) Then Retval &= ", Agosto"
      If Mesi.Contains(CLng(9).ToString) Then Retval &= ", Settembre"
      If Mesi.Contains(CLng(10).ToString) Then Retval &= ", Ottobre"
      If Mesi.Contains(CLng(11).ToString) Then Retval &= ", Novembre"
      If Mesi.Contains(CLng(12).ToString) Then Retval &= ", Dicembre"
      If Not Retval.Trim = "" And Retval.StartsWith(", ") Then Retval = Retval.Substring(2).Trim
      ' sostituisce la LAST VIRGOLA CON UNA " E "
      If Not Retval.Trim = "" And Retval.Contains(", ") Then
        Retval = Retval.Substring(0, Retval.LastIndexOf(", ")) & Retval.Substring(Retval.LastIndexOf(", ")).Replace(", ", " e ")
      End If
    End If
    GetDescMesi = Retval
  End Function

  ' ***************************************************************
  '  Function: GetDescOrari
  '   Text of Planning only we Text Planning
  ' ***************************************************************
  Private Function GetDescOrari() As String
    Dim Retval As String = ""
    Dim ofasce As clsFasciaOraria
    If PianificazioneOraria Is Nothing Then
      Retval = "A tutte le ore"
    Else
      For Each ofasce In PianificazioneOraria.FasceOrarie
        ' Every hyphen in a band's Text becomes ' alle ore ', which gives 'dalle ore <start> alle
        ' ore <end>'. Bands are joined with ', ', and the last joint is later turned into ' e '.
        Retval &= ", dalle ore " & ofasce.Text.Replace("-", " alle ore ")
      Next
    End If
    If Not Retval.Trim = "" And Retval.StartsWith(", dalle ore") Then Retval = Retval.Substring(2).Trim
    ' sostituisce la LAST VIRGOLA CON UNA " E "
    If Not Retval.Trim = "" And Retval.Contains(", ") Then
      Retval = Retval.Substring(0, Retval.LastIndexOf(", ")) & Retval.Substring(Retval.LastIndexOf(", ")).Replace(", ", " e ")
    End If
    GetDescOrari = Retval
  End Function

  ' ***************************************************************
  '  Function: GetRangeDescrFromNumbers
  '   Descrive un range di numeri di un esimo.
  ' ***************************************************************
  Private Function GetRangeDescrFromNumbers(ByVal oNumbers As Collection, ByVal cNameEsimo As String) As String
    Dim Retval As String = ""
    Dim i As Long = 0
    Dim i1 As Long = 0
    Dim Inizio As Long = 0
    Dim Fine As Long = 0
    Dim oOrdered As New Collection
    Dim oNumero As Object
    Dim oTempNumero As Object
    ' Sorts by repeated selection: each outer pass scans all items for the smallest numeric value
    ' not yet in oOrdered and appends it, keyed by its string so later passes skip it. Non-numeric
    ' items are ignored. A pass that finds nothing leaves i at 0 and adds nothing, so zero never
    ' reaches the output.
    For Each oNumero In oNumbers
      i = 0
      For Each oTempNumero In oNumbers
        If IsNumeric(oTempNumero.ToString) Then
          If i = 0 Then
            If Not oOrdered.Contains(oTempNumero.ToString) Then
              i = CLng(oTempNumero.ToString)
            End If
          Else
            If i > CLng(oTempNumero.ToString) And Not oOrdered.Contains(oTempNumero.ToString) Then
              i = CLng(oTempNumero.ToString)
            End If
          End If
        End If
      Next
      If i <> 0 Then
        oOrdered.Add(i, i.ToString)
      End If
    Next

    ' Walks the sorted numbers and groups consecutive runs. A number equal to Fine + 1 extends the
    ' run; any other closes it as 'il n°' for a single value or 'dal a° al b°' for a run. Example:
    ' {5,1,2,3} sorts to 1,2,3,5 and yields 'dal 1° al 3° e il 5°'.
    Inizio = 0
    Fine = 0
    Dim iTempNumero As Long
    For Each iTempNumero In oOrdered
      If Inizio = 0 Then
        Inizio = iTempNumero
        Fine = Inizio
      Else
        If iTempNumero = Fine + 1 Then
          Fine = iTempNumero
        Else
          If Fine = Inizio Then
            ' A start above 10 gets '° esimo' instead of '°'. When cNameEsimo is not blank it
            ' follows each number, as in '12° esimo giorno'.
            Retval &= ", il " & Inizio.ToString & IIf(Inizio <= 10, "°", "° esimo") & IIf(cNameEsimo.Trim = "", "", " " & cNameEsimo)
            Inizio = iTempNumero
            Fine = Inizio
          Else
            Retval &= ", dal " & Inizio.ToString & IIf(Inizio <= 10, "°", "° esimo") & IIf(cNameEsimo.Trim = "", "", " " & cNameEsimo) & " al " & Fine.ToString & IIf(Fine < 10, "°", "° esimo") & IIf(cNameEsimo.Trim = "", "", " " & cNameEsimo)
            Inizio = iTempNumero
            Fine = Inizio
          End If
        End If
      End If
    Next

    ' chiudo l'ultimo intervallo
    If Inizio <> 0 Then
      ' The last run is still open after the loop and is written here. With no numbers Inizio
      ' stays 0 and the result is empty.
      If Fine = Inizio Then
        Retval &= ", il " & Inizio.ToString & IIf(Inizio <= 10, "°", "° esimo") & IIf(cNameEsimo.Trim = "", "", " " & cNameEsimo)
      Else
        Retval &= ", dal " & Inizio.ToString & IIf(Inizio <= 10, "°", "° esimo") & IIf(cNameEsimo.Trim = "", "", " " & cNameEsimo) & " al " & Fine.ToString & IIf(Fine < 10, "°", "° esimo") & IIf(cNameEsimo.Trim = "", "", " " & cNameEsimo)
      End If
    End If

    If Not Retval.Trim = "" And Retval.StartsWith(", ") Then Retval = Retval.Substring(2).Trim
    ' sostituisce la LAST VIRGOLA CON UNA " E "
    If Not Retval.Trim = "" And Retval.Contains(", ") Then
      Retval = Retval.Substring(0, Retval.LastIndexOf(", ")) & Retval.Substring(Retval.LastIndexOf(", ")).Replace(", ", " e ")
    End If

    GetRangeDescrFromNumbers = Retval
  End Function

  ' ***************************************************************
  '  Property: Inizio
  '   Date of Start Planning
  ' ***************************************************************
  Public Property Inizio() As Date
    Get
      Inizio = dInizio
    End Get
    Set(ByVal Value As Date)
      dInizio = Value
    End Set
  End Property

  ' ***************************************************************
  '  Property: Fine
  '   Date of Finish Planning
  ' ***************************************************************
  Public Property Fine() As Date
    Get
      Fine = dFine
    End Get
    Set(ByVal Value As Date)
      dFine = Value
    End Set
  End Property

  ' ***************************************************************
  '  Property: GiorniSettimana
  '   Collection of giorni della settimana
  ' ***************************************************************
  Public Property GiorniSettimana() As Collection
    Get
      ' Returns the live collection, so a caller's Add or Clear changes this schedule directly.
      GiorniSettimana = oGiorniSettimana
    End Get
    Set(ByVal Value As Collection)
      ' The caller's collection object becomes this schedule's state, so later changes made
      ' through either reference are shared.
      oGiorniSettimana = Value
    End Set
  End Property

  ' ***************************************************************
  '  Property: Mesi
  '   Collection Mesi Number
  ' ***************************************************************
  Public Property Mesi() As Collection
    Get
      Mesi = oMesi
    End Get
    Set(ByVal Value As Collection)
      oMesi = Value
    End Set
  End Property
  ' ***************************************************************
  '  Property: GiorniMese
  '   Collection GIorni mese Number
  ' ***************************************************************
  Public Property GiorniMese() As Collection
    Get
      GiorniMese = oGiorniMese
    End Get
    Set(ByVal Value As Collection)
      oGiorniMese = Value
    End Set
  End Property

  ' ***************************************************************
  '  Property: PianificazioneOraria
  '   Foro la PIANIFICAZIONE ORARIA
  ' ***************************************************************
  Property PianificazioneOraria() As clsPianificazioneOraria
    Get
      PianificazioneOraria = oPianificazioneOraria
    End Get
    Set(ByVal Value As clsPianificazioneOraria)
      oPianificazioneOraria = Value
    End Set
  End Property
  ' ***************************************************************
  '  Property: IdPianifica
  '   Id della pianificazione.
  ' ***************************************************************
  Property IdPianifica() As Long
    Get
      IdPianifica = nIdPianifica
    End Get
    Set(ByVal Value As Long)
      nIdPianifica = Value
    End Set
  End Property

  ''' <summary>
  ''' Every overload keys the entry by Giorno.ToString, so adding the same weekday twice makes
  ''' Collection.Add throw ArgumentException.
  ''' </summary>
  Overloads Sub AddGiornoSettimana(ByVal oDayOfWeek As DayOfWeek)
    Dim oGiornoSettimana As New clsGiornoSettimana(oDayOfWeek)
    GiorniSettimana.Add(oGiornoSettimana, oGiornoSettimana.Giorno.ToString)
  End Sub
  Overloads Sub AddGiornoSettimana(ByVal oDayOfWeek As DayOfWeek, ByVal TipoEnnesimo As clsGiornoSettimana.EnumTipoEnnesimoGiorno)
    Dim oGiornoSettimana As New clsGiornoSettimana(oDayOfWeek, TipoEnnesimo)
    GiorniSettimana.Add(oGiornoSettimana, oGiornoSettimana.Giorno.ToString)
  End Sub
  Overloads Sub AddGiornoSettimana(ByVal oDayOfWeek As DayOfWeek, ByVal TipoEnnesimo As clsGiornoSettimana.EnumTipoEnnesimoGiorno, ByVal Ennesimi As Collection)
    Dim oGiornoSettimana As New clsGiornoSettimana(oDayOfWeek, TipoEnnesimo)
    oGiornoSettimana.Ennesimi = Ennesimi
    GiorniSettimana.Add(oGiornoSettimana, oGiornoSettimana.Giorno.ToString)
  End Sub
  ''' <summary>
  ''' Each ordinal is added with its string as key, so a number repeated in the array throws.
  ''' </summary>
  Overloads Sub AddGiornoSettimana(ByVal oDayOfWeek As DayOfWeek, ByVal TipoEnnesimo As clsGiornoSettimana.EnumTipoEnnesimoGiorno, ByVal Ennesimi() As Long)
    Dim iEnnesimi As Long
    Dim oGiornoSettimana As New clsGiornoSettimana(oDayOfWeek, TipoEnnesimo)
    For Each iEnnesimi In Ennesimi
      oGiornoSettimana.Ennesimi.Add(iEnnesimi, iEnnesimi.ToString)
    Next
    GiorniSettimana.Add(oGiornoSettimana, oGiornoSettimana.Giorno.ToString)
  End Sub
  Overloads Sub AddGiornoSettimana(ByVal oGiornoSettimana As clsGiornoSettimana)
    GiorniSettimana.Add(oGiornoSettimana, oGiornoSettimana.Giorno.ToString)
  End Sub
  ''' <summary>
  ''' Any integer is accepted, but GetSaveStringMesi has slots only for 1 to 12, and GetDescMesi
  ''' names only those months.
  ''' </summary>
  Sub AddMese(ByVal nMese As Integer)
    Mesi.Add(nMese, nMese.ToString)
  End Sub
  ''' <summary>
  ''' GetSaveStringGiorniMese has slots only for days 1 to 31.
  ''' </summary>
  Sub AddGiornoMese(ByVal nGiorno As Integer)
    GiorniMese.Add(nGiorno, nGiorno.ToString)
  End Sub
  ''' <summary>
  ''' Expands the schedule into concrete dates between the two bounds. Each date is stored as a Date
  ''' keyed by ToShortDateString, so a day reached twice is kept once. Bounds that are omitted fall
  ''' back to Inizio and Fine.
  ''' </summary>
  Function GetGiorni(Optional ByVal dInizio As Date = Nothing, Optional ByVal dFine As Date = Nothing) As Collection
    Dim Retval As New Collection
    Dim nTempRetval As New Collection
    Dim dTempData As New Date
    If dInizio = Nothing Then dInizio = Inizio
    If dFine = Nothing Then dFine = Fine
    ' With weekdays, candidates come from each entry's CalcolaDatePeriodo and are filtered by
    ' month. The results are grouped by weekday in the order the entries were added, not sorted by
    ' date.
    If GiorniSettimana.Count > 0 Then
      Dim oTempGiornoSettimana As clsGiornoSettimana
      For Each oTempGiornoSettimana In GiorniSettimana
        nTempRetval = oTempGiornoSettimana.CalcolaDatePeriodo(dInizio, dFine)
        Dim dInterno As Date
        For Each dInterno In nTempRetval
          If Mesi.Count = 0 Or Mesi.Contains(dInterno.Month.ToString) Then
            ' Without ordinals, a candidate passes when GiorniMese is empty or lists its day.
            If oTempGiornoSettimana.Ennesimi.Count = 0 Then
              If GiorniMese.Count = 0 Then
                dTempData = dInterno
                If Not Retval.Contains(dTempData.ToShortDateString) Then Retval.Add(dTempData, dInterno.ToShortDateString)
              Else
                If GiorniMese.Contains(dInterno.Day.ToString) Then
                  dTempData = dInterno
                  If Not Retval.Contains(dTempData.ToShortDateString) Then Retval.Add(dTempData, dInterno.ToShortDateString)
                End If
              End If
            Else
              Dim iTempEnnesimo As Long
              ' Each ordinal is turned into a date by the method that matches TipoEnnesimo, using
              ' the candidate as reference, and a Nothing result is skipped. The day-of-month
              ' filter applies to the computed date, while the month filter was applied to the
              ' candidate.
              For Each iTempEnnesimo In oTempGiornoSettimana.Ennesimi
                Select Case oTempGiornoSettimana.TipoEnnesimo
                  Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
                    dTempData = oTempGiornoSettimana.CalcolaNOrdinaleGiornoNelMese(dInterno, iTempEnnesimo)
                    If dTempData <> Nothing Then
                      If (GiorniMese.Count = 0 Or GiorniMese.Contains(dTempData.Day.ToString)) AndAlso Not Retval.Contains(dTempData.ToShortDateString) Then
                        Retval.Add(dTempData, dTempData.ToShortDateString)
                      End If
                    End If
                  Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese
                    dTempData = oTempGiornoSettimana.CalcolaNEsimoGiornoNelMese(dInterno, iTempEnnesimo)
                    If dTempData <> Nothing Then
                      If (GiorniMese.Count = 0 Or GiorniMese.Contains(dTempData.Day.ToString)) AndAlso Not Retval.Contains(dTempData.ToShortDateString) Then
                        Retval.Add(dTempData, dTempData.ToShortDateString)
                      End If
                    End If
                  Case clsGiornoSettimana.EnumTipoEnnesimoGiorno.NellAnno
                    dTempData = oTempGiornoSettimana.CalcolaNEsimoGiornoNelAnno(dInterno, iTempEnnesimo)
                    If dTempData <> Nothing Then
                      If (GiorniMese.Count = 0 Or GiorniMese.Contains(dTempData.Day.ToString)) AndAlso Not Retval.Contains(dTempData.ToShortDateString) Then
                        Retval.Add(dTempData, dTempData.ToShortDateString)
                      End If
                    End If
                End Select
              Next
            End If
          End If
        Next
      Next
    Else
      ' Without weekdays, the range is walked one day at a time.
      If Mesi.Count > 0 Then
        Dim dGiorno As Date = dInizio
        Do While dGiorno <= dFine
          If Mesi.Contains(dGiorno.Month.ToString) Then
            If GiorniMese.Count = 0 Or GiorniMese.Contains(dGiorno.Day.ToString) Then
              If Not Retval.Contains(dGiorno.ToShortDateString) Then Retval.Add(dGiorno, dGiorno.ToShortDateString)
            End If
          Else
            ' Only UltimoGiornoDelMese is needed from this instance. The walk resumes on the day
            ' after the date it returns, so a month outside Mesi can be passed in one step.
            Dim oGiornoSettimana As New clsGiornoSettimana(DayOfWeek.Monday)
            dGiorno = oGiornoSettimana.UltimoGiornoDelMese(dGiorno)
          End If
          dGiorno = dGiorno.AddDays(1)
        Loop
      Else
        ' With an unset end bound and a set start, the loop condition is false at once and the
        ' result is empty.
        Dim dGiorno As Date = dInizio
        Do While dGiorno <= dFine
          If GiorniMese.Count = 0 Or GiorniMese.Contains(dGiorno.Day.ToString) Then
            If Not Retval.Contains(dGiorno.ToShortDateString) Then Retval.Add(dGiorno, dGiorno.ToShortDateString)
          End If
          dGiorno = dGiorno.AddDays(1)
        Loop
      End If
    End If

    GetGiorni = Retval
  End Function

  ''' <summary>
  ''' Combines each date from GetGiorni with the start time of every band. Entries are keyed by date
  ''' and long time strings, so two bands with the same start on one day give one entry. Example: 2
  ''' dates and bands starting at 08:00 and 14:30 give 4 date-times.
  ''' </summary>
  Function GetGiorniOrari(Optional ByVal dInizio As Date = Nothing, Optional ByVal dFine As Date = Nothing) As Collection
    Dim Retval As New Collection
    If PianificazioneOraria Is Nothing = False Then
      Dim oTempRetval As Collection = GetGiorni(dInizio, dFine)
      Dim dTempRecord As Date = Nothing
      Dim dTempData As Date = Nothing
      Dim oTempFasciaOraria As clsFasciaOraria
      For Each dTempRecord In oTempRetval
        For Each oTempFasciaOraria In PianificazioneOraria.FasceOrarie
          ' The date part is taken first, so any time already on the record is replaced rather
          ' than added to.
          dTempData = dTempRecord.Date
          dTempData = dTempData.AddHours(oTempFasciaOraria.StartTime.Hour)
          dTempData = dTempData.AddMinutes(oTempFasciaOraria.StartTime.Minute)
          dTempData = dTempData.AddSeconds(oTempFasciaOraria.StartTime.Second)
          If Not Retval.Contains(dTempData.ToShortDateString & dTempData.ToLongTimeString) Then
            Retval.Add(dTempData, dTempData.ToShortDateString & dTempData.ToLongTimeString)
          End If
        Next
      Next

    End If

    GetGiorniOrari = Retval
  End Function

  Function GetToday() As Collection
    ' Outside the schedule's period (Inizio..Fine, where set) nothing is due today.
    If (Inizio <> Nothing AndAlso Now.Date < Inizio.Date) OrElse (Fine <> Nothing AndAlso Now.Date > Fine.Date) Then Return New Collection
    ' Today is passed as both bounds, so GetGiorni does not use Inizio and Fine here; the guard
    ' above applies them instead.
    GetToday = GetGiorniOrari(Now.Date, Now.Date)
  End Function
  ''' <summary>
  ''' Keeps only the start times of bands whose StatoFasciaOraria is Mentre, applied to the dates
  ''' GetToday returns.
  ''' </summary>
  Function GetNow() As Collection
    Dim Retval As New Collection
    If PianificazioneOraria Is Nothing = False Then
      Dim oTempRetval As Collection = GetToday()
      Dim dTempRecord As Date = Nothing
      Dim dTempData As Date = Nothing
      Dim oTempFasciaOraria As clsFasciaOraria
      ' GetToday yields one entry per band start, so the same day is visited several times; the
      ' key check drops the repeats.
      For Each dTempRecord In oTempRetval
        For Each oTempFasciaOraria In PianificazioneOraria.FasceOrarie
          If oTempFasciaOraria.StatoFasciaOraria = clsFasciaOraria.EnumStatoFasciaOraria.Mentre Then
            dTempData = dTempRecord.Date
            dTempData = dTempData.AddHours(oTempFasciaOraria.StartTime.Hour)
            dTempData = dTempData.AddMinutes(oTempFasciaOraria.StartTime.Minute)
            dTempData = dTempData.AddSeconds(oTempFasciaOraria.StartTime.Second)
            If Not Retval.Contains(dTempData.ToShortDateString & dTempData.ToLongTimeString) Then
              Retval.Add(dTempData, dTempData.ToShortDateString & dTempData.ToLongTimeString)
            End If
          End If
        Next
      Next

    End If

    GetNow = Retval
  End Function

  ' ***************************************************************
  '  Function: LoadPianificazione
  '   Load Pianificazione for idPianifica
  ' ***************************************************************
  Public Function LoadPianificazione(ByVal IdPianifica As Long, ByVal Connection As IConnection) As Boolean
    Dim bRetVal As Boolean
    Try
      ' Nothing is read unless the tables and the sequence exist or could be created; otherwise
      ' the result is False.
      bRetVal = CheckTablesPianificazione(Connection)
      If bRetVal Then
        ' carico la pianificazione book
        nIdPianifica = IdPianifica
        Dim cSQL As String
        cSQL = "select * from PIANIFICAZIONE where IDPIANIFICA = " & nIdPianifica.ToString & " order by IDPIANIFICA"
        Dim orecord As IRecordSet = Connection.ExecuteQuery(cSQL)
        Dim cEnnesimi As String = ""
        Dim oEnnesimi As New Collection
        Dim cGiorniSettimana As String = ""
        Dim cMesi As String = ""
        Dim cGiorniMese As String = ""
        Dim iPos As Long = 0
        Dim cPos As Char = ""
        Dim tipoennesimi As clsGiornoSettimana.EnumTipoEnnesimoGiorno
        Dim oTempGiorno As DayOfWeek
        Dim oTempGiornoSettimana As clsGiornoSettimana
        ' When no row matches, the dates and filters keep their current values, the hour bands are
        ' still reloaded and the result is True.
        If Not orecord.EOF() Then
          If orecord.Fields("start_date").IsNull Then
            Inizio = Nothing
          Else
            Inizio = CDate(orecord.Fields("start_date").Value)
          End If
          If orecord.Fields("end_date").IsNull Then
            Fine = Nothing
          Else
            Fine = CDate(orecord.Fields("end_date").Value)
          End If
          ' The ennesimi column holds the prefix 'M' (in the month) or 'Y' (in the year), followed
          ' by one flag per ordinal. A null value or any other prefix means ordinary weekdays.
          If orecord.Fields("ennesimi").IsNull Then
            tipoennesimi = clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
            cEnnesimi = ""
          Else
            If orecord.Fields("ennesimi").Value.ToString.StartsWith("M") Then
              tipoennesimi = clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese
              cEnnesimi = orecord.Fields("ennesimi").Value.ToString.Substring(1)
            ElseIf orecord.Fields("ennesimi").Value.ToString.StartsWith("Y") Then
              tipoennesimi = clsGiornoSettimana.EnumTipoEnnesimoGiorno.NellAnno
              cEnnesimi = orecord.Fields("ennesimi").Value.ToString.Substring(1)
            Else
              tipoennesimi = clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale
              cEnnesimi = ""
            End If
          End If
          ' An 'X' at position n after the prefix marks ordinal n. Example: 'MX X' leaves 'X X'
          ' and gives ordinals 1 and 3.
          If cEnnesimi.Trim <> "" Then
            iPos = 0
            For Each cPos In cEnnesimi
              iPos = iPos + 1
              If cPos = "X" Then
                oEnnesimi.Add(iPos, iPos.ToString)
              End If
            Next
          End If
          If orecord.Fields("giorni_settimana").IsNull Then
            GiorniSettimana.Clear()
          Else
            cGiorniSettimana = orecord.Fields("giorni_settimana").Value.ToString
            iPos = 0
            ' Positions 1 to 7 stand for Monday to Sunday, the same order
            ' GetSaveStringGiorniSettimana writes.
            For Each cPos In cGiorniSettimana
              iPos = iPos + 1
              If cPos = "X" Then
                Select Case iPos
                  Case 1
                    oTempGiorno = DayOfWeek.Monday
                  Case 2
                    oTempGiorno = DayOfWeek.Tuesday
                  Case 3
                    oTempGiorno = DayOfWeek.Wednesday
                  Case 4
                    oTempGiorno = DayOfWeek.Thursday
                  Case 5
                    oTempGiorno = DayOfWeek.Friday
                  Case 6
                    oTempGiorno = DayOfWeek.Saturday
                  Case 7
                    oTempGiorno = DayOfWeek.Sunday
                  Case Else
                    Exit Select
                End Select
                oTempGiornoSettimana = New clsGiornoSettimana(oTempGiorno, tipoennesimi)
                ' All weekdays receive the same oEnnesimi collection object and the same ordinal
                ' type.
                oTempGiornoSettimana.Ennesimi = oEnnesimi
                ' Entries are added to the current collections without clearing them, so the
                ' instance should hold no weekdays, months or days yet. A repeated key makes Add
                ' throw, and the load then returns False.
                Me.AddGiornoSettimana(oTempGiornoSettimana)
              End If
            Next
          End If

          If orecord.Fields("mesi").IsNull Then
            Mesi.Clear()
          Else
            cMesi = orecord.Fields("mesi").Value.ToString
            iPos = 0
            For Each cPos In cMesi
              iPos = iPos + 1
              If cPos = "X" Then
                ' Position n in mesi is month n, and position n in giorni_mese below is day n.
                Me.AddMese(iPos)
              End If
            Next
          End If

          If orecord.Fields("giorni_mese").IsNull Then
            GiorniMese.Clear()
          Else
            cGiorniMese = orecord.Fields("giorni_mese").Value.ToString
            iPos = 0
            For Each cPos In cGiorniMese
              iPos = iPos + 1
              If cPos = "X" Then
                Me.AddGiornoMese(iPos)
              End If
            Next
          End If
        End If

        orecord.Close()

        ' carico la pianificazione orari
        PianificazioneOraria = New clsPianificazioneOraria
        ' The hour plan is always replaced by a new instance. After a load the schedule therefore
        ' has an hour plan even when no band rows exist, and GetDescOnlyFasce no longer says
        ' 'Tutto il giorno'.
        If PianificazioneOraria Is Nothing = False Then
          cSQL = "select * from pianificazione_orari where idpianifica = " & nIdPianifica.ToString
          orecord = Connection.ExecuteQuery(cSQL)
          PianificazioneOraria.FasceOrarie.Clear()
          While orecord.EOF = False
            ' Rows missing a start or end time are skipped. Frequency is optional, and when
            ' present the three-argument constructor is used.
            If orecord.Fields("start_time").IsNull = False And _
             orecord.Fields("end_time").IsNull = False Then
              If Not orecord.Fields("frequency").IsNull Then
                PianificazioneOraria.FasceOrarie.Add( _
                 New clsFasciaOraria( _
                  CType(orecord.Fields("start_time").Value, Date), _
                  CType(orecord.Fields("end_time").Value, Date), _
                  CType(orecord.Fields("frequency").Value, Date) _
                  ) _
                )
              Else
                PianificazioneOraria.FasceOrarie.Add( _
                 New clsFasciaOraria( _
                  CType(orecord.Fields("start_time").Value, Date), _
                  CType(orecord.Fields("end_time").Value, Date) _
                  ) _
                )
              End If
            End If
            orecord.MoveNext()
          End While
          orecord.Close()
        End If
      End If
    Catch ex As Exception
      ' Any error ends the load with False, and members already filled keep the values set so far.
      bRetVal = False
    End Try
    LoadPianificazione = bRetVal
  End Function

  ' ***************************************************************
  '  Function: GetSaveStringEnnesimi
  '   Get the Save String for Ennesimi
  ' ***************************************************************
  Private Function GetSaveStringEnnesimi() As String
    Dim Retval As String = ""
    Dim tipoennesimo As clsGiornoSettimana.EnumTipoEnnesimoGiorno
    ' Returns the SQL literal null when there are no weekdays or the first one is Normale. The
    ' type and ordinals of the first entry stand for all weekdays.
    If GiorniSettimana.Count = 0 Then
      Retval = "null"
    Else
      tipoennesimo = CType(GiorniSettimana.Item(1), clsGiornoSettimana).TipoEnnesimo
      If tipoennesimo = clsGiornoSettimana.EnumTipoEnnesimoGiorno.Normale Then
        Retval = "null"
      Else
        Dim oTempEnnesimi As Collection
        oTempEnnesimi = CType(GiorniSettimana.Item(1), clsGiornoSettimana).Ennesimi
        Dim iTempEnnesimo As Long = 0
        ' Index 0 holds the 'M' or 'Y' prefix and index n the flag for ordinal n, giving slots 1
        ' to 31 for monthly ordinals and 1 to 366 for yearly ones. An ordinal outside that range
        ' throws, and SavePianificazione then rolls back. Example: NelMese with {1,3} gives 'MX X'
        ' padded with spaces to 32 characters.
        Dim cTemp() As Char = Space(CInt(IIf(tipoennesimo = clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese, 32, 367))).ToCharArray
        cTemp(0) = CStr(IIf(tipoennesimo = clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese, "M", "Y"))
        For Each iTempEnnesimo In oTempEnnesimi
          cTemp(iTempEnnesimo) = "X"
        Next
        Retval = ""
        Dim cTempChar As Char
        For Each cTempChar In cTemp
          Retval &= cTempChar
        Next
        ' Single quotes are added here so the value can be placed straight into the SQL text,
        ' unlike the unquoted null.
        Retval = "'" & Retval & "'"
      End If
    End If
    GetSaveStringEnnesimi = Retval
  End Function

  ' ***************************************************************
  '  Function: GetSaveStringGiorniSettimana
  '   Get the Save String for Giorni Settimana
  ' ***************************************************************
  Private Function GetSaveStringGiorniSettimana() As String
    Dim Retval As String = ""
    If GiorniSettimana.Count = 0 Then
      Retval = "null"
    Else
      Dim iPos As Integer
      ' Slots are indexed by the DayOfWeek value of Giorno, with Sunday moved from 0 to 7 so the
      ' week starts on Monday. Slot 0 is dropped by Substring(1). Example: Monday and Sunday give
      ' 'X     X'.
      Dim cTemp() As Char = Space(7 + 1).ToCharArray
      Dim oTempGiornoSettimana As clsGiornoSettimana
      For Each oTempGiornoSettimana In GiorniSettimana
        iPos = oTempGiornoSettimana.Giorno
        If iPos = DayOfWeek.Sunday Then iPos = 7
        cTemp(iPos) = "X"
      Next
      Dim cTempChar As Char
      Retval = ""
      For Each cTempChar In cTemp
        Retval &= cTempChar
      Next
      Retval = "'" & Retval.Substring(1) & "'"
    End If
    GetSaveStringGiorniSettimana = Retval
  End Function

  ' ***************************************************************
  '  Function: GetSaveStringMesi
  '   Get the Save String for Mesi
  ' ***************************************************************
  Private Function GetSaveStringMesi() As String
    Dim Retval As String = ""
    If Mesi.Count = 0 Then
      Retval = "null"
    Else
      Dim iPos As Integer
      ' Slot n is month n. Slot 0 is discarded, which leaves exactly 12 characters, matching the
      ' way LoadPianificazione reads positions.
      Dim cTemp() As Char = Space(12 + 1).ToCharArray
      For Each iPos In Mesi
        cTemp(iPos) = "X"
      Next
      Dim cTempChar As Char
      Retval = ""
      For Each cTempChar In cTemp
        Retval &= cTempChar
      Next
      Retval = "'" & Retval.Substring(1) & "'"
    End If
    GetSaveStringMesi = Retval
  End Function

  ' ***************************************************************
  '  Function: GetSaveStringGiorniMese
  '   Get the Save String for Giorni Mese
  ' ***************************************************************
  Private Function GetSaveStringGiorniMese() As String
    Dim Retval As String = ""
    If GiorniMese.Count = 0 Then
      Retval = "null"
    Else
      Dim iPos As Integer
      ' Same layout, with slots 1 to 31 for the days of the month. A value outside that range
      ' throws and the save is rolled back.
      Dim cTemp() As Char = Space(31 + 1).ToCharArray
      For Each iPos In GiorniMese
        cTemp(iPos) = "X"
      Next
      Dim cTempChar As Char
      Retval = ""
      For Each cTempChar In cTemp
        Retval &= cTempChar
      Next
      Retval = "'" & Retval.Substring(1) & "'"
    End If
    GetSaveStringGiorniMese = Retval
  End Function

  ' ***************************************************************
  '  Function: SavePianificazione
  '   Save Pianificazione for sIdPianifica
  ' ***************************************************************
  Public Function SavePianificazione(ByVal Connection As IConnection, ByRef IdPianifica As Long) As Boolean
    Dim bRetVal As Boolean = True
    Dim cInizio As String = ""
    Dim cFine As String = ""
    Dim cGiorniMese As String = ""
    Dim cMesi As String = ""
    Dim cGiorniSettimana As String = ""
    Dim cEnnesimi As String = ""
    Dim cSQL As String
    Try
      cSQL = ""
      ' The tables and the sequence must exist or be created before any statement runs; otherwise
      ' nothing is written and False is returned.
      bRetVal = CheckTablesPianificazione(Connection)
      If bRetVal Then
        ' Dates are written at day precision through to_date with a dd-MM-yyyy pattern, so any
        ' time of day on Inizio or Fine is not stored.
        cInizio = IIf(Inizio = Nothing, "null", "to_date('" & Format(Inizio, "dd-MM-yyyy") & "','DD-MM-YYYY')")
        cFine = IIf(Fine = Nothing, "null", "to_date('" & Format(Fine, "dd-MM-yyyy") & "','DD-MM-YYYY')")
        cEnnesimi = GetSaveStringEnnesimi()
        cGiorniSettimana = GetSaveStringGiorniSettimana()
        cMesi = GetSaveStringMesi()
        cGiorniMese = GetSaveStringGiorniMese()
        ' An id of 0 means a new record. The id comes from the sequence, and the value
        ' ExecuteNonQuery returns for the idpianifica column is written back to the ByRef
        ' argument.
        If IdPianifica = 0 Then
          cSQL = "insert into pianificazione (idpianifica, start_date, end_date, giorni_settimana, mesi, ennesimi, giorni_mese)"
          cSQL &= " values ("
          cSQL &= " seq_pianifica.nextval,"
          cSQL &= " " & cInizio & ","
          cSQL &= " " & cFine & ","
          cSQL &= " " & cGiorniSettimana & ","
          cSQL &= " " & cMesi & ","
          cSQL &= " " & cEnnesimi & ","
          cSQL &= " " & cGiorniMese
          cSQL &= " )"
          IdPianifica = CType( _
                        Connection.ExecuteNonQuery(cSQL, "idpianifica", False), Long _
                                )
        Else
          cSQL = "update pianificazione"
          cSQL &= " set "
          cSQL &= " start_date = " & cInizio & ","
          cSQL &= " end_date = " & cFine & ","
          cSQL &= " giorni_settimana = " & cGiorniSettimana & ","
          cSQL &= " mesi = " & cMesi & ","
          cSQL &= " ennesimi = " & cEnnesimi & ","
          cSQL &= " giorni_mese = " & cGiorniMese
          cSQL &= " where"
          cSQL &= " idpianifica = " & IdPianifica.ToString
          Connection.ExecuteNonQuery(cSQL, False)
        End If
        ' Hour bands are replaced wholesale: every row for the id is deleted, then each band is
        ' inserted again.
        cSQL = "delete from pianificazione_orari where idpianifica = " & IdPianifica.ToString
        Connection.ExecuteNonQuery(cSQL, False)
        If Not PianificazioneOraria Is Nothing And IdPianifica > 0 Then
          Dim oTempFasciaOraria As clsFasciaOraria
          For Each oTempFasciaOraria In PianificazioneOraria.FasceOrarie
            cSQL = "insert into pianificazione_orari (idpianifica, start_time, end_time, frequency)"
            cSQL &= " values"
            cSQL &= "("
            cSQL &= " " & IdPianifica.ToString & ","
            ' Start and end are stored as hours and minutes only, while the frequency keeps
            ' seconds; an unset frequency is stored as null.
            cSQL &= " to_date('" & Format(oTempFasciaOraria.StartTime, "HH.mm") & "','HH24.MI'),"
            cSQL &= " to_date('" & Format(oTempFasciaOraria.EndTime, "HH.mm") & "','HH24.MI'),"
            If oTempFasciaOraria.FrequenzaEsecuzione = Nothing Then
              cSQL &= " null"
            Else
              cSQL &= " to_date('" & Format(oTempFasciaOraria.FrequenzaEsecuzione, "HH.mm.ss") & "','HH24.MI.SS')"
            End If
            cSQL &= ")"
            Connection.ExecuteNonQuery(cSQL, False)
          Next
        End If
        ' The COMMIT makes the header row and the band rows permanent together. An exception
        ' before it leads to ROLLBACK and a False result.
        Connection.ExecuteNonQuery("COMMIT", False)
      End If
    Catch ex As Exception
      bRetVal = False
      Connection.ExecuteNonQuery("ROLLBACK", False)
    End Try
    SavePianificazione = bRetVal
  End Function

  ' ***************************************************************
  '  Function: CheckTablesPianificazione
  '   Check the esistenza delle Tabelle archvio pianificazioni
  ' ***************************************************************
  Public Function CheckTablesPianificazione(ByVal Connection As IConnection) As Boolean
    ' Each missing object is created. Creation errors are ignored and existence is checked again,
    ' so the result depends on what exists afterwards. The sequence is checked only when
    ' PIANIFICAZIONE exists, and PIANIFICAZIONE_ORARI only when both exist.
    Dim Retval As Boolean = True
    Dim cSQL As String = ""
    Retval = CheckTablesPianificazioneOBJ(Connection, 1)
    If Not Retval Then
      cSQL = "create table PIANIFICAZIONE"
      cSQL &= " (IDPIANIFICA number not null,"
      cSQL &= "  START_DATE date,"
      cSQL &= "  END_DATE date,"
      ' The widths match the save strings: 7 weekday flags, 12 months, 31 days, and up to 367
      ' characters of prefixed ordinal flags for ENNESIMI.
      cSQL &= "  GIORNI_SETTIMANA varchar2(7),"
      cSQL &= "  MESI varchar2(12),"
      cSQL &= "  ENNESIMI varchar2(370),"
      cSQL &= "  GIORNI_MESE varchar2(31),"
      cSQL &= "  primary key(IDPIANIFICA))"
      Try
        Connection.ExecuteNonQuery(cSQL, False)
      Catch ex As Exception
      End Try
      Retval = CheckTablesPianificazioneOBJ(Connection, 1)
    End If
    If Retval Then
      Retval = CheckTablesPianificazioneOBJ(Connection, 2)
      If Not Retval Then
        cSQL = " CREATE SEQUENCE SEQ_PIANIFICA"
        cSQL &= " START WITH 2"
        cSQL &= " INCREMENT BY 2"
        cSQL &= " MAXVALUE 9999999999999999999999999999"
        cSQL &= " MINVALUE 2"
        cSQL &= " NOCYCLE"
        cSQL &= " CACHE 20 "
        cSQL &= " NOORDER"
        Try
          Connection.ExecuteNonQuery(cSQL, False)
        Catch ex As Exception
        End Try
        Retval = CheckTablesPianificazioneOBJ(Connection, 2)
      End If
    End If
    If Retval Then
      Retval = CheckTablesPianificazioneOBJ(Connection, 3)
      If Not Retval Then
        cSQL = "create table PIANIFICAZIONE_ORARI"
        cSQL &= " (IDPIANIFICA number not null,"
        cSQL &= "  START_TIME date,"
        cSQL &= "  END_TIME date,"
        cSQL &= "  FREQUENCY date)"
        Try
          Connection.ExecuteNonQuery(cSQL, False)
        Catch ex As Exception
        End Try
        Retval = CheckTablesPianificazioneOBJ(Connection, 3)
      End If
    End If

    CheckTablesPianificazione = Retval
  End Function

  Private Function CheckTablesPianificazioneOBJ(ByVal Connection As IConnection, ByVal Mode As Long) As Boolean
    Dim Retval As Boolean = True
    Dim cSQL As String = ""
    Try
      cSQL = ""
      ' Modes 1, 2 and 3 look up PIANIFICAZIONE, SEQ_PIANIFICA and PIANIFICAZIONE_ORARI in the
      ' current user's catalog. A returned row means the object exists, and any query failure
      ' counts as absent.
      If Mode = 1 Then
        cSQL = "select table_name from user_tables where table_name = 'PIANIFICAZIONE'"
      ElseIf Mode = 2 Then
        cSQL = "select sequence_name from user_sequences where sequence_name = 'SEQ_PIANIFICA'"
      ElseIf Mode = 3 Then
        cSQL = "select table_name from user_tables where table_name = 'PIANIFICAZIONE_ORARI'"
      End If
      Dim oRecord As IRecordSet = Connection.ExecuteQuery(cSQL)
      Retval = Not oRecord.EOF
      oRecord.Close()
    Catch ex As Exception
      Retval = False
    End Try
    CheckTablesPianificazioneOBJ = Retval
  End Function

  Private Function CreateTablePianificazione(ByVal Connection As IConnection) As Boolean
    Dim Retval As Boolean
    Retval = False
    Try
      Dim cSQL As String = ""

      cSQL = "create table PIANIFICAZIONE"
      cSQL &= " (IDPIANIFICA number not null,"
      cSQL &= "  START_DATE date,"
      cSQL &= "  END_DATE date,"
      cSQL &= "  GIORNI_SETTIMANA varchar2(7),"
      cSQL &= "  MESI varchar2(12),"
      cSQL &= "  ENNESIMI varchar2(370)"
      cSQL &= "  primary key(IDPIANIFICA))"

      Connection.ExecuteQuery(cSQL)
    Catch ex As Exception
    End Try
    Return Retval
  End Function

End Class
