' Models payment terms and payments and persists them through an IConnection. clsCondPag loads a
' payment term and its fractions from the database, or from a shared object cache, and turns them
' into due-date rows for a document. clsImmaginiModPag and clsSingletonModPagImage keep one
' process-wide map from payment-mode id to picture. clsPagamento inserts, loads and deletes
' payment rows, and logs each step to an optional table with the current stack trace.
Imports Priradex.Data
Imports Newtonsoft
Imports System.IO
Imports System.Xml.Serialization
Imports System.Data.OleDb

Imports MsgBox = System.Windows.Forms.MessageBox
Namespace ClassiArticoli
Public Class clsCondPag

    ''' <summary>
    ''' Stored by the id constructor and reused by InitCondPag, CreaScadenzeDocumento and Clone; the
    ''' other constructors leave it Nothing.
    ''' </summary>
    Private oConnection As Priradex.Data.IConnection
    Private nIdCondPag As Int64 = 0
    Private cDescr As String = ""
    ''' <summary>
    ''' Holds only clsFranzioneCondPag items, one per riga of the payment term, in the order
    ''' InitCondPag reads them.
    ''' </summary>
    Private oFrazioniCondPag As New Microsoft.VisualBasic.Collection

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds an in-memory term with no connection and no fractions; nothing is loaded.
    ''' </summary>
    Public Sub New(IdCondPag As Int64, Descr As String)
        nIdCondPag = IdCondPag
        cDescr = Descr
    End Sub

    ''' <summary>
    ''' The connection must be set before InitCondPag runs, because a cache miss queries through it.
    ''' </summary>
    Public Sub New(IdCondPag As Int64, Connection As IConnection)
        oConnection = Connection
        nIdCondPag = IdCondPag
        InitCondPag()
    End Sub

    Public Property IdCondPag As Int64
        Get
            Return nIdCondPag
        End Get
        Set(value As Int64)
            nIdCondPag = value
        End Set
    End Property
    Public Property FrazioniCondPag As Microsoft.VisualBasic.Collection
        Get
            Return oFrazioniCondPag
        End Get
        Set(value As Microsoft.VisualBasic.Collection)
            oFrazioniCondPag = value
        End Set
    End Property

    Public Property Descr As String
        Get
            Return cDescr
        End Get
        Set(value As String)
            cDescr = value
        End Set
    End Property
    ''' <summary>
    ''' Ids of zero or less leave the object empty. Otherwise it first tries the shared cache under
    ''' the key "COND_PAG" plus the id, and on a miss it loads from the database and then registers
    ''' itself in that cache, so later instances with the same id copy from this one.
    ''' </summary>
    Private Sub InitCondPag()

        If IdCondPag > 0 Then

            Dim oObjectCondPag As clsCondPag = Nothing

            Try
                ' A failing cache lookup is treated the same as a miss.
                oObjectCondPag = clsSingletonCollection.Objects("COND_PAG", IdCondPag.ToString)
            Catch ex As Exception

            End Try

            If oObjectCondPag IsNot Nothing Then
                cDescr = oObjectCondPag.cDescr
                ' Each fraction of the cached term goes through Clone, so this instance gets its
                ' own collection rather than the cached one.
                oFrazioniCondPag = New Microsoft.VisualBasic.Collection
                For Each oFrazCondPag As clsFranzioneCondPag In oObjectCondPag.FrazioniCondPag
                    Dim oObjectFrazCond As clsFranzioneCondPag = oFrazCondPag.Clone
                    oFrazioniCondPag.Add(oObjectFrazCond)
                Next
            Else
                Try
                    Dim cSQ As String = "select * from cond_pag where idcond_pag = :pIDCOND_PAG"
                    Dim RsLoadCondPag As IRecordSet = oConnection.ExecuteQuery(cSQ, New Priradex.Data.clsParameters(":pIDCOND_PAG", IdCondPag))
                    Dim oColl As New Microsoft.VisualBasic.Collection
                    Dim nRigaCorr As Int64 = 0
                    Dim cTipoScadenzaCorr As String = ""
                    Dim nGiorniCorr As Int64 = 0
                    Dim nPercCorr As Decimal = 0
                    Dim lFineMeseCorr As Boolean = False
                    ' If the cond_pag row is missing, cDescr keeps the value it had, but fractions
                    ' are still read from the second query.
                    FrazioniCondPag.Clear()
                    If Not RsLoadCondPag.EOF Then
                        cDescr = RsLoadCondPag.Fields("descr").Value.ToString
                    End If
                    RsLoadCondPag.Close()

                    cSQ = "select "
                    cSQ &= " condizioni_di_pagamento.idcond_pag, "
                    cSQ &= " condizioni_di_pagamento.descr, "
                    cSQ &= " condizioni_di_pagamento.riga, "
                    cSQ &= " condizioni_di_pagamento.tipo_scadenza, "
                    cSQ &= " condizioni_di_pagamento.descr_tipo_scadenza, "
                    cSQ &= " condizioni_di_pagamento.giorni, "
                    cSQ &= " condizioni_di_pagamento.perc, "
                    cSQ &= " condizioni_di_pagamento.fine_mese, "
                    cSQ &= " condizioni_di_pagamento.idmod_pag, "
                    cSQ &= " condizioni_di_pagamento.descr_mod_pag, "
                    cSQ &= " condizioni_di_pagamento.tipo, "
                    cSQ &= " condizioni_di_pagamento.percentuale_modpag, "
                    cSQ &= " condizioni_di_pagamento.codice_esterno, "
                    cSQ &= " mod_pag.borsellino, "
                    cSQ &= " mod_pag.idsconto "
                    cSQ &= " from "
                    cSQ &= " v_cond_pag condizioni_di_pagamento, mod_pag"
                    cSQ &= " where"
                    cSQ &= " condizioni_di_pagamento.idcond_pag = :pIDCOND_PAG"
                    cSQ &= " and"
                    cSQ &= " condizioni_di_pagamento.idmod_pag = mod_pag.idmod_pag"
                    cSQ &= " order by"
                    ' Rows come grouped by riga; within a riga, tipo 'C' sorts first through
                    ' Oracle decode, then by mode description. The loop below relies on this
                    ' grouping.
                    cSQ &= " condizioni_di_pagamento.riga, decode(condizioni_di_pagamento.tipo,'C',0,1), condizioni_di_pagamento.descr_mod_pag"


                    RsLoadCondPag = oConnection.ExecuteQuery(cSQ, New Priradex.Data.clsParameters(":pIDCOND_PAG", IdCondPag))

                    ' Control-break over riga: modes pile up in oColl until riga changes, then the
                    ' finished group becomes one fraction. For example, rows with riga 1, 1, 2
                    ' give two fractions, the first with two modes and the second with one. A riga
                    ' of 0 never triggers a flush, so its modes join the next riga's group.
                    nRigaCorr = 0
                    While Not RsLoadCondPag.EOF
                        If nRigaCorr <> RsLoadCondPag.Fields("riga").Value Then
                            If nRigaCorr > 0 Then
                                ' CDec on a Boolean gives -1 for True and 0 for False, so that is
                                ' what the fraction receives as its end-of-month value.
                                FrazioniCondPag.Add(New clsFranzioneCondPag(IdCondPag, nRigaCorr, cTipoScadenzaCorr, nGiorniCorr, nPercCorr, CDec(lFineMeseCorr), oColl))
                                oColl.Clear()
                            End If
                        End If

                        ' The fraction fields are overwritten on every row, so each group takes
                        ' its values from its last row.
                        nRigaCorr = RsLoadCondPag.Fields("riga").Value
                        cTipoScadenzaCorr = RsLoadCondPag.Fields("tipo_scadenza").Value.ToString
                        nGiorniCorr = RsLoadCondPag.Fields("giorni").Value
                        nPercCorr = RsLoadCondPag.Fields("perc").Value
                        lFineMeseCorr = RsLoadCondPag.Fields("fine_mese").Value <> 0

                        Dim oModPag As clsModPag

                        ' IIf evaluates both branches, so any error reading the optional columns
                        ' falls to the Catch. The Catch rebuilds the mode with an empty external
                        ' code, False for borsellino and 0 for idsconto.
                        Try
                            oModPag = New clsModPag(RsLoadCondPag.Fields("idmod_pag").Value, RsLoadCondPag.Fields("descr_mod_pag").Value.ToString, RsLoadCondPag.Fields("tipo").Value.ToString, CDec(RsLoadCondPag.Fields("percentuale_modpag").Value), IIf(RsLoadCondPag.Fields("codice_esterno").IsNull, "", RsLoadCondPag.Fields("codice_esterno").Value.ToString), IIf(RsLoadCondPag.Fields("borsellino").IsNull, False, (RsLoadCondPag.Fields("borsellino").Value = 1)), IIf(RsLoadCondPag.Fields("idsconto").IsNull, 0, RsLoadCondPag.Fields("idsconto").Value), oConnection)
                        Catch ex As Exception
                            oModPag = New clsModPag(RsLoadCondPag.Fields("idmod_pag").Value, RsLoadCondPag.Fields("descr_mod_pag").Value.ToString, RsLoadCondPag.Fields("tipo").Value.ToString, CDec(RsLoadCondPag.Fields("percentuale_modpag").Value), "", False, 0, oConnection)
                        End Try

                        oColl.Add(oModPag)
                        RsLoadCondPag.MoveNext()
                    End While
                    ' Flushes the last group, which the loop never closes because no further riga
                    ' change follows it.
                    If nRigaCorr > 0 Then
                        FrazioniCondPag.Add(New clsFranzioneCondPag(IdCondPag, nRigaCorr, cTipoScadenzaCorr, nGiorniCorr, nPercCorr, CDec(lFineMeseCorr), oColl))
                        oColl.Clear()
                    End If
                    RsLoadCondPag.Close()
                    ' Caches this instance only after a full load. Any error above skips this line
                    ' and leaves the fractions read so far.
                    clsSingletonCollection.Objects("COND_PAG", IdCondPag.ToString) = Me
                Catch ex As Exception

                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one scadenza per fraction from the document total. The total is the sum of line
    ''' amounts scaled by sold quantity and minus line discounts. When an applied VAT rate is set,
    ''' VAT at that rate is added to the net price instead of using the list amount. Errors are
    ''' swallowed, and whatever was built up to that point is returned.
    ''' </summary>
    Public Function CreaScadenzeDocumento(oDoc As clsDocumento, nValScontoTot As Decimal, nPercScontoTot As Decimal, Commit As Boolean, Optional oConnectionToWrite As IConnection = Nothing) As Microsoft.VisualBasic.Collection
        Dim oScadenze As New Microsoft.VisualBasic.Collection

        Try

            Dim cSQl As String = ""
            Dim RsLoad As IRecordSet = Nothing
            Dim nImporto As Decimal = 0
            Dim oParsDaily As New Priradex.Data.clsParameters
            ' The same :pIDDOC parameter is bound for both the document and the sales filter.
            oParsDaily.Add(":pIDDOC", oDoc.IdDoc)

            cSQl = " select"
            cSQl &= " d.data_ins,"

            If oDoc.AliquotaIvaApplicata IsNot Nothing Then
                cSQl &= " sum(round(((l.imponibile + round(l.imponibile / 100 * i.perc, i.arrotondamento)) * (v.qta / l.qta_uni)) - v.val_sconto, l.arrotondamento)) as importo "
            Else
                cSQl &= " sum(round((l.importo * (v.qta / l.qta_uni)) - v.val_sconto, l.arrotondamento)) as importo"
            End If

            cSQl &= " from "
            cSQl &= " documenti d, vendite v, listino l, iva i"
            cSQl &= " where"
            cSQl &= " d.iddoc = :pIDDOC"
            cSQl &= " and"
            cSQl &= " v.iddoc = :pIDDOC"

            If oDoc.AliquotaIvaApplicata IsNot Nothing Then
                cSQl &= " and"
                cSQl &= " i.idiva = :pIDIVA"
                ' With a forced rate, iva is joined by the given id instead of through each price
                ' line, so every line uses that one rate.
                oParsDaily.Add(":pIDIVA", oDoc.AliquotaIvaApplicata.IdIva)
            Else
                cSQl &= " and"
                cSQl &= " l.idiva = i.idiva"
            End If

            cSQl &= " and"
            cSQl &= " v.idprezzo = l.idprezzo"
            cSQl &= " group by d.data_ins"

            ' A caller-supplied connection is used both to read the total and to write the
            ' scadenze, so both happen in the caller's session.
            If oConnectionToWrite IsNot Nothing Then
                RsLoad = oConnectionToWrite.ExecuteQuery(cSQl, oParsDaily)
            Else
                RsLoad = oConnection.ExecuteQuery(cSQl, oParsDaily)
            End If

            Dim dDataInserimento As Date

            If Not RsLoad.EOF Then
                dDataInserimento = RsLoad.Fields("data_ins").Value

                ' A NULL sum, meaning no matching lines, produces no scadenze; the collection
                ' comes back empty.
                If Not RsLoad.Fields("importo").IsNull Then
                    nImporto = RsLoad.Fields("importo").Value

                    ' Applico uno sconto totale se previsto
                    If nValScontoTot > 0 Then
                        nImporto -= nValScontoTot
                    ElseIf nPercScontoTot > 0 Then
                        Dim nScontoPercApplicato As Decimal = oDoc.CalcScontoPercentuale()
                        nImporto -= nScontoPercApplicato
                    End If

                    ' Split payment replaces the amount with the document's discounted taxable
                    ' total, discarding the discounted sum computed above.
                    If oDoc.SplitPayment Then
                        nImporto = oDoc.TotaleImponibileScontato
                    End If

                    ' Each fraction gets its share, its own type and a due date taken from the
                    ' document insert date. For example, a total of 1000 with fractions at 30 and
                    ' 70 gives 300 and 700. A 100 fraction takes the amount unchanged and skips
                    ' the division.
                    For Each oFrazCondPag As clsFranzioneCondPag In FrazioniCondPag
                        Dim dDataScadenza As Date = oFrazCondPag.CalcDataScadenza(dDataInserimento)

                        Dim oScadenza As clsScadenza
                        If oConnectionToWrite IsNot Nothing Then
                            oScadenza = New clsScadenza(oDoc.IdDoc, 0, oFrazCondPag.TipoScadenza, dDataScadenza, IIf(oFrazCondPag.Perc = 100, nImporto, (nImporto * oFrazCondPag.Perc) / 100), oConnectionToWrite, Commit)
                        Else
                            oScadenza = New clsScadenza(oDoc.IdDoc, 0, oFrazCondPag.TipoScadenza, dDataScadenza, IIf(oFrazCondPag.Perc = 100, nImporto, (nImporto * oFrazCondPag.Perc) / 100), oConnection, Commit)
                        End If

                        ' Keyed by IdScad, so two scadenze with the same id raise on the second
                        ' Add. The outer Catch swallows that, and the collection stops at the
                        ' first duplicate.
                        oScadenze.Add(oScadenza, oScadenza.IdScad.ToString)
                    Next


                End If
            End If

            RsLoad.Close()
        Catch ex As Exception

        End Try

        Return oScadenze

    End Function

    ''' <summary>
    ''' Copies the scalar fields and shares the connection reference. Each fraction goes through its
    ''' own Clone, so the result's collection is a new instance.
    ''' </summary>
    Public Function Clone() As clsCondPag

        Dim oRes As New clsCondPag

        oRes.oConnection = oConnection
        oRes.nIdCondPag = nIdCondPag
        oRes.cDescr = cDescr

        oRes.oFrazioniCondPag = New Microsoft.VisualBasic.Collection

        ' A Nothing collection on the source is replaced with an empty one, so Clone also changes
        ' the object it is called on.
        If oFrazioniCondPag Is Nothing Then
            oFrazioniCondPag = New Microsoft.VisualBasic.Collection
        End If

        For Each oFrazione As clsFranzioneCondPag In oFrazioniCondPag
            oRes.oFrazioniCondPag.Add(oFrazione.Clone)
        Next

        Return oRes

    End Function

    ''' <summary>
    ''' Lets the term show its description when bound to lists or printed.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descr
    End Function

End Class


''' <summary>
''' Loads every payment-mode image once at construction into a collection keyed by idmod_pag as
''' text.
''' </summary>
Public Class clsImmaginiModPag
    Private oImages As New Microsoft.VisualBasic.Collection

    Public Sub New(Connection As Priradex.Data.IConnection)
        Try
            Dim cSQ As String = "select * from immagine_mod_pag"
            Dim RsLoad As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQ)
            oImages.Clear()

            While Not RsLoad.EOF()
                ' NULL or zero-length blobs are skipped, so those modes later return Nothing.
                If Not RsLoad.Fields("immagine").IsNull Then
                    Dim cImage() As Byte = RsLoad.Fields("immagine").Value
                    If cImage.Length > 0 Then
                        ' The MemoryStream stays open because an Image made by FromStream needs
                        ' its stream for the image's whole lifetime.
                        Dim oMS As New System.IO.MemoryStream(cImage)
                        Dim oImage As System.Drawing.Image = System.Drawing.Image.FromStream(oMS)
                        ' A repeated idmod_pag raises on Add, and the Catch ends loading there,
                        ' keeping the images read so far.
                        oImages.Add(oImage, RsLoad.Fields("idmod_pag").Value.ToString)
                    End If
                End If

                RsLoad.MoveNext()
            End While

            RsLoad.Close()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns Nothing for ids with no stored image.
    ''' </summary>
    Public Function GetImageModPag(IdModPag As Int64) As System.Drawing.Image

        Dim oRes As System.Drawing.Image = Nothing

        If oImages.Contains(IdModPag.ToString) Then
            oRes = oImages.Item(IdModPag.ToString)
        End If

        Return oRes

    End Function

    ''' <summary>
    ''' Only empties the map; nothing reloads it on this instance.
    ''' </summary>
    Public Sub Reset()
        oImages.Clear()
    End Sub
End Class

''' <summary>
''' Holds the one shared clsImmaginiModPag for the process.
''' </summary>
Public Class clsSingletonModPagImage
    Private Shared oImageModPag As clsImmaginiModPag = Nothing
    Private Shared [Lock] As Object = New [Object]()

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Replaces the shared instance outside the lock, reloading every image through the given
    ''' connection.
    ''' </summary>
    Public Shared Sub Reset(Connection As Object)
        oImageModPag = New clsImmaginiModPag(Connection)
    End Sub

    ''' <summary>
    ''' The connection is used only on the first call, when the instance is built under the lock;
    ''' later calls ignore it.
    ''' </summary>
    Public Shared ReadOnly Property ImageModPag(Connection As IConnection) As clsImmaginiModPag
        Get
            SyncLock [Lock]
                If (oImageModPag Is Nothing) Then
                    oImageModPag = New clsImmaginiModPag(Connection)
                End If

                Return oImageModPag
            End SyncLock
        End Get
    End Property
