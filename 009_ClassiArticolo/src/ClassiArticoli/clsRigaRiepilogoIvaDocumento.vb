' Builds per-VAT-rate totals for a document's active lines (IdStato 0) and splits the document
' header discount across rates. clsRigaRiepilogoIvaDocumento keeps one clsIVA and the owning
' clsDocumento, and it recomputes every total on each property read by walking oDocumento.Righe.
' Results therefore follow any later change to the lines, and nothing is cached.
' clsScontoDocumentoPerAliquota works the same way for one rate's share of the header discount,
' and its shared CalcProspettoSconti creates those shares. Gross and net amounts are converted
' through clsIVA.CalcImponibile and clsIVA.CalcIva.
Imports System.Collections
Imports Priradex.Data

Namespace ClassiArticoli
''' <summary>
''' One row of a VAT summary: the IdIva of oIVA decides which document lines belong to the row, and
''' all totals are derived from the current lines of oDocumento whenever a property is read.
''' </summary>
Public Class clsRigaRiepilogoIvaDocumento
    Private oIVA As clsIVA = Nothing
    Private oDocumento As clsDocumento
    ''' <summary>
    ''' Header discount percentage for this row, either copied from the document or passed
    ''' explicitly, depending on the constructor.
    ''' </summary>
    Private nPercSconto As Decimal = 0
    Private nValSconto As Decimal = 0
    'costruttore che carica il riepilogo iva dal database
    Public Sub New(ByVal IdIva As Long, ByVal Connection As IConnection, ByVal Documento As clsDocumento)
        ' Loads the rate through the given connection; Documento is dereferenced just after for
        ' its discount values, so it must not be Nothing.
        oIVA = New clsIVA(IdIva, Connection, False)
        oDocumento = Documento
        nPercSconto = Documento.PercSconto
        nValSconto = Documento.ValSconto
    End Sub
    Public Sub New(ByVal IdIva As Long, ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByVal PercSconto As Decimal, ByVal ValSconto As Decimal)
        oIVA = New clsIVA(IdIva, Connection, False)
        oDocumento = Documento
        nPercSconto = PercSconto
        nValSconto = ValSconto
    End Sub
    'costruttore che carica il riepilogo iva senza leggere dal database
    Public Sub New(ByVal Iva As clsIVA, ByVal Documento As clsDocumento, ByVal PercSconto As Decimal, ByVal ValSconto As Decimal)
        ' Keeps the object returned by Iva.Clone rather than the passed instance; Iva must not be
        ' Nothing.
        oIVA = Iva.Clone
        oDocumento = Documento
        nPercSconto = PercSconto
        nValSconto = ValSconto
    End Sub
    'costruttore che carica il riepilogo iva senza leggere dal database
    Public Sub New(ByVal Iva As clsIVA, ByVal Documento As clsDocumento)
        oIVA = Iva.Clone
        oDocumento = Documento
        nPercSconto = Documento.PercSconto
        nValSconto = Documento.ValSconto
    End Sub
    'proprietà che restituisce l'iva della riga di riepilogo
    ReadOnly Property Iva() As clsIVA
        Get
            Return oIVA
        End Get
    End Property
    'proprietà che restituisce la percentuale di sconto
    ReadOnly Property PercSconto() As Decimal
        Get
            Return nPercSconto
        End Get
    End Property
    'proprietà che restituisce il valore dello sconto
    ReadOnly Property ValSconto() As Decimal
        Get
            Return nValSconto
        End Get
    End Property
    ''' <summary>
    ''' Replaces the discount value set by the constructor, which changes what ValSconto returns
    ''' from then on.
    ''' </summary>
    Public Sub SetValScontoPerAliquota(ByVal nValoreSconto As Decimal)
        nValSconto = nValoreSconto
    End Sub
    'proprietà che restituisce il totale imponibile senza gli sconti di riga
    ReadOnly Property TotaleImponibilePerAliquotaSenzaScontiRiga() As Decimal
        Get
            Dim TotaleImponibile As Decimal = 0, TotaleImponibileParziale As Decimal = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        If oRiga.Iva.IdIva = oIVA.IdIva Then
                            TotaleImponibileParziale += oRiga.ImportoScontato
                            TotaleImponibile = oRiga.Iva.CalcImponibile(TotaleImponibileParziale, oRiga.Iva.Arrotondamento)
                        End If
                    End If
                End If
            Next
            TotaleImponibile = 0
            TotaleImponibileParziale = 0
            ' A line is included when the document's applied rate has this row's IdIva, and then
            ' every active line counts whatever its own rate is. A line is also included when its
            ' own rate matches this row's IdIva, even if the document's applied rate differs.
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If (Not oDocumento.AliquotaIvaApplicata Is Nothing AndAlso oDocumento.AliquotaIvaApplicata.IdIva = oIVA.IdIva) OrElse (Not oRiga.Iva Is Nothing AndAlso oRiga.Iva.IdIva = oIVA.IdIva) Then
                        Dim PrezzoPerImp As Decimal = 0
                        If Not oRiga.Listino Is Nothing Then
                            ' Unit gross price from the price list is Lordo divided by QtaUni,
                            ' with a QtaUni of zero or less treated as 1. For example, Lordo 12
                            ' with QtaUni 6 gives 2, and with QtaUni 0 it gives 12; lines without
                            ' a Listino add nothing.
                            PrezzoPerImp = oRiga.Listino.Lordo / Math.Max(oRiga.Listino.QtaUni, 1D)
                        End If
                        'moltiplico per la qta di tutte le righe
                        TotaleImponibileParziale += PrezzoPerImp * oRiga.Qta
                        Dim ImponibileRiga As Decimal = 0
                        If (Not oDocumento.AliquotaIvaApplicata Is Nothing) Then
                            ' When the document has an applied rate, that rate and its rounding
                            ' are used for the conversion instead of the line's own rate.
                            ImponibileRiga = oDocumento.AliquotaIvaApplicata.CalcImponibile(PrezzoPerImp, oDocumento.AliquotaIvaApplicata.Arrotondamento)
                        Else
                            ' oRiga.Iva is not Nothing here: with no applied rate, the inclusion
                            ' test can only pass through its second clause, which checks it.
                            ImponibileRiga = oRiga.Iva.CalcImponibile(PrezzoPerImp, oRiga.Iva.Arrotondamento)
                        End If
                        ' Conversion and rounding happen per unit before multiplying by quantity.
                        ' For example, a unit net of 1.64 with Qta 3 adds 4.92, which can differ
                        ' from converting the whole line amount at once.
                        TotaleImponibile += ImponibileRiga * oRiga.Qta
                    End If
                End If
            Next
            Return TotaleImponibile
        End Get
    End Property
    ''' <summary>
    ''' Same line selection and per-unit conversion as TotaleImponibilePerAliquotaSenzaScontiRiga,
    ''' but the unit price comes from CalcPrezzoRigaScontato instead of the price list.
    ''' </summary>
    ReadOnly Property TotaleImponibilePerAliquota() As Decimal
        Get
            Dim TotaleImponibile As Decimal = 0, TotaleImponibileParziale As Decimal = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        If oRiga.Iva.IdIva = oIVA.IdIva Then
                            TotaleImponibileParziale += oRiga.ImportoScontato
                            TotaleImponibile = oRiga.Iva.CalcImponibile(TotaleImponibileParziale, oRiga.Iva.Arrotondamento)
                        End If
                    End If
                End If
            Next
            TotaleImponibile = 0
            TotaleImponibileParziale = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If (Not oDocumento.AliquotaIvaApplicata Is Nothing AndAlso oDocumento.AliquotaIvaApplicata.IdIva = oIVA.IdIva) OrElse (Not oRiga.Iva Is Nothing AndAlso oRiga.Iva.IdIva = oIVA.IdIva) Then
                        ' Passing 0 as the header discount keeps the header discount out of this
                        ' total; the discounted variants below pass oDocumento.PercSconto in this
                        ' position.
                        Dim PrezzoPerImp As Decimal = clsRigaDocumento.CalcPrezzoRigaScontato(oRiga, 0, oDocumento.AliquotaIvaApplicata)
                        'moltiplico per la qta di tutte le righe
                        TotaleImponibileParziale += PrezzoPerImp * oRiga.Qta
                        Dim ImponibileRiga As Decimal = 0
                        If (Not oDocumento.AliquotaIvaApplicata Is Nothing) Then
                            ImponibileRiga = oDocumento.AliquotaIvaApplicata.CalcImponibile(PrezzoPerImp, oDocumento.AliquotaIvaApplicata.Arrotondamento)
                        Else
                            ImponibileRiga = oRiga.Iva.CalcImponibile(PrezzoPerImp, oRiga.Iva.Arrotondamento)
                        End If

                        TotaleImponibile += ImponibileRiga * oRiga.Qta
                    End If
                End If
            Next
            Return TotaleImponibile
        End Get
    End Property
    ''' <summary>
    ''' Gross total for this rate: the unit price from CalcPrezzoRigaScontato with no header
    ''' discount, times quantity, with no VAT conversion.
    ''' </summary>
    ReadOnly Property TotaleImportoPerAliquota() As Decimal
        Get
            Dim TotaleImporto As Decimal = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        If oRiga.Iva.IdIva = oIVA.IdIva Then
                            'se lo sconto è uguale a zero, allora lo sconto può essere perchè stato inserito o perché stato cambiato il listino
                            If oRiga.ValSconto = 0 Then
                                TotaleImporto += oRiga.Importo
                            Else
                                TotaleImporto += oRiga.ImportoScontato
                            End If
                        End If
                    End If
                End If
            Next
            TotaleImporto = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    ' Same inclusion rule as the net totals, so the gross and net figures for a
                    ' row cover the same lines.
                    If (Not oDocumento.AliquotaIvaApplicata Is Nothing AndAlso oDocumento.AliquotaIvaApplicata.IdIva = oIVA.IdIva) OrElse (Not oRiga.Iva Is Nothing AndAlso oRiga.Iva.IdIva = oIVA.IdIva) Then
                        Dim PrezzoPerImp As Decimal = clsRigaDocumento.CalcPrezzoRigaScontato(oRiga, 0, oDocumento.AliquotaIvaApplicata)
                        'moltiplico per la qta di tutte le righe
                        TotaleImporto += PrezzoPerImp * oRiga.Qta
                    End If
                End If
            Next
            Return TotaleImporto
        End Get
    End Property
    'proprietà che restituisce il totale dell'imponibile scontato
    ReadOnly Property TotaleImponibileScontatoPerAliquota() As Decimal
        Get
            Dim TotaleImponibileAliquota As Decimal = 0
            TotaleImponibileAliquota = TotaleImponibilePerAliquota
            'se c'è uno sconto testa lo sotraggo
            If nValSconto > 0 Then
                Dim ValScontoIvato As Object = 0
                For Each oRiga As clsRigaDocumento In oDocumento.Righe
                    If oRiga.IdStato = 0 Then
                        If Not oRiga.Iva Is Nothing Then
                            If oRiga.Iva.IdIva = oIVA.IdIva Then
                                ValScontoIvato = oRiga.Iva.CalcImponibile(nValSconto, -1)
                                Exit For
                            End If
                        End If
                    End If
                Next
                TotaleImponibileAliquota -= ValScontoIvato
            ElseIf nPercSconto > 0 Then
                'sottraggo lo sconto stampato percentuale senza centesimi, poichè l'utente vede e ragione sullo sconto stampato
                TotaleImponibileAliquota -= Math.Round(TotaleImponibileAliquota / 100 * nPercSconto, 2)
            End If
            TotaleImponibileAliquota = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If (Not oDocumento.AliquotaIvaApplicata Is Nothing AndAlso oDocumento.AliquotaIvaApplicata.IdIva = oIVA.IdIva) OrElse (Not oRiga.Iva Is Nothing AndAlso oRiga.Iva.IdIva = oIVA.IdIva) Then
                        ' The header discount enters only through CalcPrezzoRigaScontato, using
                        ' the document's PercSconto rather than this row's nPercSconto or
                        ' nValSconto.
                        Dim PrezzoPerImp As Decimal = clsRigaDocumento.CalcPrezzoRigaScontato(oRiga, oDocumento.PercSconto, oDocumento.AliquotaIvaApplicata)
                        Dim ImponibileRiga As Decimal = 0
                        If (Not oDocumento.AliquotaIvaApplicata Is Nothing) Then
                            ImponibileRiga = oDocumento.AliquotaIvaApplicata.CalcImponibile(PrezzoPerImp, oDocumento.AliquotaIvaApplicata.Arrotondamento)
                        Else
                            ImponibileRiga = oRiga.Iva.CalcImponibile(PrezzoPerImp, oRiga.Iva.Arrotondamento)
                        End If

                        ' Each line adds its per-unit net, rounded with the chosen rate, times its
                        ' quantity.
                        TotaleImponibileAliquota += ImponibileRiga * oRiga.Qta
                    End If
                End If
            Next
            Return TotaleImponibileAliquota
        End Get
    End Property
    'proprietà che restituisce il totale dell'importo scontato
    ReadOnly Property TotaleImportoScontatoPerAliquota() As Decimal
        Get
            Dim TotaleImportoAliquota As Decimal = 0

            'se c'è uno sconto testa lo sotraggo
            TotaleImportoAliquota = TotaleImportoPerAliquota
            If nPercSconto > 0 Then
                'sottraggo lo sconto stampato percentuale senza centesimi, poichè l'utente vede e ragione sullo sconto stampato
                TotaleImportoAliquota -= Math.Round(TotaleImportoAliquota / 100 * nPercSconto, 2)
            ElseIf nValSconto > 0 Then
                TotaleImportoAliquota -= nValSconto
            End If

            TotaleImportoAliquota = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If (Not oDocumento.AliquotaIvaApplicata Is Nothing AndAlso oDocumento.AliquotaIvaApplicata.IdIva = oIVA.IdIva) OrElse (Not oRiga.Iva Is Nothing AndAlso oRiga.Iva.IdIva = oIVA.IdIva) Then
                        ' Gross counterpart of TotaleImponibileScontatoPerAliquota: the same lines
                        ' and the same discounted unit price, with no VAT conversion.
                        Dim PrezzoPerImp As Decimal = clsRigaDocumento.CalcPrezzoRigaScontato(oRiga, oDocumento.PercSconto, oDocumento.AliquotaIvaApplicata)
                        TotaleImportoAliquota += PrezzoPerImp * oRiga.Qta
                    End If
                End If
            Next

            Return TotaleImportoAliquota
        End Get
    End Property
    ''' <summary>
    ''' Header discount for this rate in gross terms: the total with no header discount minus the
    ''' total with the document's PercSconto. For example, 200 and 180 give 20.
    ''' </summary>
    Function ValScontoImporto() As Decimal
        Return TotaleImportoPerAliquota - TotaleImportoScontatoPerAliquota
    End Function
