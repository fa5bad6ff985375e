' Builds an ordered list of billable order lines from a queue of document rows, keyed so that
' identical lines are grouped together. `clsRigheOrdineCreator` collects rows, wraps each main row
' (sub-row 0) in a `clsRigaPrincipaleDaFatturare` and attaches each sub-row to its main row. It
' then returns `clsRigaDaFatturareAccorpata` groups, ordered by category description and then by
' line key. A grouped line re-raises its members' `ScontatoChanged` as `RigheChanged`, and its
' quantity and amount totals depend on each member's `Scontato` flag. Callers fill the queue with
' `AddQueueRigaOrdineDaFatturare` before calling `CreateListRigheOrdini`, and `Reset` empties it.
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class clsRigheOrdineCreator
    ''' <summary>
    ''' Queue of rows awaiting the build, keyed by `KeyRiga`, so the same row key is held only once.
    ''' </summary>
    Private RigheOrdiniDaFatturare As New Collection

    Public Sub Reset()
        RigheOrdiniDaFatturare.Clear()
    End Sub

    Public Function ContatoreRighe() As Long
        Return RigheOrdiniDaFatturare.Count
    End Function

    Public Sub AddQueueRigaOrdineDaFatturare(ByVal oRiga As clsRigaDocumento)
        ' Checking `Contains` first makes re-queuing a row with an existing `KeyRiga` a no-op,
        ' where `Collection.Add` would otherwise raise on the duplicate key.
        If Not RigheOrdiniDaFatturare.Contains(oRiga.KeyRiga) Then
            RigheOrdiniDaFatturare.Add(oRiga, oRiga.KeyRiga)
        End If
    End Sub

    ''' <summary>
    ''' Works in three passes: build main lines, attach sub-rows, then emit groups sorted by
    ''' category and key. `RigheDocumenti` is keyed by line key, so equal keys merge into one group,
    ''' and its insertion order is the output order.
    ''' </summary>
    Public Function CreateListRigheOrdini(ByVal IdArticoloCoperto As Long) As Collection
        Dim RigheDocumenti As Collection = New Collection
        Try
            Dim ListaPrincipali As New Collection
            Dim oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare
            For Each cFatturare As clsRigaDocumento In RigheOrdiniDaFatturare
                If cFatturare.SubRiga = 0 Then
                    ' Main rows of the article `IdArticoloCoperto` are split into one line per
                    ' unit. The loop subtracts 1 while the quantity is above zero, so Qta 3 gives
                    ' three lines, and Qta 2.5 also gives three (2.5, 1.5, 0.5), each with Qta 1.
                    If cFatturare.Articolo IsNot Nothing AndAlso cFatturare.Articolo.IdArticolo = IdArticoloCoperto Then
                        Dim nQta As Decimal = cFatturare.Qta
                        Dim cFatturareSpacchettata As clsRigaDocumento = cFatturare.Clone()
                        cFatturareSpacchettata.Qta = 1 '>> SPACCHETTO IL PRELIEVO PER RENDERLI INDIPENDENTEMENTE SELEZIONABILI
                        While nQta > 0
                            nQta -= 1
                            ' Each unit gets its own clone, so the split lines can later be marked
                            ' `Scontato` one at a time without sharing a row object.
                            oRigaPrincipaleDaFatturare = New clsRigaPrincipaleDaFatturare(cFatturareSpacchettata.Clone())
                            ListaPrincipali.Add(oRigaPrincipaleDaFatturare)
                        End While
                    Else
                        oRigaPrincipaleDaFatturare = New clsRigaPrincipaleDaFatturare(cFatturare)
                        ListaPrincipali.Add(oRigaPrincipaleDaFatturare)
                    End If

                End If
            Next
            '>> Aggiungo le SubRighe
            For Each cFatturare As clsRigaDocumento In RigheOrdiniDaFatturare
                ' A sub-row is matched on `IdDoc`, `IdGruppo` and `NumRiga` and goes only to the
                ' first matching main line because of `Exit For`. Split clones share these ids, so
                ' it lands on the first clone. A sub-row with no match is left out of the result.
                If cFatturare.SubRiga > 0 Then
                    For Each oRigaPrincipaleDaFatturare In ListaPrincipali
                        If oRigaPrincipaleDaFatturare.IdDoc = cFatturare.IdDoc And oRigaPrincipaleDaFatturare.IdGruppo = cFatturare.IdGruppo And oRigaPrincipaleDaFatturare.NumRiga = cFatturare.NumRiga Then
                            oRigaPrincipaleDaFatturare.AddSubRiga(cFatturare)
                            Exit For
                        End If
                    Next
                End If
            Next

            '>> RAGGRUPPO PER CATEGORIA (CHE POTRà ESSERNE ANCHE UNO SOLO)
            Dim CategorieColl As New Collection
            For Each oRigaPrincipaleDaFatturare In ListaPrincipali
                ' Collects distinct category descriptions, using each description as its own key.
                If Not CategorieColl.Contains(oRigaPrincipaleDaFatturare.Riga.Articolo.Categoria.Descr) Then
                    CategorieColl.Add(oRigaPrincipaleDaFatturare.Riga.Articolo.Categoria.Descr, oRigaPrincipaleDaFatturare.Riga.Articolo.Categoria.Descr)
                End If
            Next
            '>> Accorpo per categoria
            Dim ListaCategorieOrdinate As New Collection
            ' Selection sort: each outer pass scans all categories and keeps the smallest not yet
            ' placed in `ListaCategorieOrdinate`. With "Pizze" and "Bevande", pass one picks
            ' "Bevande" and pass two picks "Pizze".
            For Each Categoria As String In CategorieColl
                Dim CategoriaCorrente As Object = ""
                For Each Categoria2 As String In CategorieColl
                    If (Not ListaCategorieOrdinate.Contains(Categoria2)) AndAlso (CategoriaCorrente.ToString = "" OrElse Categoria2 < CategoriaCorrente) Then
                        CategoriaCorrente = Categoria2
                    End If
                Next
                ' When no unplaced category remains, `CategoriaCorrente` stays blank and the outer
                ' loop ends.
                If CategoriaCorrente.trim <> "" Then
                    ListaCategorieOrdinate.Add(CategoriaCorrente, CategoriaCorrente)
                    '>> A questo punto nella CategoriaCorrente ho il minimo ancora da riordinare

                    Dim ListaDescrArticoliOrdinate As New Collection
                    ' Runs at most once per main line. Each pass picks the smallest line key in
                    ' the current category not yet emitted, the same selection sort as for
                    ' categories, and `Exit For` stops once none is left.
                    For Each cd As clsRigaPrincipaleDaFatturare In ListaPrincipali
                        Dim DescrMin As String = ""
                        For Each oRigaPrincipaleDaFatturare In ListaPrincipali
                            If oRigaPrincipaleDaFatturare.Riga.Articolo.Categoria.Descr = CategoriaCorrente Then
                                If Not ListaDescrArticoliOrdinate.Contains(oRigaPrincipaleDaFatturare.Key) Then
                                    If DescrMin.Trim = "" OrElse oRigaPrincipaleDaFatturare.Key < DescrMin Then
                                        DescrMin = oRigaPrincipaleDaFatturare.Key
                                    End If
                                End If
                            End If
                        Next
                        If DescrMin.Trim <> "" Then
                            ListaDescrArticoliOrdinate.Add(DescrMin, DescrMin)
                            ' Every main line whose key equals the chosen minimum goes into one
                            ' group. Two "Margherita" lines and one "Margherita#1Funghi" line give
                            ' two groups, the first holding two lines.
                            For Each oRigaPrincipaleDaFatturare In ListaPrincipali
                                If oRigaPrincipaleDaFatturare.Key = DescrMin Then
                                    If Not RigheDocumenti.Contains(oRigaPrincipaleDaFatturare.Key) Then
                                        Dim oRigaDaFatturareAccorpata As clsRigaDaFatturareAccorpata = New clsRigaDaFatturareAccorpata(oRigaPrincipaleDaFatturare)
                                        RigheDocumenti.Add(oRigaDaFatturareAccorpata, oRigaDaFatturareAccorpata.Key)
                                    Else
                                        Dim oRigaDaFatturareAccorpata As clsRigaDaFatturareAccorpata
                                        oRigaDaFatturareAccorpata = RigheDocumenti(oRigaPrincipaleDaFatturare.Key)
                                        oRigaDaFatturareAccorpata.AddRiga(oRigaPrincipaleDaFatturare)
                                    End If
                                End If
                            Next
                        Else
                            Exit For
                        End If
                    Next
                Else
                    Exit For
                End If
            Next
        Catch ex As Exception

            ' The exception is rethrown unchanged, so the caller never receives a partial list.
            Throw
        End Try
        ' If an exception occurs, it is passed on to the caller.
        Return RigheDocumenti
    End Function
