' Holds one installment of a payment condition (row, due type, day offset, percentage,
' end-of-month flag and a set of payment methods keyed by id) and computes its due date from a
' document date. The constructor stores the given clsModPag instances as they are, while Clone
' deep-copies them. CalcDataScadenza uses only the day offset and the end-of-month flag.
Namespace ClassiArticoli
Public Class clsFranzioneCondPag
    Public Sub New()

    End Sub

    Public Sub New(ByVal IdCondPag As Long, ByVal Riga As Long, ByVal TipoScadenza As String, ByVal Giorni As Long, ByVal Perc As Decimal, ByVal FineMese As Decimal, Optional ByVal ModPags As Collection = Nothing)
        nIdCondPag = IdCondPag
        nRiga = Riga
        cTipoScadenza = TipoScadenza
        nGiorni = Giorni
        nPerc = Perc
        ' The Decimal argument converts to Boolean, so any non-zero value sets the end-of-month
        ' flag.
        lFineMese = FineMese
        If Not ModPags Is Nothing Then
            For Each oModPag As clsModPag In ModPags
                ' Keys are the id as text. A later entry whose id is already present is skipped,
                ' so the first one wins. The instances themselves are stored, not copies.
                If Not oModPags.Contains(oModPag.IdModPag.ToString) Then
                    oModPags.Add(oModPag, oModPag.IdModPag.ToString)
                End If
            Next
        End If
    End Sub

    Public ReadOnly Property IdCondPag() As Long
        Get
            Return nIdCondPag
        End Get
    End Property

    Public ReadOnly Property Riga() As Long
        Get
            Return nRiga
        End Get
    End Property


    Public ReadOnly Property TipoScadenza() As String
        Get
            Return cTipoScadenza
        End Get
    End Property

    Public ReadOnly Property Giorni() As Long
        Get
            Return nGiorni
        End Get
    End Property

    Public ReadOnly Property Perc() As Decimal
        Get
            Return nPerc
        End Get
    End Property

    Public ReadOnly Property FineMese() As Boolean
        Get
            Return lFineMese
        End Get
    End Property

    Public ReadOnly Property ModPags() As Collection
        Get
            Return oModPags
        End Get
    End Property

    Private nIdCondPag As Long = 0
    Private nRiga As Long = 0
    Private cTipoScadenza As String = ""
    Private nGiorni As Long = 0
    Private nPerc As Decimal = 0
    Private lFineMese As Boolean = False
    Private oModPags As New Collection

    Public Function Clone() As clsFranzioneCondPag
        Dim oRet As New clsFranzioneCondPag
        oRet.nIdCondPag = Me.nIdCondPag
        oRet.nRiga = Me.nRiga
        oRet.cTipoScadenza = Me.cTipoScadenza
        oRet.nGiorni = Me.nGiorni
        oRet.nPerc = Me.nPerc
        oRet.lFineMese = Me.lFineMese
        ' A fresh collection is created so the clone never shares its list with the original, and
        ' each method in it is cloned as well.
        oRet.oModPags = New Collection

        If Not oModPags Is Nothing Then
            For Each oModPag As clsModPag In Me.oModPags
                If Not oRet.oModPags.Contains(oModPag.IdModPag.ToString) Then
                    oRet.oModPags.Add(oModPag.Clone, oModPag.IdModPag.ToString)
                End If
            Next
        End If

        Return oRet
    End Function

    Public Function CalcDataScadenza(ByVal dDataDocumento As Date) As Date
        Dim dRet As Date = dDataDocumento
        Try
            ' A zero or negative day count leaves the document date unchanged.
            If nGiorni > 0 Then
                dRet = dRet.AddDays(nGiorni)
            End If

            If lFineMese Then
                ' Jumps to the first day of the following month and steps back one day, which
                ' gives the last day of the month the date falls in; for example, a date on the
                ' 9th becomes the last day of that same month.
                Dim dDate1 As Date = dRet.AddMonths(1)
                dRet = New Date(dDate1.Year, dDate1.Month, 1).AddDays(-1)
            End If

        Catch ex As Exception
        End Try

        ' An exception such as a date overflow is swallowed and the value reached so far is kept.
        ' This clamp ensures the result is never earlier than the document date.
        If dRet < dDataDocumento Then dRet = dDataDocumento

        Return dRet
    End Function
End Class
End Namespace