End Class

''' <summary>
''' One rate's share of the document header discount, as produced by CalcProspettoSconti; nValSconto
''' is the value assigned to this rate, or 0 when the header discount is a percentage.
''' </summary>
Public Class clsScontoDocumentoPerAliquota
    Private oDocumento As clsDocumento = Nothing
    Private oIva As clsIVA = Nothing
    Private nValSconto As Decimal = 0
    Public Sub New(ByVal oDocumento As clsDocumento, ByVal oIva As clsIVA, ByVal nValSconto As Decimal)
        Me.oDocumento = oDocumento
        Me.oIva = oIva
        Me.nValSconto = nValSconto
    End Sub
    ''' <summary>
    ''' Gross total after line discounts of the active lines whose rate has the same IdIva as oIva.
    ''' </summary>
    Public ReadOnly Property Importo As Decimal
        Get
            Dim TotaleImportoAliquota As Decimal = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        If oRiga.Iva.IdIva = oIva.IdIva Then
                            TotaleImportoAliquota += oRiga.ImportoScontato
                        End If
                    End If
                End If
            Next
            Return TotaleImportoAliquota
        End Get
    End Property
    ''' <summary>
    ''' Net counterpart of Importo, summing ImponibileScontato over the same lines.
    ''' </summary>
    Public ReadOnly Property Imponibile As Decimal
        Get
            Dim TotaleImportoAliquota As Decimal = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        If oRiga.Iva.IdIva = oIva.IdIva Then
                            TotaleImportoAliquota += oRiga.ImponibileScontato
                        End If
                    End If
                End If
            Next
            Return TotaleImportoAliquota
        End Get
    End Property
    Public ReadOnly Property ValIva As Decimal
        Get
            Dim ValoreIvaAliquota As Decimal = 0
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        If oRiga.Iva.IdIva = oIva.IdIva Then
                            ' VAT already inside the lines of this rate, taken as the gap between
                            ' each line's discounted gross and discounted net amounts.
                            ValoreIvaAliquota += oRiga.ImportoScontato - oRiga.ImponibileScontato
                        End If
                    End If
                End If
            Next
            Return ValoreIvaAliquota
        End Get
    End Property
    Public ReadOnly Property TotaleScontoLordo As Decimal
        Get
            Dim TotaleScontoDoc As Decimal = 0
            ' A value assigned by CalcProspettoSconti takes precedence; otherwise the document
            ' percentage is applied to this rate's Importo.
            If nValSconto > 0 Then
                TotaleScontoDoc = nValSconto
            ElseIf oDocumento.PercSconto > 0 Then
                Dim nArrot As Integer = 2
                If Not oDocumento.Valuta Is Nothing Then
                    ' Decimal places come from the document currency and default to 2; Math.Round
                    ' throws if the value falls outside 0 to 28.
                    nArrot = Convert.ToInt32(oDocumento.Valuta.Arrotondamento)
                End If
                ' For example, Importo 250 with PercSconto 10 and 2 decimals gives 25.00.
                TotaleScontoDoc = Math.Round(Importo / 100 * oDocumento.PercSconto, nArrot)
            Else
                TotaleScontoDoc = 0
            End If
            Return TotaleScontoDoc
        End Get
    End Property
    Public ReadOnly Property TotaleScontoNetto As Decimal
        Get
            ' The gross discount is computed exactly as in TotaleScontoLordo, so a change to one
            ' calculation should be mirrored in the other.
            Dim TotaleScontoDoc As Decimal = 0
            If nValSconto > 0 Then
                TotaleScontoDoc = nValSconto
            ElseIf oDocumento.PercSconto > 0 Then
                Dim nArrot As Integer = 2
                If Not oDocumento.Valuta Is Nothing Then
                    nArrot = Convert.ToInt32(oDocumento.Valuta.Arrotondamento)
                End If
                TotaleScontoDoc = Math.Round(Importo / 100 * oDocumento.PercSconto, nArrot)
            Else
                TotaleScontoDoc = 0
            End If
            If TotaleScontoDoc > 0 Then
                ' Only a positive discount goes through oIva.CalcImponibile to get its net part;
                ' zero is returned unchanged.
                TotaleScontoDoc = oIva.CalcImponibile(TotaleScontoDoc, -1)
            End If
            Return TotaleScontoDoc
        End Get
    End Property
    Public ReadOnly Property TotaleImponibileScontato As Decimal
        Get
            ' Net amount of this rate after removing the net part of its header discount.
            Return Imponibile - TotaleScontoNetto
        End Get
    End Property
    Public ReadOnly Property TotaleIvaScontata As Decimal
        Get
            ' Line VAT minus the VAT attributed to the discount.
            Return ValIva - TotaleValoreIvaSconto
        End Get
    End Property
    Public ReadOnly Property TotaleValoreIvaSconto As Decimal
        Get
            ' VAT computed by oIva on the net discount, which ties this value to
            ' TotaleScontoNetto.
            Return oIva.CalcIva(TotaleScontoNetto, -1)
        End Get
    End Property
    Public ReadOnly Property ScontoInValore As Boolean
        Get
            ' False for every entry built by the percentage branch of CalcProspettoSconti, which
            ' passes 0.
            Return nValSconto > 0
        End Get
    End Property
    Public ReadOnly Property PercIva As Decimal
        Get
            Return oIva.Perc
        End Get
    End Property
    ''' <summary>
    ''' Returns a SortedList keyed 1, 2, 3… in creation order, with clsScontoDocumentoPerAliquota
    ''' values. It is empty when neither ValSconto nor PercSconto of the document is positive.
    ''' </summary>
    Public Shared Function CalcProspettoSconti(oDocumento As clsDocumento) As SortedList
        Dim ProspSconto As New SortedList
        'sottraggo lo sconto con l'aliquota iva più alta
        If oDocumento.ValSconto > 0 Then
            Dim ValSconto As Decimal = oDocumento.ValSconto
            Dim IdiviaAlta As Long = -1, PercAliquotaAlta As Decimal = 0
            Dim oAliqoteCalcolate As New SortedList
            Dim oIvaMax As clsIVA = Nothing
            ' Assigns the value discount rate by rate, from the highest percentage down, until the
            ' discount is used up or no unprocessed rate remains.
            Do While ValSconto > 0
                ' Reset on every pass, so each pass searches only among the rates not yet recorded
                ' in oAliqoteCalcolate.
                IdiviaAlta = -1 : PercAliquotaAlta = 0 : oIvaMax = Nothing
                For Each oRiga As clsRigaDocumento In oDocumento.Righe
                    If oRiga.IdStato = 0 Then
                        If Not oRiga.Iva Is Nothing Then
                            ' The IdiviaAlta = -1 test lets the first candidate win. The strict >
                            ' then keeps the first line found among rates with equal Perc, and
                            ' oIvaMax is that line's clsIVA object.
                            If Not oAliqoteCalcolate.ContainsKey(oRiga.Iva.IdIva) AndAlso (IdiviaAlta = -1 Or oRiga.Iva.Perc > PercAliquotaAlta) Then
                                IdiviaAlta = oRiga.Iva.IdIva
                                PercAliquotaAlta = oRiga.Iva.Perc
                                oIvaMax = oRiga.Iva
                            End If
                        End If
                    End If
                Next
                'se non ci sono aliquote da applicare lo sconto allora esco
                If IdiviaAlta = -1 Then
                    ' No unprocessed rate is left. Any discount still remaining at this point,
                    ' once all rate totals are exhausted, stays unassigned.
                    Exit Do
                Else
                    ' Recording the rate guarantees termination, because each distinct IdIva is
                    ' picked at most once.
                    oAliqoteCalcolate.Add(IdiviaAlta, 0)
                End If
                Dim ImportoPerSconto As Decimal = 0
                For Each oRiga As clsRigaDocumento In oDocumento.Righe
                    If oRiga.IdStato = 0 Then
                        If Not oRiga.Iva Is Nothing Then
                            If oRiga.Iva.IdIva = IdiviaAlta Then
                                ' All active lines sharing the chosen IdIva are summed, not only
                                ' the line that supplied oIvaMax.
                                ImportoPerSconto += oRiga.ImportoScontato
                            End If
                        End If
                    End If
                Next
                ' A rate whose total is zero or negative gets no entry but stays marked as
                ' processed.
                If ImportoPerSconto > 0 Then
                    ' For example, with ValSconto 150, a 22% rate totalling 100 and a 10% rate
                    ' totalling 80, the first pass assigns 100 (leaving 50) and the second assigns
                    ' 50.
                    If ValSconto > ImportoPerSconto Then
                        ' Count + 1 as key makes enumeration order match allocation order, highest
                        ' rate first.
                        ProspSconto.Add(ProspSconto.Count + 1, New clsScontoDocumentoPerAliquota(oDocumento, oIvaMax, ImportoPerSconto))
                        ValSconto -= ImportoPerSconto
                    Else
                        ProspSconto.Add(ProspSconto.Count + 1, New clsScontoDocumentoPerAliquota(oDocumento, oIvaMax, ValSconto))
                        ' Setting the remainder to zero ends the loop after this partial
                        ' allocation.
                        ValSconto = 0
                    End If
                End If
            Loop
            'se c'è uno sconto testa percentuale lo ripartisco per aliquota
        ElseIf oDocumento.PercSconto > 0 Then
            ' For a percentage discount each entry gets 0 as its value, so TotaleScontoLordo later
            ' applies the document's PercSconto to that rate's Importo.
            Dim oAliqoteCalcolate As New SortedList
            For Each oRiga As clsRigaDocumento In oDocumento.Righe
                If oRiga.IdStato = 0 Then
                    If Not oRiga.Iva Is Nothing Then
                        ' The ContainsKey guard prevents the duplicate-key error SortedList.Add
                        ' would raise, giving one entry per distinct IdIva in order of first
                        ' appearance among active lines.
                        If Not oAliqoteCalcolate.ContainsKey(oRiga.Iva.IdIva) Then
                            oAliqoteCalcolate.Add(oRiga.Iva.IdIva, 0)
                            ProspSconto.Add(ProspSconto.Count + 1, New clsScontoDocumentoPerAliquota(oDocumento, oRiga.Iva, 0))
                        End If
                    End If
                End If
            Next
        End If
        Return ProspSconto
    End Function

End Class

End Namespace
