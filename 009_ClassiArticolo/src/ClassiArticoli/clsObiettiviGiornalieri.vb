' Tracks one day's running total against a set of goal thresholds keyed by date, together with
' flags recording which goals have already been announced. GetMassimoObiettivoDaComunicare reads
' both dictionaries, flags every newly exceeded goal and returns the largest one, so repeated
' reads report each goal only once. Equals compares the scalar fields and then both dictionaries
' entry by entry.
Namespace ClassiArticoli
Public Class clsObiettiviGiornalieri
    Public Giorno As Date = Nothing
    Public Totale As Decimal = 0
    Public NumeroObiettivi As Long = 0
    Public ObiettiviRaggiunti As Long = 0

    ''' <summary>
    ''' Threshold for each goal date. ObiettiviComunicati must hold a flag for every key here,
    ''' otherwise GetMassimoObiettivoDaComunicare throws KeyNotFoundException.
    ''' </summary>
    Public Obiettivi As New Dictionary(Of Date, Decimal)
    ''' <summary>
    ''' True once a goal has been returned or passed over as reached, so a later read skips it.
    ''' </summary>
    Public ObiettiviComunicati As New Dictionary(Of Date, Boolean)
    Sub New()
    End Sub
    Sub New(ByVal dGiorno As Date)
        Giorno = dGiorno
    End Sub
    ''' <summary>
    ''' Every constructor leaves both dictionaries empty, so goals and their flags have to be added
    ''' afterwards.
    ''' </summary>
    Sub New(ByVal dGiorno As Date, ByVal nTotale As Decimal, ByVal nNumeroObiettivi As Long, ByVal nObiettiviRaggiunti As Long)
        Giorno = dGiorno
        Totale = nTotale
        NumeroObiettivi = nNumeroObiettivi
        ObiettiviRaggiunti = nObiettiviRaggiunti
    End Sub
    ''' <summary>
    ''' Reading this property changes state. Every unannounced goal whose threshold Totale strictly
    ''' exceeds is flagged as announced, and the largest such goal is returned, with ties going to
    ''' the later one met. Example: Totale 150 with thresholds 100, 120 and 200, none announced,
    ''' flags the first two and returns the 120 pair; a second read returns the default pair (Date
    ''' Nothing, 0).
    ''' </summary>
    Public ReadOnly Property GetMassimoObiettivoDaComunicare() As KeyValuePair(Of Date, Decimal)
        Get
            Dim oRet As New KeyValuePair(Of Date, Decimal)(Nothing, 0)
            '-----------------------------------------------
            'CERCO IL MASSIMO DEGLI OBIETTIVI RAGGIUNTI
            'E NON ANCORA COMUNICATI
            '-----------------------------------------------
            Dim bFirst As Boolean = True
            For Each oObiettivo As KeyValuePair(Of Date, Decimal) In Obiettivi
                ' Item throws when the goal date has no entry in ObiettiviComunicati.
                If Not ObiettiviComunicati.Item(oObiettivo.Key) Then
                    ' The comparison is strict, so a total equal to the threshold does not count
                    ' as reached.
                    If Totale > oObiettivo.Value Then
                        '----------------------------------------------------
                        'DEVO SEGNALARE QUESTO OBIETTIVO
                        '----------------------------------------------------
                        'PRIMA DI TUTTO MI RICORDO DI SEGNALARE QUESTO OBIETTIVO
                        ObiettiviComunicati.Item(oObiettivo.Key) = True
                        '----------------------------------------------------
                        'SE E' IL PRIMO DELL'ELENCO OPPURE E' PIU' GRANDE DI QUELLO TROVATO FINORA, LO REGISTRO COME OBIETTIVO DA TORNARE 
                        '----------------------------------------------------
                        If bFirst OrElse oObiettivo.Value >= oRet.Value Then
                            bFirst = False
                            oRet = oObiettivo
                        End If
                    End If

                End If
            Next

            Return oRet
        End Get
    End Property
    ''' <summary>
    ''' Two instances are equal when Giorno, Totale, NumeroObiettivi and ObiettiviRaggiunti match
    ''' and both dictionaries are either both Nothing or hold the same keys with the same values.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim oRet As Boolean
        '----------------------------------
        'PER ELENCO.EQUALS
        '----------------------------------
        Try
            ' A different type makes DirectCast throw InvalidCastException, and Nothing makes the
            ' field access throw. Either way the catch falls back to Object's reference equality,
            ' which returns False for Nothing.
            Dim ObiettiviGiornalieriToCheck As clsObiettiviGiornalieri = DirectCast(obj, clsObiettiviGiornalieri)
            oRet = ((Me.Giorno = ObiettiviGiornalieriToCheck.Giorno) _
                   And (Me.Totale = ObiettiviGiornalieriToCheck.Totale) _
                   And (Me.NumeroObiettivi = ObiettiviGiornalieriToCheck.NumeroObiettivi) _
                   And (Me.ObiettiviRaggiunti = ObiettiviGiornalieriToCheck.ObiettiviRaggiunti))
            If oRet Then
                '------------------------------------------
                'CONFRONTO ANCHE I QUADRI DEGLI OBIETTIVI, 
                'PER QUANTO SI POSSA CONFRONTARE UN QUADRO
                'CONTRO UN ALTRO QUADRO ;-)
                '------------------------------------------
                'Nothing
                If Obiettivi Is Nothing Then
                    oRet = (ObiettiviGiornalieriToCheck.Obiettivi Is Nothing)
                    'Not Nothing
                ElseIf Not Obiettivi Is Nothing Then
                    oRet = Not (ObiettiviGiornalieriToCheck.Obiettivi Is Nothing)
                End If
                'cONFRONTO le Obiettivi
                If oRet AndAlso Not Obiettivi Is Nothing Then
                    '-----------------------------------------
                    'CONFRONTO IL NUMERO DI ELEMENTI
                    '-----------------------------------------
                    oRet = (Obiettivi.Count = ObiettiviGiornalieriToCheck.Obiettivi.Count)
                End If
                'confronto le chiavi ed i valori
                If oRet AndAlso Not Obiettivi Is Nothing Then
                    For Each Obiettivo As KeyValuePair(Of Date, Decimal) In Obiettivi
                        Dim bFounded As Boolean = False
                        ' Each key is found by a linear scan, so comparing n goals takes n squared
                        ' steps. Equal counts plus every key found means the key sets match.
                        For Each ObiettivoToCheck As KeyValuePair(Of Date, Decimal) In ObiettiviGiornalieriToCheck.Obiettivi
                            If ObiettivoToCheck.Key = Obiettivo.Key Then
                                bFounded = True
                                oRet = (Obiettivo.Value = ObiettivoToCheck.Value)
                                Exit For
                            End If
                        Next
                        ' A missing key or a differing value stops the scan with False.
                        If Not bFounded Or Not oRet Then
                            oRet = False
                            Exit For
                        End If
                    Next
                End If
                '------------------------------------------
                'CONFRONTO ANCHE I QUADRI DEI COMUNICATI, 
                'PER QUANTO SI POSSA CONFRONTARE UN QUADRO
                'CONTRO UN ALTRO QUADRO ;-)
                '------------------------------------------
                If oRet Then
                    'Nothing
                    If ObiettiviComunicati Is Nothing Then
                        oRet = (ObiettiviGiornalieriToCheck.ObiettiviComunicati Is Nothing)
                        'Not Nothing
                    ElseIf Not ObiettiviComunicati Is Nothing Then
                        oRet = Not (ObiettiviGiornalieriToCheck.ObiettiviComunicati Is Nothing)
                    End If
                    'cONFRONTO le ObiettiviComunicati
                    If oRet AndAlso Not ObiettiviComunicati Is Nothing Then
                        '-----------------------------------------
                        'CONFRONTO IL NUMERO DI ELEMENTI
                        '-----------------------------------------
                        oRet = (ObiettiviComunicati.Count = ObiettiviGiornalieriToCheck.ObiettiviComunicati.Count)
                    End If
                    'confronto le chiavi ed i valori
                    If oRet AndAlso Not ObiettiviComunicati Is Nothing Then
                        ' Announcement flags get the same count and key-by-key check, so two
                        ' otherwise equal days differ if one has announced a goal the other has
                        ' not.
                        For Each ObiettivoComunicato As KeyValuePair(Of Date, Boolean) In ObiettiviComunicati
                            Dim bFounded As Boolean = False
                            For Each ObiettivoComunicatoToCheck As KeyValuePair(Of Date, Boolean) In ObiettiviGiornalieriToCheck.ObiettiviComunicati
                                If ObiettivoComunicatoToCheck.Key = ObiettivoComunicato.Key Then
                                    bFounded = True
                                    oRet = (ObiettivoComunicato.Value = ObiettivoComunicatoToCheck.Value)
                                    Exit For
                                End If
                            Next
                            If Not bFounded Or Not oRet Then
                                oRet = False
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
            Return oRet
        Catch ex As Exception
            'NON HO DOVUTO CONFRONTARE UN ELENCO, QUINDI PER IL CONFRONTO USO IL WANNABEEQUALS
            Return MyBase.Equals(obj)
        End Try
    End Function

End Class
End Namespace
