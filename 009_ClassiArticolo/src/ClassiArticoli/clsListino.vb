' Represents one price row of the listino table, keyed by idprezzo. It holds the row's VAT,
' quantity limits, validity dates and state, plus the price-list header in listini_articoli that
' the row belongs to. The constructors load the row through InitIdPrezzo, reuse a recordset
' already on the row, build an unsaved price from given amounts, or copy another instance. Loading
' records a baseline of column values in oOldValues. Changed, StatoChanged and the Old* properties
' compare against that baseline, and FixNoChangedNow resets it to the current values. CloseListino
' writes an end date, and optionally the disabled state, back to the row and traces its steps
' through LogCambioListino into an optional log table, while RiassegnaIVA recomputes gross and VAT
' for a new rate.
Imports System.Data
Imports System.Text
Imports System.Data.OleDb
Imports ImageResizer
Imports ClassiArticolo.ClassiOrdini
Imports ClassiArticolo.ClassiAnagrafiche
Imports Priradex.Data
Imports ClassiArticolo.ClassiInterfaccia
Imports Newtonsoft.Json

Namespace ClassiArticoli
    ''' <summary>
    ''' Database reads need Connection to be set and openable; without it InitIdPrezzo leaves the
    ''' values the constructor set.
    ''' </summary>
    Public Class clsListino

        ''' <summary>
        ''' Row state from idstato; CloseListino sets it to 1 when it disables the price, and
        ''' StatoChanged compares it with the baseline.
        ''' </summary>
        Private nIdStato As Long = 0
        Private nIdPrezzo As Long = 0
        ''' <summary>
        ''' Net amount, the imponibile column, exposed as Netto.
        ''' </summary>
        Private nImponibile As Decimal = 0
        ''' <summary>
        ''' Gross amount, the importo column, exposed as Lordo; RiassegnaIVA keeps it equal to Netto
        ''' plus ValIva.
        ''' </summary>
        Private nImporto As Decimal = 0
        Private nValIva As Decimal = 0
        Private oIva As clsIVA

        Private nQtaUni As Decimal = 0
        Private nQtaMin As Decimal = 0
        Private nQtaMax As Decimal = 0
        ''' <summary>
        ''' Validity start and end; Nothing here is Date's default value, not a database null.
        ''' </summary>
        Private dInizioIdPrezzo As Date = Nothing
        Private dFineIdPrezzo As Date = Nothing
        Private oTipoListino As clsTipoListino

        ''' <summary>
        ''' Key of the listini_articoli header row, used by InitIdPrezzo to load anagrafica,
        ''' articolo, tipo listino and valuta.
        ''' </summary>
        Private nIdListino As Long = 0
        Private oValuta As clsValuta
        Private lPrezzoVariabile As Boolean = False
        ''' <summary>
        ''' Decimal places for this price, 2 unless the arrotondamento column overrides it;
        ''' RiassegnaIVA rounds with the new VAT's own setting instead.
        ''' </summary>
        Private nArrotondamento As Decimal = 2
        Private nIdAnagrafica As Long = 0

        Private nIdArticolo As Long = 0

        Private oConnection As Priradex.Data.IConnection

        ''' <summary>
        ''' Baseline of column values keyed by uppercase column name, filled by InitIdPrezzo or
        ''' FixNoChangedNow and read by Changed, StatoChanged and the Old* properties. An absent key
        ''' means that column is not compared.
        ''' </summary>
        Private oOldValues As New Collection

        ''' <summary>
        ''' Loads the row for IdPrezzo from the database; with no connection, or one that cannot be
        ''' opened, the object keeps only the id.
        ''' </summary>
        Public Sub New(IdPrezzo As Long, Connection As IConnection)

            nIdPrezzo = (IdPrezzo)
            Me.Connection = Connection

            InitIdPrezzo()

        End Sub

        ''' <summary>
        ''' Sets the given VAT first and then loads the row; a non-null idiva in the row replaces
        ''' that VAT.
        ''' </summary>
        Public Sub New(IdPrezzo As Long, IdIva As Long, Connection As IConnection)
            oConnection = Connection
            nIdPrezzo = IdPrezzo

            oIva = New clsIVA(IdIva, Me.Connection, False)

            InitIdPrezzo()
        End Sub

        ''' <summary>
        ''' Builds from a recordset the caller has already positioned on a listino row. InitIdPrezzo
        ''' reads that row without a new query and does not close the recordset, so the caller keeps
        ''' ownership of it.
        ''' </summary>
        Public Sub New(ByVal oRecordSetIdPrezzo As IRecordSet, Connection As IConnection)
            oConnection = Connection
            nIdPrezzo = oRecordSetIdPrezzo.Fields("idprezzo").Value
            If Not oRecordSetIdPrezzo.Fields("idiva").IsNull Then
                oIva = New clsIVA(CLng(oRecordSetIdPrezzo.Fields("idiva").Value), Me.Connection, False)
            End If

            InitIdPrezzo(oRecordSetIdPrezzo)
        End Sub

        ''' <summary>
        ''' Builds an in-memory price from the given amounts without reading the database; IdPrezzo
        ''' stays 0 and the baseline stays empty, so Changed returns False.
        ''' </summary>
        Public Sub New(Imponibile As Decimal, IdIva As Long,
                       Importo As Decimal,
                       ValIva As Decimal,
                       Connection As IConnection)

            oConnection = Connection

            nImponibile = Imponibile
            nImporto = Importo
            nValIva = ValIva

            oIva = New clsIVA(IdIva, Me.Connection, False)

        End Sub

        ''' <summary>
        ''' Copies another instance field by field. The baseline is not copied, so the copy starts
        ''' with an empty oOldValues, and Changed and StatoChanged return False until
        ''' FixNoChangedNow is called.
        ''' </summary>
        Public Sub New(ByVal Listino As clsListino)
            Connection = Listino.Connection
            nIdPrezzo = Listino.IdPrezzo
            nImponibile = Listino.Netto
            nImporto = Listino.Lordo
            nValIva = Listino.ValIva
            If Not Listino.Iva Is Nothing Then
                ' A new clsIVA is built from the source's IdIva rather than sharing the source's
                ' object.
                oIva = New clsIVA(Listino.Iva.IdIva, Connection, False)
            End If
            nQtaUni = Listino.QtaUni
            nQtaMin = Listino.QtaMin
            nQtaMax = Listino.QtaMax
            dInizioIdPrezzo = Listino.InizioIdPrezzo
            dFineIdPrezzo = Listino.FineIdPrezzo

            oTipoListino = New clsTipoListino(Listino.TipoListino)

            nIdListino = Listino.nIdListino
            ' Currency comes from the source if it has one, otherwise from the IdValuta of the
            ' source's price-list type; with neither it stays Nothing.
            If Not Listino.Valuta Is Nothing Then
                oValuta = New clsValuta(Listino.Valuta)
            ElseIf Not Listino.TipoListino Is Nothing Then
                oValuta = New clsValuta(Listino.TipoListino.IdValuta, Connection)
            End If

            lPrezzoVariabile = Listino.PrezzoVariabile
            nIdAnagrafica = Listino.nIdAnagrafica
            nIdArticolo = Listino.nIdArticolo

            nArrotondamento = Listino.nArrotondamento

            nIdStato = Listino.IdStato

        End Sub

        ''' <summary>
        ''' Fills the fields from the listino row and rebuilds the baseline. With a recordset
        ''' argument it reads that recordset's current row; otherwise it queries by nIdPrezzo. Any
        ''' exception ends loading silently: fields set before the failure keep their new values and
        ''' later ones keep their defaults.
        ''' </summary>
        Private Sub InitIdPrezzo(Optional ByVal oRecordSetIdPrezzo As Priradex.Data.IRecordSet = Nothing)
            Dim cSQL As String
            Dim oRecordSet As Priradex.Data.IRecordSet
            Dim lDoNotClose As Boolean

            lDoNotClose = False

            Try

                If (Connection Is Nothing) Then
                    Exit Sub
                End If

                ' Opens a closed connection on demand; if it is still not open afterwards, the
                ' method returns without loading.
                If Connection.State <> System.Data.ConnectionState.Open Then
                    Connection.Open()
                End If

                If Connection.State <> System.Data.ConnectionState.Open Then
                    Exit Sub
                End If

                cSQL = "select * from listino where idprezzo = " + nIdPrezzo.ToString
                If Not oRecordSetIdPrezzo Is Nothing Then
                    oRecordSet = oRecordSetIdPrezzo
                    lDoNotClose = True
                Else
                    oRecordSet = Connection.ExecuteQuery(cSQL)
                End If

                ' An id with no row leaves every field at its default and the baseline unchanged.
                If Not oRecordSet.EOF Then
                    ' Starts a new baseline so that each key is added only once; Collection.Add
                    ' throws on a duplicate key.
                    oOldValues = New Collection
                    ' Each of these columns stores its value, or Nothing when null, under its
                    ' uppercase name; Changed later treats a stored Nothing as zero.
                    If Not oRecordSet.Fields("imponibile").IsNull Then
                        nImponibile = oRecordSet.Fields("imponibile").Value
                        oOldValues.Add(nImponibile, "IMPONIBILE")
                    Else
                        oOldValues.Add(Nothing, "IMPONIBILE")
                    End If

                    If Not oRecordSet.Fields("idiva").IsNull Then
                        oIva = New clsIVA(CLng(oRecordSet.Fields("idiva").Value), Connection, False)
                        oOldValues.Add(oIva.IdIva, "IDIVA")
                    Else
                        oOldValues.Add(Nothing, "IDIVA")
                    End If

                    If Not oRecordSet.Fields("inizio_idprezzo").IsNull Then
                        dInizioIdPrezzo = oRecordSet.Fields("inizio_idprezzo").Value
                        oOldValues.Add(dInizioIdPrezzo, "INIZIO_IDPREZZO")
                    Else
                        oOldValues.Add(Nothing, "INIZIO_IDPREZZO")
                    End If

                    If Not oRecordSet.Fields("fine_idprezzo").IsNull Then
                        dFineIdPrezzo = oRecordSet.Fields("fine_idprezzo").Value
                        oOldValues.Add(dFineIdPrezzo, "FINE_IDPREZZO")
                    Else
                        oOldValues.Add(Nothing, "FINE_IDPREZZO")
                    End If

                    If Not oRecordSet.Fields("idstato").IsNull Then
                        nIdStato = oRecordSet.Fields("idstato").Value
                        oOldValues.Add(nIdStato, "IDSTATO")
                    Else
                        oOldValues.Add(Nothing, "IDSTATO")
                    End If

                    ' The header row in listini_articoli supplies anagrafica, articolo, tipo
                    ' listino and valuta; a missing header row leaves those fields unset while
                    ' nIdListino is still kept.
                    If Not oRecordSet.Fields("idlistino").IsNull Then
                        Dim cSQL1 As String
                        Dim oRecordSet1 As Priradex.Data.IRecordSet
                        nIdListino = oRecordSet.Fields("idlistino").Value

                        cSQL1 = "select idanagrafica, idarticolo, idtipo_listino, idvaluta from listini_articoli where idlistino = " + oRecordSet.Fields("idlistino").Value.ToString
                        oRecordSet1 = Connection.ExecuteQuery(cSQL1)
                        If Not oRecordSet1.EOF Then
                            nIdAnagrafica = oRecordSet1.Fields("idanagrafica").Value
                            nIdArticolo = oRecordSet1.Fields("idarticolo").Value
                            oTipoListino = New clsTipoListino(CLng(oRecordSet1.Fields("idtipo_listino").Value), Connection)
                            oValuta = New clsValuta(oRecordSet1.Fields("idvaluta").Value.ToString, Connection)
                        End If
                        oRecordSet1.Close()
                    End If


                    If Not oRecordSet.Fields("qta_min").IsNull Then
                        nQtaMin = oRecordSet.Fields("qta_min").Value
                        oOldValues.Add(nQtaMin, "QTA_MIN")
                    Else
                        oOldValues.Add(Nothing, "QTA_MIN")
                    End If

                    If Not oRecordSet.Fields("qta_max").IsNull Then
                        nQtaMax = oRecordSet.Fields("qta_max").Value
                        oOldValues.Add(nQtaMax, "QTA_MAX")
                    Else
                        oOldValues.Add(Nothing, "QTA_MAX")
                    End If

                    If Not oRecordSet.Fields("qta_uni").IsNull Then
                        nQtaUni = oRecordSet.Fields("qta_uni").Value
                        oOldValues.Add(nQtaUni, "QTA_UNI")
                    Else
                        oOldValues.Add(Nothing, "QTA_UNI")
                    End If

                    ' Only the value 1 means variable price. prezzo_variabile gets no baseline
                    ' entry, so changing it never makes Changed true.
                    If Not oRecordSet.Fields("prezzo_variabile").IsNull Then
                        lPrezzoVariabile = oRecordSet.Fields("prezzo_variabile").Value = 1
                    Else
                        lPrezzoVariabile = False
                    End If

                    ' Unlike the columns above, importo, val_iva and arrotondamento get a baseline
                    ' entry only when not null; with a null column the key is absent and Changed
                    ' skips it.
                    If Not oRecordSet.Fields("importo").IsNull Then
                        nImporto = oRecordSet.Fields("importo").Value
                        oOldValues.Add(nImporto, "IMPORTO")
                    End If

                    If Not oRecordSet.Fields("val_iva").IsNull Then
                        nValIva = oRecordSet.Fields("val_iva").Value
                        oOldValues.Add(nValIva, "VAL_IVA")
                    End If

                    If Not oRecordSet.Fields("arrotondamento").IsNull Then
                        nArrotondamento = oRecordSet.Fields("arrotondamento").Value
                        oOldValues.Add(nArrotondamento, "ARROTONDAMENTO")
                    End If

                End If

                ' A recordset passed in by the caller is left open.
                If Not lDoNotClose Then
                    oRecordSet.Close()
                End If

            Catch ex As Exception

            End Try

        End Sub

        Public Property Valuta As clsValuta
            Get
                Return oValuta
            End Get
            Set(value As clsValuta)
                oValuta = value
            End Set
        End Property

        ''' <summary>
        ''' Makes the current values the new baseline, so Changed and StatoChanged return False
        ''' until a field is edited. Afterwards all eleven keys are present, unlike after
        ''' InitIdPrezzo. It reads oIva.IdIva, so Iva must be set before calling.
        ''' </summary>
        Public Sub FixNoChangedNow()

            If Me.oOldValues Is Nothing Then
                oOldValues = New Collection
            End If

            ' Clearing before adding avoids the duplicate-key exception Collection.Add raises.
            oOldValues.Clear()

            oOldValues.Add(nIdStato, "IDSTATO")
            oOldValues.Add(dInizioIdPrezzo, "INIZIO_IDPREZZO")
            oOldValues.Add(dFineIdPrezzo, "FINE_IDPREZZO")
            oOldValues.Add(nQtaMin, "QTA_MIN")
            oOldValues.Add(nQtaMax, "QTA_MAX")
            oOldValues.Add(nQtaUni, "QTA_UNI")
            oOldValues.Add(nImponibile, "IMPONIBILE")
            oOldValues.Add(oIva.IdIva, "IDIVA")
            oOldValues.Add(nValIva, "VAL_IVA")
            oOldValues.Add(nImporto, "IMPORTO")
            oOldValues.Add(nArrotondamento, "ARROTONDAMENTO")
        End Sub
        ''' <summary>
        ''' Baseline idstato; 0 when the key is absent, stored as Nothing, or not convertible to
        ''' Long.
        ''' </summary>
        Public ReadOnly Property OldStato() As Long
            Get
                Dim Risultato As Long = 0

                Try
                    Risultato = GetOldValue("IDSTATO")
                Catch ex As Exception
                    Risultato = 0
                End Try

                Return Risultato
            End Get
        End Property
        ''' <summary>
        ''' Baseline start date; Date's default value when the key is absent or the column was null.
        ''' </summary>
        Public ReadOnly Property OldInizioIdPrezzo() As Date
            Get
                Dim Risultato As Date =
                    Nothing

                Try
                    Risultato = GetOldValue("INIZIO_IDPREZZO")
                Catch ex As Exception
                    Risultato = Nothing
                End Try

                Return Risultato
            End Get
        End Property
        ''' <summary>
        ''' Same rules as OldInizioIdPrezzo, for the end date.
        ''' </summary>
        Public ReadOnly Property OldFineIdPrezzo() As Date
            Get
                Dim Risultato As Date =
                    Nothing
                Try
                    Risultato = GetOldValue("FINE_IDPREZZO")
                Catch ex As Exception
                    Risultato = Nothing
                End Try

                Return Risultato
            End Get
        End Property

        ''' <summary>
        ''' Looks up a baseline value by key and returns Nothing for a missing collection or key;
        ''' Collection keys match without regard to case.
        ''' </summary>
        Private Function GetOldValue(ByVal ValueName As String) As Object
            Dim Risultato As Object = Nothing
            If Not oOldValues Is Nothing Then
                If oOldValues.Contains(ValueName) Then
                    Try
                        Risultato = oOldValues(ValueName)
                    Catch ex As Exception
                        Risultato = Nothing
                    End Try
                End If
            End If

            Return Risultato
        End Function

        ''' <summary>
        ''' True when idstato differs from the baseline. A baseline of Nothing or 0 counts as
        ''' changed only when nIdStato is non-zero, and with no IDSTATO key the result is False.
        ''' Example: baseline 0, then CloseListino with disabling sets 1, giving True.
        ''' </summary>
        Public ReadOnly Property StatoChanged As Boolean
            Get
                Dim Risultato As Boolean =
                    False

                If oOldValues.Contains("IDSTATO") Then
                    If oOldValues.Item("IDSTATO") = Nothing Then
                        If nIdStato <> Nothing Then
                            Risultato = True
                        End If
                    Else
                        Risultato = (oOldValues.Item("IDSTATO") <> nIdStato)

                    End If
                End If

                Return Risultato
            End Get
        End Property

        ''' <summary>
        ''' Compares each tracked field with the baseline in turn and stops at the first difference.
        ''' The checked fields are imponibile, importo, val_iva, idiva, qta_uni, qta_min, qta_max,
        ''' idstato and arrotondamento. Dates, prezzo_variabile and the header fields are not
        ''' compared.
        ''' </summary>
        Public ReadOnly Property Changed As Boolean
            Get
                Dim Risultato As Boolean = False
                Dim cSQL As String
                Dim oRecordSet As Priradex.Data.IRecordSet


                ' For an unsaved price (IdPrezzo 0) Nothing is returned, which as a Boolean is
                ' False.
                If IdPrezzo = Nothing Then
                    Return Nothing
                End If

                Dim dInizio As Date = Nothing
                Dim dFine As Date = Nothing
                Dim lIsChanged As Boolean = False

                If Not lIsChanged Then
                    If oOldValues.Contains("IMPONIBILE") Then
                        ' A baseline of Nothing compares as zero. Example: baseline Nothing and
                        ' Netto 0 means unchanged, while Netto 5.50 means changed.
                        If oOldValues.Item("IMPONIBILE") = Nothing Then
                            lIsChanged = (nImponibile <> 0)
                        Else
                            lIsChanged = (oOldValues.Item("IMPONIBILE") <> nImponibile)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("IMPORTO") Then
                        If oOldValues.Item("IMPORTO") = Nothing Then
                            lIsChanged = (nImporto <> 0)
                        Else
                            lIsChanged = (oOldValues.Item("IMPORTO") <> nImporto)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("VAL_IVA") Then
                        If oOldValues.Item("VAL_IVA") = Nothing Then
                            lIsChanged = (nValIva <> 0)
                        Else
                            lIsChanged = (oOldValues.Item("VAL_IVA") <> nValIva)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("IDIVA") Then
                        ' With a baseline of Nothing, any Iva object counts as a change; with a
                        ' stored id, the current Iva's IdIva is compared.
                        If oOldValues.Item("IDIVA") = Nothing Then
                            If Not oIva Is Nothing Then
                                lIsChanged = True
                            End If
                        Else
                            lIsChanged = (oOldValues.Item("IDIVA") <> oIva.IdIva)
                        End If
                    End If
                End If


                If Not lIsChanged Then
                    If oOldValues.contains("QTA_UNI") Then
                        If oOldValues.Item("QTA_UNI") = Nothing Then
                            lIsChanged = (nQtaUni <> 0)
                        Else
                            lIsChanged = (oOldValues.Item("QTA_UNI") <> nQtaUni)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("QTA_MIN") Then
                        If oOldValues.Item("QTA_MIN") = Nothing Then
                            If (nQtaMin <> 0) Then
                                lIsChanged = True
                            End If
                        Else
                            lIsChanged = (oOldValues.Item("QTA_MIN") <> nQtaMin)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("QTA_MAX") Then
                        If oOldValues.Item("QTA_MAX") = Nothing Then
                            If (nQtaMax <> 0) Then
                                lIsChanged = True
                            End If
                        Else
                            lIsChanged = (oOldValues.Item("QTA_MAX") <> nQtaMax)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("IDSTATO") Then
                        If oOldValues.Item("IDSTATO") = Nothing Then
                            If (nIdStato <> Nothing) Then
                                lIsChanged = True
                            End If
                        Else
                            lIsChanged = (oOldValues.Item("IDSTATO") <> nIdStato)
                        End If
                    End If
                End If

                If Not lIsChanged Then
                    If oOldValues.contains("ARROTONDAMENTO") Then
                        If oOldValues.Item("ARROTONDAMENTO") = Nothing Then
                            lIsChanged = (nArrotondamento <> 0)
                        Else
                            lIsChanged = (oOldValues.Item("ARROTONDAMENTO") <> nArrotondamento)
                        End If
                    End If
                End If

                Risultato = lIsChanged

                Return Risultato
            End Get
        End Property

        ''' <summary>
        ''' Primary key of the listino row; every query in this class filters on it.
        ''' </summary>
        Public Property IdPrezzo As Long
            Get
                IdPrezzo = nIdPrezzo
            End Get
            Set(ByVal value As Long)
                nIdPrezzo = value
            End Set
        End Property

        Public Property IdStato As Long
            Get
                Return nIdStato
            End Get
            Set(ByVal value As Long)
                nIdStato = value
            End Set
        End Property

        Public Property IdAnagrafica As Long
            Get
                IdAnagrafica = nIdAnagrafica
            End Get
            Set(ByVal value As Long)
                nIdAnagrafica = value
            End Set
        End Property

        ''' <summary>
        ''' Net amount, stored in the imponibile column.
        ''' </summary>
        Public Property Netto As Decimal
            Get
                Netto = nImponibile
            End Get
            Set(ByVal value As Decimal)
                nImponibile = value
            End Set
        End Property

        Public Property InizioIdPrezzo As Date
            Get
                InizioIdPrezzo = dInizioIdPrezzo
            End Get
            Set(ByVal value As Date)
                dInizioIdPrezzo = value
            End Set
        End Property

        Public Property FineIdPrezzo As Date
            Get
                FineIdPrezzo = dFineIdPrezzo
            End Get
            Set(ByVal value As Date)
                dFineIdPrezzo = value
            End Set
        End Property

        Public Property Iva As clsIVA
            Get
                Iva = oIva
            End Get
            Set(ByVal value As clsIVA)
                oIva = value
            End Set
        End Property

        ''' <summary>
        ''' Gross amount, stored in the importo column.
        ''' </summary>
        Public Property Lordo As Decimal
            Get
                Lordo = nImporto
            End Get
            Set(ByVal value As Decimal)
                nImporto = value
            End Set
        End Property

        ''' <summary>
        ''' VAT amount, the val_iva column; RiassegnaIVA keeps it equal to Lordo minus Netto.
        ''' </summary>
        Public Property ValIva As Decimal
            Get
                ValIva = nValIva
            End Get
            Set(ByVal value As Decimal)
                nValIva = value
            End Set
        End Property

        Public Property PrezzoVariabile() As Boolean
            Get
                Return lPrezzoVariabile
            End Get
            Set(value As Boolean)
                lPrezzoVariabile = value
            End Set
        End Property

        Public Property Connection() As Priradex.Data.IConnection
            Get
                Return oConnection
            End Get
            Set(value As Priradex.Data.IConnection)
                oConnection = value
            End Set
        End Property

        Public Property TipoListino() As clsTipoListino
            Get
                TipoListino = oTipoListino
            End Get
            Set(value As clsTipoListino)
                oTipoListino = value
            End Set
        End Property

        Public Property QtaUni As Decimal
            Get
                Return nQtaUni
            End Get
            Set(value As Decimal)
                nQtaUni = value
            End Set
        End Property

        Public Property QtaMin As Decimal
            Get
                Return nQtaMin
            End Get
            Set(value As Decimal)
                nQtaMin = value
            End Set
        End Property

        Public Property QtaMax As Decimal
            Get
                Return nQtaMax
            End Get
            Set(value As Decimal)
                nQtaMax = value
            End Set
        End Property

        Public Property Arrotondamento() As Decimal
            Get
                Return nArrotondamento
            End Get
            Set(value As Decimal)
                nArrotondamento = value
            End Set
        End Property

        ''' <summary>
        ''' Reads idlistino from the database row instead of using the loaded nIdListino, then
        ''' returns the percentage of the clsScontoListino for that list. Returns 0 when the row is
        ''' missing, idlistino is null or any step throws.
        ''' </summary>
        Public Function GetMaxPercScontoListinoArticolo() As Decimal
            Dim Risultato As Decimal = 0
            Dim cSQL As String
            Dim oRecordSet As Priradex.Data.IRecordSet

            Try
                cSQL = "select idlistino from listino where idprezzo = " + IdPrezzo.ToString
                oRecordSet = Connection.ExecuteQuery(cSQL)

                If Not oRecordSet.EOF Then
                    If Not oRecordSet.Fields("idlistino").IsNull Then
                        Dim oScontoListino As clsScontoListino
                        oScontoListino = New clsScontoListino(CLng(oRecordSet.Fields("idlistino").Value), Me.Connection)
                        Risultato = oScontoListino.Percentuale
                    End If
                End If

                oRecordSet.Close()

            Catch ex As Exception

            End Try

            Return Risultato
        End Function

        ''' <summary>
        ''' Ends the validity of this price in the database. Without a date (Date's default value)
        ''' the end is the database's sysdate; otherwise the given date is bound as a parameter.
        ''' With lDisableIdprezzo the same update also sets idstato to 1. Returns True only when the
        ''' row exists and no exception occurs.
        ''' </summary>
        Public Function CloseListino(Optional ByVal lDisableIdprezzo As Boolean = False,
                                     Optional ByVal dFineIdPrezzo As Date = Nothing) As Boolean

            Dim Risultato As Boolean = False
            Dim cSQL As String
            Dim oRecordSet As Priradex.Data.IRecordSet


            Try
                ' Each log call is wrapped on its own so that a logging failure does not stop the
                ' price from being closed.
                clsListino.LogCambioListino(Me.oConnection, "CloseListino INIZIO", Me)
            Catch exSub As Exception

            End Try
            Try
                ' Confirms the row exists before updating; a missing row returns False with no
                ' update.
                cSQL = "select idprezzo from listino where idprezzo = " + nIdPrezzo.ToString
                oRecordSet = oConnection.ExecuteQuery(cSQL)
                Risultato = Not oRecordSet.EOF

                Try
                    clsListino.LogCambioListino(Me.oConnection, "CloseListino QUERY cSQ = " + cSQL, Me)
                    clsListino.LogCambioListino(Me.oConnection, "CloseListino QUERY trovato = " + Risultato.ToString, Me)
                Catch exSub As Exception

                End Try

                oRecordSet.Close()

                If Risultato Then
                    ' The date parameter shadows the field of the same name, so this tests the
                    ' argument; Nothing for a Date is its default value.
                    If (dFineIdPrezzo = Nothing) OrElse
                        (dFineIdPrezzo = Nothing) Then
                        cSQL = "update listino set "

                        ' sysdate lets the database clock supply the end time, so the value is not
                        ' known in memory until it is reread below.
                        cSQL = cSQL + " fine_idprezzo = sysdate"
                        If lDisableIdprezzo Then
                            cSQL = cSQL + " , idstato = 1"
                        End If

                        cSQL = cSQL + " where idprezzo = " + ":pIDPREZZO"

                        Try
                            clsListino.LogCambioListino(Me.oConnection, "CloseListino UPDATE (con SYSDATE) cSQ = " + cSQL, Me)
                        Catch exSub As Exception

                        End Try

                        oConnection.ExecuteNonQuery(cSQL, New Priradex.Data.clsParameters(":pIDPREZZO", nIdPrezzo),
                                                    True)
                    Else
                        Dim oParams As New Priradex.Data.clsParameters

                        oParams.Add(":pIDPREZZO", nIdPrezzo)
                        oParams.Add(":pFINE_IDPREZZO", dFineIdPrezzo)

                        cSQL = "update listino set "

                        cSQL = cSQL + " fine_idprezzo = " + ":pFINE_IDPREZZO"

                        If lDisableIdprezzo Then
                            cSQL = cSQL + " , idstato = 1"
                        End If

                        cSQL = cSQL + " where idprezzo = " + ":pIDPREZZO"

                        Try
                            clsListino.LogCambioListino(Me.oConnection, "CloseListino UPDATE (con DATA INDICATA) cSQ = " + cSQL, Me)
                        Catch exSub As Exception

                        End Try

                        oConnection.ExecuteNonQuery(cSQL, oParams, True)
                    End If

                    ' Mirrors the idstato written above, so StatoChanged then reports the change
                    ' against the baseline.
                    If lDisableIdprezzo Then
                        IdStato = 1
                    End If

                    ' Rereads fine_idprezzo so the field holds exactly what the database stored;
                    ' the property is used because the parameter hides the field's name.
                    cSQL = "select fine_idprezzo from listino where idprezzo = " + nIdPrezzo.ToString
                    oRecordSet = oConnection.ExecuteQuery(cSQL)
                    If Not oRecordSet.EOF Then
                        If Not oRecordSet.Fields("fine_idprezzo").IsNull Then
                            FineIdPrezzo = oRecordSet.Fields("fine_idprezzo").Value
                        End If
                    End If
                    oRecordSet.Close()
                End If
                Try
                    clsListino.LogCambioListino(Me.oConnection, "CloseListino FINE ", Me)
                Catch exSub As Exception

                End Try

            Catch ex As Exception
                Risultato = False
            End Try

            Return Risultato

        End Function

        ''' <summary>
        ''' Switches to a new VAT rate, keeping the net and recomputing gross and VAT amount,
        ''' rounded to the new VAT's Arrotondamento digits. Example: Netto 100, Perc 22,
        ''' Arrotondamento 2 gives 100/100*22 = 22, so Lordo is 122 and ValIva is 22. Nothing is
        ''' written to the database, but Changed will see the new amounts.
        ''' </summary>
        Public Function RiassegnaIVA(ByVal oIvaNew As clsIVA) As Boolean

            Dim Risultato As Boolean

            Try

                Dim nNettoWork As Decimal
                Dim nLordoWork As Decimal
                Dim nValIvaWork As Decimal

                nNettoWork = Me.Netto
                nLordoWork = Me.Lordo
                nValIvaWork = Me.ValIva

                Dim nNetto As Decimal = 0
                Dim nLordo As Decimal = 0
                Dim nValIva As Decimal = 0


                ' A zero rate makes gross equal to net and the VAT amount 0, because Nothing
                ' converts to 0 for a Decimal.
                If oIvaNew.Perc = 0 Then
                    nNetto = nNettoWork
                    nLordo = nNetto
                    nValIva = Nothing
                    Me.Netto = nNetto
                    Me.Lordo = nLordo
                    Me.ValIva = nValIva
                Else
                    nNetto = nNettoWork
                    ' Math.Round rounds half to even by default. Example: Netto 10.05 at 22% gives
                    ' 2.211, rounded to 2.21, so Lordo is 12.26. A digit count Math.Round rejects
                    ' throws before any field is set, and the method returns False.
                    nLordo = nNetto + Math.Round(((nNetto / 100) * oIvaNew.Perc), Convert.ToInt32(oIvaNew.Arrotondamento))
                    nValIva = nLordo - nNetto
                    Me.Netto = nNetto
                    Me.Lordo = nLordo
                    Me.ValIva = nValIva
                End If

                ' The VAT object is replaced only after the amounts are set, so an earlier failure
                ' leaves both the amounts and Iva as they were.
                oIva = oIvaNew

                Risultato = True

            Catch ex As Exception
                Risultato = False
            End Try

            Return Risultato

        End Function

        ''' <summary>
        ''' Cached result of the log-table check, shared by all instances: 0 means not checked yet,
        ''' 1 means the table is absent and 2 means it is present. Once set it is never reset, so a
        ''' table created later is not used while the process runs.
        ''' </summary>
        Private Shared IsLogCambioListinoEnabled As Integer = 0

        ''' <summary>
        ''' Writes trace rows to LOG_CAMBIO_LISTINO when that table exists in the current schema,
        ''' recording the message, the listino as JSON and the current call stack. Every error is
        ''' swallowed so that callers are not affected.
        ''' </summary>
        Public Shared Sub LogCambioListino(ByVal Connection As Priradex.Data.IConnection, ByVal cMessaggio As String, ByVal oListino As clsListino)
            Try

                Dim oSB As Text.StringBuilder = Nothing

                If IsLogCambioListinoEnabled = 0 Then
                    oSB = New Text.StringBuilder
                    ' USER_TABLES is the Oracle dictionary view of the current user's tables,
                    ' where names are stored in uppercase.
                    oSB.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'LOG_CAMBIO_LISTINO'")
                    Dim oRecordSet As Priradex.Data.IRecordSet = Connection.ExecuteQuery(oSB.ToString)
                    If oRecordSet.EOF Then
                        IsLogCambioListinoEnabled = 1
                    Else
                        IsLogCambioListinoEnabled = 2
                    End If
                    oRecordSet.Close()
                End If

                If IsLogCambioListinoEnabled = 2 Then

                    Dim oParams As Priradex.Data.clsParameters
                    Dim cListino As String = ""
                    ' StackTrace(True) asks for file and line information where it is available.
                    Dim cStack As String = New StackTrace(True).ToString
                    Dim nRiga As Long
                    If Not oListino Is Nothing Then
                        Try
                            ' A serialization failure leaves cListino empty and the row is still
                            ' logged.
                            cListino = JsonConvert.SerializeObject(oListino)
                        Catch ex As Exception
                        End Try
                    End If

                    nRiga = 1
                    ' Splits the stack into pieces of at most 4000 characters, one insert each,
                    ' numbered by RIGA from 1; the message and the listino JSON repeat on every
                    ' row. Example: a 9500-character stack gives rows of 4000, 4000 and 1500
                    ' characters with RIGA 1, 2 and 3.
                    While cStack.Length > 0
                        Dim cValue As String
                        cValue = cStack
                        If cValue.Length > 4000 Then
                            cValue = cValue.Substring(0, 4000)
                            cStack = cStack.Substring(cValue.Length)
                        Else
                            cValue = cStack
                            cStack = ""
                        End If
                        oParams = New Priradex.Data.clsParameters()
                        oParams.Add(":pMESSAGGIO", cMessaggio)
                        oParams.Add(":pLISTINO", cListino)
                        oParams.Add(":pSTACK", cValue)
                        oParams.Add(":pRIGA", nRiga)
                        oSB = New Text.StringBuilder
                        oSB.Append("INSERT INTO LOG_CAMBIO_LISTINO")
                        oSB.Append(" (MESSAGGIO, LISTINO, STACK, RIGA)")
                        oSB.Append(" VALUES ")
                        oSB.Append(" (:pMESSAGGIO, :pLISTINO, :pSTACK, :pRIGA)")
                        Connection.ExecuteNonQuery(oSB.ToString, oParams, False)
                        nRiga = nRiga + 1
                    End While
                End If

            Catch ex As Exception

            End Try
        End Sub

    End Class
End Namespace