End Class

Public Class clsPagamento
    Private oConnection As Priradex.Data.IConnection
    Private nIdScad As Int64 = 0
    Private nIdPag As Int64 = 0
    Private oModPag As clsModPag = Nothing
    Private cTipoPagamento As String = ""
    Private dDataPagamento As Date = Date.MinValue
    Private nImporto As Decimal = 0
    Private nImportoPagato As Decimal = 0
    Private nResto As Decimal = 0
    Private cDescPagamentoFiscale As String = ""
    Private lFiscalizzato As Boolean = False

    ''' <summary>
    ''' Process-wide state for LogScadenzePagamenti: 0 means not checked yet, 1 means the log table
    ''' is absent, 2 means it exists.
    ''' </summary>
    Private Shared nCheckExistsLog As Integer = 0

    ''' <summary>
    ''' Loads an existing payment by id from V_pagamenti. If no row matches, or anything fails, the
    ''' fields keep their defaults apart from the id.
    ''' </summary>
    Sub New(IdPag As Int64, Connection As IConnection)
        oConnection = Connection
        nIdPag = IdPag

        Try
            Dim cSQ As String = "select * from V_pagamenti where idpag = " & nIdPag
            Dim RsLoad As IRecordSet = oConnection.ExecuteQuery(cSQ)

            If Not RsLoad.EOF() Then
                ' The payment mode is rebuilt from its id through a second lookup on the same
                ' connection.
                oModPag = New clsModPag(RsLoad.Fields("idmod_pag").Value, oConnection, False)
                cTipoPagamento = RsLoad.Fields("tipo_pagamento").Value.ToString
                dDataPagamento = CDate(RsLoad.Fields("data_pagamento").Value)
                nImporto = RsLoad.Fields("importo").Value
                nImportoPagato = RsLoad.Fields("importo_pagato").Value
                nResto = RsLoad.Fields("resto").Value
            End If
            RsLoad.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Creates and immediately inserts a payment. Change is paid minus due, so due 20 and paid 50
    ''' give a resto of 30. The flag lets the caller hold back the commit.
    ''' </summary>
    Sub New(IdScad As Int64, ModPag As clsModPag, TipoPagamento As String, DataPagamento As Date, Importo As Decimal, Connection As IConnection, ImportoPagato As Decimal, Optional TransactionAlreadyInProgress As Boolean = False)
        oConnection = Connection
        nIdScad = IdScad
        oModPag = ModPag
        dDataPagamento = DataPagamento
        nImporto = Importo
        nImportoPagato = ImportoPagato
        nResto = (nImportoPagato - nImporto)
        cTipoPagamento = TipoPagamento

        CreaRigaPagamento(TransactionAlreadyInProgress)
    End Sub

    ''' <summary>
    ''' Same as above, but the mode is loaded from its id and the insert is always committed.
    ''' </summary>
    Sub New(IdScad As Int64, IdModPag As Int64, TipoPagamento As String, DataPagamento As Date, Importo As Decimal, Connection As IConnection, ImportoPagato As Decimal)
        oConnection = Connection
        nIdScad = IdScad
        oModPag = New clsModPag(IdModPag, oConnection, False)
        dDataPagamento = DataPagamento
        nImporto = Importo
        nImportoPagato = ImportoPagato
        nResto = (nImportoPagato - nImporto)
        cTipoPagamento = TipoPagamento

        CreaRigaPagamento()
    End Sub

    ''' <summary>
    ''' In-memory payment with no connection and no insert: the amount paid equals the amount due
    ''' and resto is 0.
    ''' </summary>
    Sub New(ModPag As clsModPag, TipoPagamento As String, DataPagamento As Date, Importo As Decimal)
        oModPag = ModPag
        dDataPagamento = DataPagamento
        nImporto = Importo
        nImportoPagato = Importo
        nResto = 0
        cTipoPagamento = TipoPagamento
    End Sub

    ''' <summary>
    ''' Inserts the payment row. The new idpag comes from seq_idpag, and the row is committed unless
    ''' the caller owns the transaction. On failure it appends the scadenza id, the query and the
    ''' error to a daily file in the application folder, then tries the database log. Nothing is
    ''' rethrown.
    ''' </summary>
    Private Sub CreaRigaPagamento(Optional TransactionAlreadyInProgress As Boolean = False)
        Dim cSQ As String = ""

        Try

            ' Each logging call has its own Try, so a logging failure never stops the insert.
            Try
                LogScadenzePagamenti(oConnection, "clsPagamento.CreaRigaPagamento TransactionAlreadyInProgress = " & TransactionAlreadyInProgress.ToString)
            Catch ex As Exception

            End Try

            cSQ = "insert into pagamenti"
            cSQ &= " ("
            cSQ &= " idscad,"
            cSQ &= " idpag,"
            cSQ &= " idstato,"
            cSQ &= " tipo_pagamento,"
            cSQ &= " data_pagamento,"
            cSQ &= " importo,"
            cSQ &= " idmod_pag,"
            cSQ &= " importo_pagato,"
            cSQ &= " resto"
            cSQ &= " )"
            cSQ &= " values"
            cSQ &= " ("
            cSQ &= " " & nIdScad.ToString & ","
            cSQ &= " seq_idpag.nextval,"
            cSQ &= " 1,"
            ' Quotes are doubled because the value is written into the SQL text as a literal.
            cSQ &= " '" & cTipoPagamento.Replace("'", "''") & "',"
            ' The database clock sets data_pagamento; the DataPagamento passed to the constructor
            ' is not written.
            cSQ &= " sysdate,"
            ' Decimals are rendered with the current culture; swapping the comma for a dot turns,
            ' for example, 12,50 into 12.50 for the SQL literal.
            cSQ &= nImporto.ToString.Replace(",", ".") & ","
            cSQ &= oModPag.IdModPag.ToString & ","
            cSQ &= nImportoPagato.ToString.Replace(",", ".") & ","
            cSQ &= nResto.ToString.Replace(",", ".")
            cSQ &= " )"


            Try
                LogScadenzePagamenti(oConnection, "clsPagamento.CreaRigaPagamento cSQ di insert = " & cSQ)
            Catch ex As Exception

            End Try

            ' The value ExecuteNonQuery returns for the idpag column is taken as the new id of
            ' this object.
            nIdPag = Convert.ToInt64(oConnection.ExecuteNonQuery(cSQ, "idpag", False))

            Try
                LogScadenzePagamenti(oConnection, "clsPagamento.CreaRigaPagamento Me.nIdPag = " & Me.nIdPag.ToString)
            Catch ex As Exception

            End Try

            If Not TransactionAlreadyInProgress Then
                ' Also commits any pending log rows written on this connection.
                oConnection.ExecuteNonQuery("COMMIT", False)
            End If

        Catch ex As Exception
            Dim dateLog As Date = Now()
            Dim cDataLogLine As String = dateLog.ToShortDateString & " " & dateLog.ToLongTimeString

            ' Produces a file name such as yyyy_MM_dd.log with zero-padded parts, one file per
            ' day.
            Dim cFileLog As String = My.Application.Info.DirectoryPath & "\EvBoxLog_" & Format(dateLog.Year, "0000") & "_" & Format(dateLog.Month, "00") & "_" & Format(dateLog.Day, "00") & ".log"
            System.IO.File.AppendAllText(cFileLog, cDataLogLine & " ERRORE SALVATAGGIO PAGAMENTO IDSCAD: " & IdScad.ToString() & vbCrLf)
            System.IO.File.AppendAllText(cFileLog, cDataLogLine & " QUERY INSERT: " & cSQ & vbCrLf)
            System.IO.File.AppendAllText(cFileLog, cDataLogLine & " ERRORE: " & ex.ToString() & vbCrLf)

            Try
                LogScadenzePagamenti(oConnection, "clsPagamento.CreaRigaPagamento Errore " & ex.ToString)
            Catch ex1 As Exception

            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Deletes and commits the row for the current idpag. Returns True only if both statements run
    ''' without error. A payment that was never inserted has an id of 0.
    ''' </summary>
    Public Function EliminaRigaPagamento() As Boolean

        Dim lRes As Boolean = False

        Try
            LogScadenzePagamenti(oConnection, "clsPagamento.EliminaRigaPagamento Me.nIdPag = " & Me.nIdPag.ToString)
        Catch ex As Exception

        End Try

        Try

            Dim cSQ As String = "delete from pagamenti where idpag = " & IdPag.ToString

            Try
                LogScadenzePagamenti(oConnection, "clsPagamento.EliminaRigaPagamento cSQ = " & cSQ)
            Catch ex As Exception

            End Try

            oConnection.ExecuteNonQuery(cSQ, False)
            oConnection.ExecuteNonQuery("commit", False)
            lRes = True
        Catch ex As Exception
            lRes = False

            Try
                LogScadenzePagamenti(oConnection, "clsPagamento.EliminaRigaPagamento Errore " & ex.ToString)
            Catch ex1 As Exception

            End Try
        End Try

        Return lRes

    End Function

    Public Property IdScad As Int64
        Get
            Return nIdScad
        End Get
        Set(value As Int64)
            nIdScad = value
        End Set
    End Property

    Public ReadOnly Property IdPag As Int64
        Get
            Return nIdPag
        End Get
    End Property

    Public ReadOnly Property ModPag As clsModPag
        Get
            Return oModPag
        End Get
    End Property

    Public ReadOnly Property TipoPagamento As String
        Get
            Return cTipoPagamento
        End Get
    End Property

    Public ReadOnly Property DataPagamento As Date
        Get
            Return dDataPagamento
        End Get
    End Property

    ''' <summary>
    ''' Exposes the amount due (nImporto), as opposed to ImportoPagato, the amount handed over.
    ''' </summary>
    Public ReadOnly Property ImportoPagamento As Decimal
        Get
            Return nImporto
        End Get
    End Property

    Public ReadOnly Property ImportoPagato As Decimal
        Get
            Return nImportoPagato
        End Get
    End Property

    ''' <summary>
    ''' Paid minus due, fixed at construction or taken from the loaded row.
    ''' </summary>
    Public ReadOnly Property Resto As Decimal
        Get
            Return nResto
        End Get
    End Property

    ''' <summary>
    ''' Held in memory only; none of the SQL in this class reads or writes it.
    ''' </summary>
    Public Property DescPagamentoFiscale As String
        Get
            Return cDescPagamentoFiscale
        End Get

        Set(value As String)
            cDescPagamentoFiscale = value
        End Set
    End Property

    Public Property Fiscalizzato As Boolean
        Get
            Return lFiscalizzato
        End Get

        Set(value As Boolean)
            lFiscalizzato = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the message plus the current stack trace, with file info, to LOG_SCADENZE_PAGAMENTI.
    ''' It checks USER_TABLES only once per process. It never commits, so the rows land only when
    ''' the caller's transaction commits. All errors are swallowed.
    ''' </summary>
    Public Shared Sub LogScadenzePagamenti(Connection As IConnection, ByVal cMessage As String)
        Try
            Dim cSQ As System.Text.StringBuilder = Nothing
            Dim oParameters As clsParameters
            Dim cStackTrace As String = (New System.Diagnostics.StackTrace(True)).ToString()
            Dim lExistsLogScadenzePagamenti As Boolean = False

            ' The result of the first check is kept in nCheckExistsLog for every connection and
            ' never rechecked, so a table created later is ignored until restart.
            If nCheckExistsLog = 0 Then
                cSQ = New System.Text.StringBuilder()
                cSQ.Append("SELECT TABLE_NAME FROM USER_TABLES WHERE TABLE_NAME = 'LOG_SCADENZE_PAGAMENTI'")
                Dim RsCheckExists As IRecordSet = Connection.ExecuteQuery(cSQ.ToString)
                lExistsLogScadenzePagamenti = Not RsCheckExists.EOF
                If lExistsLogScadenzePagamenti Then
                    nCheckExistsLog = 2
                Else
                    nCheckExistsLog = 1
                End If
                RsCheckExists.Close()
            Else
                lExistsLogScadenzePagamenti = (nCheckExistsLog = 2)
            End If

            If lExistsLogScadenzePagamenti Then

                Dim nRiga As Int64 = 1

                ' The trace is split into 4000-character chunks, one row each, with RIGA counting
                ' from 1 and the same message on every row. For example, a 9000-character trace
                ' gives rows of 4000, 4000 and 1000 characters.
                While cStackTrace.Length > 0

                    cSQ = New System.Text.StringBuilder()
                    cSQ.Append("INSERT INTO LOG_SCADENZE_PAGAMENTI (MESSAGE, RIGA, STACK_DEBUG) VALUES (:pMESSAGE, :pRIGA, :pSTACK_DEBUG)")

                    oParameters = New clsParameters()
                    oParameters.Add(":pMESSAGE", cMessage)

                    Dim cStackTraceLine As String = cStackTrace

                    If cStackTraceLine.Length > 4000 Then
                        cStackTraceLine = cStackTraceLine.Substring(0, 4000)
                        cStackTrace = cStackTrace.Substring(cStackTraceLine.Length)
                    Else
                        cStackTraceLine = cStackTrace
                        cStackTrace = ""
                    End If

                    oParameters.Add(":pRIGA", nRiga)
                    oParameters.Add(":pSTACK_DEBUG", cStackTraceLine)
                    Connection.ExecuteNonQuery(cSQ.ToString, oParameters, False)
                    nRiga += 1
                End While
            End If

        Catch ex As Exception
            ex.ToString()
        End Try
    End Sub

End Class
End Namespace