End Class
''' <summary>
''' Wraps one document row for billing, with its sub-rows wrapped the same way, and a `Scontato`
''' flag that zeroes its quantity and amount.
''' </summary>
Public Class clsRigaPrincipaleDaFatturare

    Public Event ScontatoChanged(ByVal oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare)
    Private oRiga As clsRigaDocumento = Nothing
    Private lScontato As Boolean = False
    Private oSubRighe As New Collection
    Private nPrezzoOriginale As Decimal = 0
    Private nPrezzoModificato As Decimal = 0

    ''' <summary>
    ''' If reading `PrezzoLordo` throws, the exception is swallowed and both prices stay 0.
    ''' </summary>
    Public Sub New(ByVal oRiga As clsRigaDocumento)
        '>> Mi preparo la subrighe della riga principale 
        Me.Riga = oRiga
        ' Clearing a freshly created collection has no effect; the main line starts with no
        ' sub-rows either way.
        Me.SubRighe.Clear()
        Try
            Me.nPrezzoOriginale = oRiga.PrezzoLordo
            Me.nPrezzoModificato = nPrezzoOriginale
        Catch ex As Exception
        End Try
    End Sub

#Region "Proprietà"
    Public Property Riga As clsRigaDocumento
        Get
            Return oRiga
        End Get
        Set(ByVal value As clsRigaDocumento)
            oRiga = value
        End Set
    End Property

    Public Property Scontato As Boolean
        Get
            Return lScontato
        End Get
        Set(ByVal value As Boolean)
            ' The event is raised on every assignment, even when the value does not change, so
            ' listeners must tolerate repeated notifications.
            lScontato = value
            RaiseEvent ScontatoChanged(Me)
        End Set
    End Property

    Public Property SubRighe As Collection
        Get
            Return oSubRighe
        End Get
        Set(ByVal value As Collection)
            oSubRighe = value
        End Set
    End Property

    Public ReadOnly Property IdDoc As Long
        Get
            Return Riga.IdDoc
        End Get
    End Property

    Public ReadOnly Property IdGruppo As Long
        Get
            Return Riga.IdGruppo
        End Get
    End Property

    Public ReadOnly Property NumRiga As Long
        Get
            Return Riga.NumRiga
        End Get
    End Property

    ''' <summary>
    ''' A discounted line counts as zero quantity. The undiscounted quantity stays available through
    ''' `Riga.Qta`.
    ''' </summary>
    Public ReadOnly Property Qta As Decimal
        Get
            Dim nImporto As Decimal = 0
            If Not Me.Scontato Then
                nImporto = Riga.Qta
            End If
            Return nImporto
        End Get
    End Property

    ''' <summary>
    ''' Adds the row's `ImportoScontato` to the `Importo` of each sub-row, computed recursively. A
    ''' discounted line or sub-row contributes 0.
    ''' </summary>
    Public ReadOnly Property Importo As Decimal
        Get
            Dim nImporto As Decimal = 0
            If Not Me.Scontato Then
                nImporto = Riga.ImportoScontato
                For Each oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare In SubRighe
                    nImporto += oRigaPrincipaleDaFatturare.Importo
                Next
            End If
            Return nImporto
        End Get
    End Property

    ''' <summary>
    ''' The grouping key is the article description followed by "#", quantity and description for
    ''' each sub-row, in the order the sub-rows were added. "Margherita" with sub-row 1 "Funghi"
    ''' gives "Margherita#1Funghi", so lines with different variants never merge.
    ''' </summary>
    Public ReadOnly Property Key As String
        Get
            Dim Chiave As String = ""
            Chiave = Me.Riga.Articolo.Descr
            If Me.SubRighe.Count > 0 Then
                For Each rSub As clsRigaPrincipaleDaFatturare In Me.SubRighe
                    Chiave &= "#" & rSub.Riga.Qta.ToString & rSub.Riga.Articolo.Descr
                Next
            End If
            Return Chiave
        End Get
    End Property

    Public ReadOnly Property PrezzoOriginale As Decimal
        Get
            Return nPrezzoOriginale
        End Get
    End Property

    Public Property PrezzoModificato As Decimal
        Get
            Return nPrezzoModificato
        End Get
        Set(value As Decimal)
            nPrezzoModificato = value
        End Set
    End Property


