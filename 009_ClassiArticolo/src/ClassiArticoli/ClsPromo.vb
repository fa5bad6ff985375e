' Models a promotion with an id, description, enable flag, validity window and a dictionary of
' clsGruppoPromo groups, and decides whether it applies by checking every group. Evaluation runs
' as ResetPromo to clear group checks and the multiplier, then VerificaPromo to ask each group and
' store the outcome that PromoValida reads. TotaleScontoPromo adds up the group discounts, and
' ApplicaMoltiplicatore scales the discounted quantities. A shared dictionary maps promo ids to
' descriptions for all instances. The copy constructor and Clone both deep-copy the groups and the
' receipt descriptions.
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Namespace ClassiArticoli
    Public Class clsPromo
        Private nIdPromo As Long = 0
        Private cDescr As String = ""
        Private nEnabled As Long = 0
        Private oGruppi As New Dictionary(Of Long, clsGruppoPromo)
        Private dInizioValidita As Date = Date.MinValue
        Private dFineValidita As Date = Date.MinValue
        Private lPromoVerificata As Boolean = False
        Private lPromoStoricizzata As Boolean = False
        ''' <summary>
        ''' Starts at 1, and ResetPromo puts it back to 1; ApplicaMoltiplicatore changes nothing
        ''' unless it is above 1.
        ''' </summary>
        Private nMoltiplicatore As Long = 1
        Public PrintDescScontrino As Long = 0
        Public DescrizionePerOgniScontrino As List(Of String)
        ''' <summary>
        ''' Shared by every instance, so entries added through one promo are visible to all until
        ''' ResetDescPromo replaces the dictionary.
        ''' </summary>
        Private Shared ListDescPromo As Dictionary(Of Long, String) = New Dictionary(Of Long, String)
        ''' <summary>
        ''' Every other constructor chains here through Me.New, so DescrizionePerOgniScontrino is
        ''' never Nothing straight after construction.
        ''' </summary>
        Public Sub New()
            DescrizionePerOgniScontrino = New List(Of String)
        End Sub
        Public Sub New(IdPromo As Long, Descr As String)
            Me.New
            Me.IdPromo = IdPromo
            Me.Descr = Descr
        End Sub

        Public Sub New(IdPromo As Long, Descr As String, Inizio As Date)
            Me.New(IdPromo, Descr)
            Me.InizioValidita = Inizio
        End Sub

        Public Sub New(IdPromo As Long, Descr As String, Inizio As Date, Fine As Date)
            Me.New(IdPromo, Descr, Inizio)
            Me.FineValidita = Fine
        End Sub
        ''' <summary>
        ''' Deep copy that keeps the source's dictionary keys and copies each group through the
        ''' clsGruppoPromo copy constructor. The verified flag is copied, but the multiplier is not,
        ''' so it stays at 1.
        ''' </summary>
        Public Sub New(oPromo As clsPromo)
            Me.New
            Me.nIdPromo = oPromo.nIdPromo
            Me.cDescr = oPromo.cDescr
            Me.nEnabled = oPromo.nEnabled
            Me.oGruppi = New Dictionary(Of Long, clsGruppoPromo)
            ' The Gruppi setter accepts any value, including Nothing, so the groups are copied
            ' only when a dictionary is present.
            If Not oPromo.Gruppi Is Nothing Then
                For Each kvp As KeyValuePair(Of Long, clsGruppoPromo) In oPromo.Gruppi
                    Me.oGruppi.Add(kvp.Key, New clsGruppoPromo(kvp.Value))
                Next
            End If
            Me.dInizioValidita = oPromo.dInizioValidita
            Me.dFineValidita = oPromo.dFineValidita
            Me.lPromoVerificata = oPromo.lPromoVerificata
            Me.lPromoStoricizzata = oPromo.lPromoStoricizzata
            Me.PrintDescScontrino = oPromo.PrintDescScontrino
            Me.DescrizionePerOgniScontrino = New List(Of String)
            For Each titolo As String In oPromo.DescrizionePerOgniScontrino
                Me.DescrizionePerOgniScontrino.Add(titolo)
            Next
        End Sub
        Public Property IdPromo() As Long
            Get
                Return Me.nIdPromo
            End Get
            Set(ByVal Value As Long)
                Me.nIdPromo = Value
            End Set
        End Property
        Public Property Descr() As String
            Get
                Return Me.cDescr
            End Get
            Set(ByVal Value As String)
                Me.cDescr = Value
            End Set
        End Property
        Public Property InizioValidita() As Date
            Get
                Return Me.dInizioValidita
            End Get
            Set(ByVal value As Date)
                Me.dInizioValidita = value
            End Set
        End Property
        Public Property FineValidita() As Date
            Get
                Return Me.dFineValidita
            End Get
            Set(ByVal value As Date)
                Me.dFineValidita = value
            End Set
        End Property
        Public Property Enabled() As Long
            Get
                Return Me.nEnabled
            End Get
            Set(ByVal Value As Long)
                Me.nEnabled = Value
            End Set
        End Property
        Public Property PromoStoricizzata() As Boolean
            Get
                Return lPromoStoricizzata
            End Get
            Set(ByVal value As Boolean)
                lPromoStoricizzata = Value
            End Set
        End Property
        Public Property Gruppi() As Dictionary(Of Long, clsGruppoPromo)
            Get
                Return Me.oGruppi
            End Get
            Set(ByVal Value As Dictionary(Of Long, clsGruppoPromo))
                Me.oGruppi = Value
            End Set
        End Property
        ''' <summary>
        ''' Checks against the current local date and time.
        ''' </summary>
        Overloads Function IsPeriodoPromoValido() As Boolean
            Return Me.IsPeriodoPromoValido(Date.Now)
        End Function
        ''' <summary>
        ''' Date.MinValue means unset. An unset start makes the promo never valid. An unset end
        ''' leaves it open from the start onward. With a start set and an end of MinValue, any dDate
        ''' at or after the start returns True. Both comparisons include the time of day.
        ''' </summary>
        Overloads Function IsPeriodoPromoValido(dDate As Date) As Boolean
            Dim oRet As Boolean = False
            If dInizioValidita <> Date.MinValue AndAlso dInizioValidita <= dDate Then
                If dFineValidita = Date.MinValue Then
                    oRet = True
                Else
                    oRet = dFineValidita >= dDate
                End If
            End If
            Return oRet
        End Function


        ''' <summary>
        ''' Call this before VerificaPromo when re-evaluating, so that results from an earlier check
        ''' do not carry over.
        ''' </summary>
        Sub ResetPromo()
            lPromoVerificata = False
            For Each oGPromo As KeyValuePair(Of Long, clsGruppoPromo) In Gruppi
                oGPromo.Value.ResetCheckGruppo()
            Next
            nMoltiplicatore = 1
        End Sub
        ''' <summary>
        ''' Calls VerificaGruppo on every group, with no early exit, and counts how many succeed.
        ''' For example, with 3 groups of which 2 verify, the result is False.
        ''' </summary>
        Function VerificaPromo() As Boolean
            Dim oRet As Boolean = False
            Dim gruppiTrovati As Int64 = 0
            lPromoVerificata = False
            For Each oGPromo As KeyValuePair(Of Long, clsGruppoPromo) In Gruppi
                If oGPromo.Value.VerificaGruppo Then
                    gruppiTrovati = gruppiTrovati + 1
                End If
            Next

            ' The promo is verified only when it has at least one group and the count of verified
            ' groups reaches Gruppi.Count. An empty dictionary therefore gives False.
            oRet = Gruppi.Count > 0 AndAlso Not gruppiTrovati < Gruppi.Count
            lPromoVerificata = oRet
            Return oRet
        End Function
        ''' <summary>
        ''' Returns the outcome of the last VerificaPromo call, and is False again after ResetPromo.
        ''' </summary>
        ReadOnly Property PromoValida
            Get
                Return lPromoVerificata
            End Get
        End Property
        ''' <summary>
        ''' Sums every group's discount regardless of whether VerificaPromo succeeded.
        ''' </summary>
        ReadOnly Property TotaleScontoPromo() As Decimal
            Get
                Dim sConto As Decimal = 0
                For Each oGPromo As KeyValuePair(Of Long, clsGruppoPromo) In Gruppi
                    sConto += oGPromo.Value.TotaleScontoGruppo
                Next
                Return sConto
            End Get
        End Property

        Public Shared Sub ResetDescPromo()
            ListDescPromo = New Dictionary(Of Long, String)
        End Sub
        ''' <summary>
        ''' The first description stored for an id wins, and later calls with the same id are
        ''' ignored.
        ''' </summary>
        Public Shared Sub AddDescPromoDescPromo(IdPromo As Long, Descr As String)
            If Not ListDescPromo.ContainsKey(IdPromo) Then
                ListDescPromo.Add(IdPromo, Descr)
            End If
        End Sub
        ''' <summary>
        ''' Returns an empty string for ids that were never added.
        ''' </summary>
        Public Shared Function GetDescrizionePromo(IdPromo As Long) As String
            Dim oRet As String = ""

            If ListDescPromo.ContainsKey(IdPromo) Then
                oRet = ListDescPromo(IdPromo)
            End If
            Return oRet
        End Function

        ''' <summary>
        ''' Unlike the copy constructor, this re-keys each cloned group by its GruppoPromo, so two
        ''' groups with the same GruppoPromo would make Add throw. The verified flag and the
        ''' multiplier are not carried over, so they keep their defaults of False and 1.
        ''' </summary>
        Public Function Clone() As clsPromo
            Dim oRet = New clsPromo
            oRet.nIdPromo = Me.nIdPromo
            oRet.cDescr = Me.cDescr
            oRet.dInizioValidita = Me.dInizioValidita
            oRet.dFineValidita = Me.dFineValidita
            oRet.nEnabled = Me.nEnabled
            oRet.lPromoStoricizzata = Me.lPromoStoricizzata
            For Each kvp As KeyValuePair(Of Long, clsGruppoPromo) In oGruppi
                Dim oGruppo As clsGruppoPromo = kvp.Value.Clone
                oRet.Gruppi.Add(oGruppo.GruppoPromo, oGruppo)
            Next
            oRet.PrintDescScontrino = Me.PrintDescScontrino
            oRet.DescrizionePerOgniScontrino = New List(Of String)
            For Each titolo As String In Me.DescrizionePerOgniScontrino
                oRet.DescrizionePerOgniScontrino.Add(titolo)
            Next
            Return oRet
        End Function
        Public Property Moltiplicatore() As Long
            Get
                Return nMoltiplicatore
            End Get
            Set(ByVal Value As Long)
                nMoltiplicatore = Value
            End Set
        End Property
        ''' <summary>
        ''' Multiplies Qta and QtaScontata for each discounted-article entry in every group. With
        ''' Moltiplicatore 3, a Qta of 2 and a QtaScontata of 1 become 6 and 3. Each call multiplies
        ''' again, so calling it twice with 3 scales the quantities by 9.
        ''' </summary>
        Public Sub ApplicaMoltiplicatore()

            If Moltiplicatore > 1 Then
                For Each kvp As KeyValuePair(Of Long, clsGruppoPromo) In Gruppi
                    For Each Check As KeyValuePair(Of Long, clsGruppoPromo.clsPromoCheckQta) In kvp.Value.ListaArticoliScontati
                        Check.Value.Qta = Check.Value.Qta * Moltiplicatore
                        Check.Value.QtaScontata = Check.Value.QtaScontata * Moltiplicatore
                    Next
                Next
            End If
        End Sub
    End Class
End Namespace
