Imports IxroLio

Public Class PianificazioneTests
    ''' <summary>
    ''' Create, edit and reload a schedule as the list does it (SavePianificazione with 0 for a new
    ''' one, with its id for an edit), on the CINEMA schema whose tables the class creates itself.
    ''' </summary>
    <Fact>
    Public Sub SaveEditAndLoad()
        Dim oConn = TestDb.Open("cinema")
        Dim oNew As New clsPianificaGiorni(New Date(2030, 1, 1), New Date(2030, 12, 31))
        oNew.AddGiornoSettimana(DayOfWeek.Monday)
        oNew.AddGiornoSettimana(DayOfWeek.Sunday)
        oNew.AddMese(3)
        oNew.PianificazioneOraria = New clsPianificazioneOraria
        oNew.PianificazioneOraria.FasceOrarie.Add(New clsFasciaOraria(#9:00:00 AM#, #10:30:00 AM#))
        Dim nId As Long = 0
        Assert.True(oNew.SavePianificazione(oConn, nId))
        Assert.True(nId > 0)

        Dim oLoaded As New clsPianificaGiorni
        Assert.True(oLoaded.LoadPianificazione(nId, oConn))
        Assert.Equal(New Date(2030, 1, 1), oLoaded.Inizio)
        Assert.Equal(2, oLoaded.GiorniSettimana.Count)
        Assert.True(oLoaded.Mesi.Contains("3"))
        Dim oFascia As clsFasciaOraria = oLoaded.PianificazioneOraria.FasceOrarie(1)
        Assert.Equal("10:30", oFascia.EndTime.ToString("HH:mm"))

        oLoaded.AddMese(4)
        Assert.True(oLoaded.SavePianificazione(oConn, nId))
        Dim oEdited As New clsPianificaGiorni
        oEdited.LoadPianificazione(nId, oConn)
        Assert.Equal(2, oEdited.Mesi.Count)
        ' March 2030: its Mondays and Sundays
        Assert.Equal(9, oEdited.GetGiorni(New Date(2030, 3, 1), New Date(2030, 3, 31)).Count)
        oConn.Close()
    End Sub

    ''' <summary>
    ''' The month bounds are built from Italian date text (CDate("01-02-2030")), as on the suite's systems.
    ''' </summary>
    <Fact>
    Public Sub NthWeekdayOfMonth()
        Dim oCulture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Dim oRule As New clsPianificaGiorni
            ' the second Friday of each month
            oRule.AddGiornoSettimana(DayOfWeek.Friday, clsGiornoSettimana.EnumTipoEnnesimoGiorno.NelMese, New Long() {2})
            Dim oDays As Collection = oRule.GetGiorni(New Date(2030, 1, 1), New Date(2030, 2, 28))
            Assert.Equal(New Date() {New Date(2030, 1, 11), New Date(2030, 2, 8)}, oDays.Cast(Of Date).ToArray())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub
End Class