#End Region

    Public Sub AddSubRiga(ByVal oRiga As clsRigaDocumento)
        Dim oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare = New clsRigaPrincipaleDaFatturare(oRiga)
        ' Sub-rows are keyed by `KeyRiga`, so adding the same row twice makes `Collection.Add`
        ' raise on the duplicate key.
        SubRighe.Add(oRigaPrincipaleDaFatturare, oRiga.KeyRiga)
    End Sub
End Class

''' <summary>
''' A group of main lines sharing one key, with totals that separate discounted from undiscounted
''' members.
''' </summary>
Public Class clsRigaDaFatturareAccorpata
    Public Event RigheChanged(ByVal oRigaDaFatturareAccorpata As clsRigaDaFatturareAccorpata)

    Private cKey As String = ""
    Private oArticolo As clsArticolo
    Private oRigheDocumento As New Collection
    Private cDescr As String = ""

    ''' <summary>
    ''' Builds the display text from the first line's sub-rows. A sub-row marked "+" has positive
    ''' quantity or is listed in `VariantiInAggiunta`; one marked "-" has negative quantity or is
    ''' listed in `VariantiInRimozione`. Otherwise it is omitted. Because a discounted sub-row
    ''' reports Qta 0, only the variant lists decide its sign.
    ''' </summary>
    Public Sub New(ByVal oRiga As clsRigaPrincipaleDaFatturare)
        cKey = oRiga.Key
        Articolo = oRiga.Riga.Articolo
        Descr = Articolo.Descr
        Dim DescrSub As String = ""
        For Each rSub As clsRigaPrincipaleDaFatturare In oRiga.SubRighe
            If rSub.Qta > 0 OrElse Articolo.VariantiInAggiunta.Contains(rSub.Riga.Articolo.IdArticolo.ToString) Then
                ' The line break is added only before the first variant, since after that
                ' `DescrSub` is no longer blank. This gives, for example, "Margherita", a new
                ' line, then "+Funghi-Cipolla".
                If DescrSub.Trim = "" Then DescrSub &= vbCrLf
                DescrSub &= "+" & rSub.Riga.Articolo.Descr
            ElseIf rSub.Qta < 0 OrElse Articolo.VariantiInRimozione.Contains(rSub.Riga.Articolo.IdArticolo.ToString) Then
                If DescrSub.Trim = "" Then DescrSub &= vbCrLf
                DescrSub &= "-" & rSub.Riga.Articolo.Descr
            End If
        Next
        If DescrSub.Trim <> "" Then
            Descr &= DescrSub
        End If

        AddHandlerRigaPrincipaleDaFatturare(oRiga)
        ' Members are keyed by line key plus their 1-based position, for example "Margherita_1"
        ' and "Margherita_2". `RemoveFirstRiga` rebuilds this same form to remove an item.
        RigheDocumento.Add(oRiga, oRiga.Key & "_" & (RigheDocumento.Count + 1).ToString)
    End Sub

    Private Sub AddHandlerRigaPrincipaleDaFatturare(ByVal oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare)
        AddHandler oRigaPrincipaleDaFatturare.ScontatoChanged, AddressOf Me.CaptureRigaPrincipaleScontatoChanged
    End Sub

    Private Sub RemoveHandlerRigaPrincipaleDaFatturare(ByVal oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare)
        RemoveHandler oRigaPrincipaleDaFatturare.ScontatoChanged, AddressOf Me.CaptureRigaPrincipaleScontatoChanged
    End Sub

    ''' <summary>
    ''' Forwards any member's discount change as a change to the whole group.
    ''' </summary>
    Private Sub CaptureRigaPrincipaleScontatoChanged(ByVal oRigaPrincipaleDaFatturare As clsRigaPrincipaleDaFatturare)
        RaiseEvent RigheChanged(Me)
    End Sub

#Region "Proprietà"
    Public ReadOnly Property Key As String
        Get
            Return cKey
        End Get
    End Property
    Public Property RigheDocumento As Collection
        Get
            Return oRigheDocumento
        End Get
        Set(ByVal value As Collection)
            oRigheDocumento = value
        End Set
    End Property

    ''' <summary>
    ''' Discounted members contribute 0, because `clsRigaPrincipaleDaFatturare.Qta` returns 0 for
    ''' them.
    ''' </summary>
    Public ReadOnly Property Qta As Decimal
        Get
            Dim nTot As Decimal = 0
            For Each r As clsRigaPrincipaleDaFatturare In RigheDocumento
                nTot += r.Qta
            Next
            Return nTot
        End Get
    End Property

    ''' <summary>
    ''' Sums the underlying row quantity of discounted members only.
    ''' </summary>
    Public ReadOnly Property QtaScontata As Decimal
        Get
            Dim nTot As Decimal = 0
            For Each r As clsRigaPrincipaleDaFatturare In RigheDocumento
                If r.Scontato Then
                    nTot += r.Riga.Qta
                End If
            Next
            Return nTot
        End Get
    End Property

    ''' <summary>
    ''' Sums each undiscounted member's amount, including its sub-rows.
    ''' </summary>
    Public ReadOnly Property Importo As Decimal
        Get
            Dim nTot As Decimal = 0
            For Each r As clsRigaPrincipaleDaFatturare In RigheDocumento
                If r.Scontato = False Then
                    nTot += r.Importo
                End If
            Next
            Return nTot
        End Get
    End Property

    ''' <summary>
    ''' A discounted member's `Importo` is 0, so this effectively totals `Riga.Importo` of the
    ''' undiscounted members, without their sub-rows.
    ''' </summary>
    Public ReadOnly Property ImportoScontato As Decimal
        Get
            Dim nTot As Decimal = 0
            For Each r As clsRigaPrincipaleDaFatturare In RigheDocumento
                If r.Scontato = True Then
                    nTot += r.Importo
                Else
                    nTot += r.Riga.Importo
                End If
            Next
            Return nTot
        End Get
    End Property

    Public Property Descr As String
        Get
            Return cDescr
        End Get
        Set(ByVal value As String)
            cDescr = value
        End Set
    End Property

    Public Property Articolo As clsArticolo
        Get
            Return oArticolo
        End Get
        Set(ByVal value As clsArticolo)
            oArticolo = value
        End Set
    End Property

#End Region

    Public Sub AddRiga(ByVal oRiga As clsRigaPrincipaleDaFatturare)
        AddHandlerRigaPrincipaleDaFatturare(oRiga)
        ' The position suffix is the count after insertion, which keeps keys unique as long as
        ' items are only removed from the end.
        RigheDocumento.Add(oRiga, oRiga.Key & "_" & (RigheDocumento.Count + 1).ToString)
        RaiseEvent RigheChanged(Me)
    End Sub

    ''' <summary>
    ''' Removes the member in the last position and rebuilds its key as line key plus current count,
    ''' matching the key given when it was added. Its handler is detached, so it no longer raises
    ''' `RigheChanged` for this group. Returns Nothing when the group is empty.
    ''' </summary>
    Public Function RemoveFirstRiga() As clsRigaPrincipaleDaFatturare
        Dim oRiga As clsRigaPrincipaleDaFatturare = Nothing
        If RigheDocumento.Count > 0 Then
            oRiga = RigheDocumento.Item(RigheDocumento.Count)
            RemoveHandlerRigaPrincipaleDaFatturare(oRiga)
            RigheDocumento.Remove(oRiga.Key & "_" & RigheDocumento.Count.ToString)
            RaiseEvent RigheChanged(Me)
        End If
        Return oRiga
    End Function

End Class
End Namespace
