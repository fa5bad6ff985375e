' Extends clsDocumento with handler signatures for its row, total, card and stock-session
' notifications, with number codes for document states, types, causali, stock handling and closed
' order rows, and with a shared builder of the printed line list for receipts and invoices. Many
' enum members are aliases of the same number, so code comparing these values cannot tell the
' aliases apart. The builder first merges head rows that share a key, appends each head's priced
' sub-rows, and then orders everything by each descriptor's ChiaveMinIdGruppoNumRiga. If any step
' of that fails, it falls back to a flat list in document order. The two descriptor classes at the
' end are plain holders that such lists are made of.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports ClassiArticolo.ClassiArticoli.clsArticolo
Imports Microsoft.VisualBasic
Imports System.Math
Imports System.Threading.Timer
Imports ClassiArticolo.ClassiArticoli.clsCliente

Namespace ClassiArticoli
Partial Public Class clsDocumento

#Region "Eventi"

    ''' <summary>
    ''' Row handlers receive the affected clsRigaDocumento, while the cleared and total-changed
    ''' handlers receive the whole document, so a listener can re-read every row or the totals from
    ''' it.
    ''' </summary>
    Public Delegate Sub RigaDocumentoAddedEventHandler(ByVal oRiga As clsRigaDocumento)
    Public Delegate Sub RigaDocumentoRemoveEventHandler(ByVal oRiga As clsRigaDocumento)
    Public Delegate Sub RigaDocumentoUpdatedEventHandler(ByVal oRiga As clsRigaDocumento)
    Public Delegate Sub RigheDocumentoClearedEventHandler(ByVal Documento As clsDocumento)
    Public Delegate Sub TotaleDocumentoChangedEventHandler(ByVal Documento As clsDocumento)
    Public Delegate Sub CardsChangedEventHandler(ByVal Card As clsCardsDocumento)
    ''' <summary>
    ''' Carries the new stock session id as a string rather than the document.
    ''' </summary>
    Public Delegate Sub SESSION_ID_GIACENZA_ChangedEventHandler(ByVal cSESSION_ID_GIACENZA As String)

#End Region

    ''' <summary>
    ''' The base states are 0 to 3, and Sospeso and Evaso add 4 and 5. APERTO and Default both equal
    ''' 0, and Annullato and Cancellato both equal 1, so a stored 1 satisfies a test against either
    ''' name. ToString on such a value may return any of the aliases.
    ''' </summary>
    Public Enum DefStatoDocumento As Long
        StatoDocumentoAttivo = 0
        StatoDocumentiAnnullato = 1
        StatoDocumentoDaFatturare = 2
        StatoDocumentoFatturato = 3
        ' Names the other parts use: a receipt set aside (Sospeso) and an order fulfilled (Evaso)
        ' are states of their own.
        APERTO = StatoDocumentoAttivo
        [Default] = StatoDocumentoAttivo
        Annullato = StatoDocumentiAnnullato
        Cancellato = StatoDocumentiAnnullato
        Sospeso = 4
        Evaso = 5
    End Enum

    ''' <summary>
    ''' Base types use even numbers from 10 to 62, except DocumentoFATTURA_IMMEDIATA, which is 2.
    ''' The aliases that follow reuse those numbers. For example, Vendita, SCONTR, Scontrino and
    ''' DocumentoScontrino all store 10, so a document saved under one name reads back equal to all
    ''' of them.
    ''' </summary>
    Public Enum DefTipiDocumento As Long
        DocumentoScontrinoNORMALE = 10
        DocumentoScontrinoSTORNO = 12
        DocumentoBollaDiReso = 14
        DocumentoORDINE_CLIENTE = 16
        DocumentoFATTURA_IMMEDIATA = 2
        DocumentoRICEVUTA_FISCALE = 18
        DocumentoINVENTARIO = 20
        DocumentoBollaDiEntrata = 22
        DocumentoPRIMA_NOTA = 24
        DocumentoBollaDiUscita = 26
        DocumentoPRE_CONTO = 28
        DocumentoBollaDiUscitaPerDanni = 30
        DocumentoBollaDiUscitaTrasferimento = 32
        DocumentoINVENTARIO_PROVVISORIO = 34
        DocumentoENTRATA_MERCE_AUTOMATICA = 36
        DocumentoORDINE_FORNITORE = 38
        DocumentoTrasferimentoInterno = 40
        DocumentoSospesoScontrino = 42
        DocumentoScontrino = DocumentoScontrinoNORMALE
        ''' <summary>Customer-order rows: the type the row states (STATO_AVANZAMENTO) belong to.</summary>
        DDT = DocumentoORDINE_CLIENTE
        DocumentoRICHIESTA_FISCALE = 44
        DocumentoPREVENTIVO_CONTRATTO = 46
        DocumentoINVENTARIO_PREVISIONALE = 48
        DocumentoDDT_RESO = 50
        DocumentoDDT_ENTRATA_RESO = 52
        DocumentoDDT_USC = 54
        DocumentoDDT_ENTRATA_DEPOSTIO = 56
        DocumentoDDT_TRASF_ASS = 58
        DocumentoDDT_ENTRATA_ASS = 60
        DocumentoDDT_TRASF_INTERNO = 62
        ' Names the other parts (012 013 014 017) use for the types above.
        Scontrino = DocumentoScontrinoNORMALE
        SCONTR = DocumentoScontrinoNORMALE
        Vendita = DocumentoScontrinoNORMALE
        Fattura = DocumentoFATTURA_IMMEDIATA
        FATTU = DocumentoFATTURA_IMMEDIATA
        Ricevuta = DocumentoRICEVUTA_FISCALE
        RicevutaFiscale = DocumentoRICEVUTA_FISCALE
        Ordine = DocumentoORDINE_CLIENTE
        ORDIN = DocumentoORDINE_CLIENTE
        OrdineVE = DocumentoORDINE_CLIENTE
        DOC_ORDINE_VENDITA = DocumentoORDINE_CLIENTE
        OrdineClienteDaEvadere = DocumentoORDINE_CLIENTE
        Reso_Cliente = DocumentoBollaDiReso
        clsDocumento_BollaReso = DocumentoBollaDiReso
        INVENTARIO = DocumentoINVENTARIO
        DOC_INVENTARIO_DEFINITIVO = DocumentoINVENTARIO
        BollaDiEntrata = DocumentoBollaDiEntrata
        BollaDiCarico = DocumentoBollaDiEntrata
        Bolla_Di_Entrata_Merce = DocumentoBollaDiEntrata
        Carico = DocumentoBollaDiEntrata
        clsDocumento_BollaEntrata = DocumentoBollaDiEntrata
        BollaDiUscita = DocumentoBollaDiUscita
        DOC_USCITA = DocumentoBollaDiUscita
        Scarico = DocumentoBollaDiUscita
        Scarico_Cliente = DocumentoBollaDiUscita
        clsDocumento_BollaUscita = DocumentoBollaDiUscita
        DOC_USCITA_DANNEGGIATA_SCADUTA = DocumentoBollaDiUscitaPerDanni
        Scarto = DocumentoBollaDiUscitaPerDanni
        clsDocumento_BollaUscitaDanni = DocumentoBollaDiUscitaPerDanni
        DOC_TRASFERIMENTO = DocumentoBollaDiUscitaTrasferimento
        clsDocumento_BollaTrasferimento = DocumentoBollaDiUscitaTrasferimento
        INVENTARIO_PROVVISORIO = DocumentoINVENTARIO_PROVVISORIO
        InventarioProvvisorio = DocumentoINVENTARIO_PROVVISORIO
        ' 014's inventory (MdlDocEntrataUscita.Inventario): a first count opens a provisional inventory
        ' (012 frmInventario saves it as INVENTARIO_PROVVISORIO), a count over an open one closes it as the
        ' definitive inventory, whose list also shows the provisional ones.
        InventarioAnteprima = DocumentoINVENTARIO_PROVVISORIO
        ''' <summary>
        ''' DocSottoscortaAnteprima stores 20, the same number as the definitive inventory and
        ''' MOV_STORAGE, not the provisional 34.
        ''' </summary>
        DocSottoscortaAnteprima = DocumentoINVENTARIO
        ' The count whose movements stand in MOVIMENTI (012 frmInventario; a provisional one's in MOVIMENTI_PROV).
        MOV_STORAGE = DocumentoINVENTARIO
        EntrataAuto = DocumentoENTRATA_MERCE_AUTOMATICA
        Bolla_Di_Entrata_Merce_Per_Giacenza_Negativa = DocumentoENTRATA_MERCE_AUTOMATICA
        OrdineFornitore = DocumentoORDINE_FORNITORE
        Ordine_Da_Fornitore = DocumentoORDINE_FORNITORE
        OrdineCaricoASupplier = DocumentoORDINE_FORNITORE
        OrdV_PAGATO_IN_NEGOZIO = DocumentoORDINE_FORNITORE
        Trasferimento = DocumentoTrasferimentoInterno
        ' The invoice the till's bill emits and prints (013 frmRicevutaFattura), which 014's invoices view lists.
        FatturaDifferita = DocumentoFATTURA_IMMEDIATA
        FattureDaPagare = DocumentoFATTURA_IMMEDIATA
        ' Types of their own that only the other parts name.
        NotaCredito = 66
        NotaDiCreditoAccredito = 68
        Accredito = 70
        BolleAccompagnato = 74
        InventarioScarico = 78
        InventarioVENDITA = 80
        SCARICO_INVENTARIO = 82
        SCARICO_INVENTARIO_VENDITA = 84
        EntrATConsAperto = 90
        EntrATResiAperto = 92
        PrenotazioneMerceInterna = 94
        RapportoAssistenzaTecnicaASupplier = 96
        ReportAcquistoTecnico = 98
        ReportAssistenzaTecnicaToBC = 100
        Reso_Cliente_DaScarico = 102
        Reso_Gestore = 104
        Scarico_Gestore = 106
        Scarico_RifornimentoDID = 108
    End Enum

    ''' <summary>CAUSALI ids of the standard document types (2 sale, 4 load, 6 unload).</summary>
    Public Enum DefCausaliDocumento As Long
        Vendita = 2
        Acquisto = 4
        Reso = 6
        ''' <summary>
        ''' Inventario adds 8 as a fourth causale beside the three in the summary.
        ''' </summary>
        Inventario = 8
    End Enum

    ''' <summary>IdGruppo of order rows: the first comanda turn is group 1.</summary>
    Public Enum DefTipiGruppoRigaDocumento As Long
        ''' <summary>
        ''' Group numbering starts at 1, so a comanda row's IdGruppo of 1 marks the first turn.
        ''' </summary>
        COMANDA = 1
    End Enum

    ''' <summary>COND_PAG id of the standard payment terms.</summary>
    Public Enum DefCondizioniPagamento As Long
        PAGA_E_STAMPA = 1
    End Enum

    ''' <summary>TIPO_GIACENZA ids: 0 no stock, 1 stock tracked.</summary>
    Public Enum eTipoGiacenza As Long
        NESSUNA_GESTIONE = 0
        ''' <summary>
        ''' ROTTURA_CARICO and GiacenzaReale are both 1, so stock is tracked whichever name a caller
        ''' tests.
        ''' </summary>
        ROTTURA_CARICO = 1
        GiacenzaReale = 1
    End Enum

    ''' <summary>Row state of a customer order that is closed (invoiced).</summary>
    Public Enum DefStatoRigaOrdineCliente As Long
        ''' <summary>
        ''' The number is taken from Fatturato in the row-progress enum, so it follows that value if
        ''' it ever changes there.
        ''' </summary>
        StatoRigaChiusa = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Fatturato
    End Enum

    ''' <summary>
    ''' Returns a Collection of clsSingleRigaDescriptorRicevuteFatture for printing. In grouped
    ''' mode, head rows with the same key become one line, each is followed by its merged priced
    ''' sub-rows, and the lines are sorted by minimum group/row key. Flat mode lists head rows and
    ''' priced sub-rows as they stand. Flat mode is used when a head row has a blank key, when no
    ''' head row was grouped, or when the grouped build throws.
    ''' </summary>
    Public Shared Function GetRigheDescrizioniRicevuteFatture(ByVal Documento As clsDocumento) As Collection
        ' Stays True only while the grouped build is possible; once cleared it sends execution to
        ' the flat rebuild after the Try.
        Dim lValida As Boolean = True
        Dim oRet As New Collection()
        Dim oSingleRigaDocumentoFull As clsSingleRigaDescriptorRicevuteFatture = Nothing
        Try

            'Inizializzo il risultato completo della routine
            Dim oRighe As New Collection()
            Dim cKey As String = ""

            'Prima faccio una scrematura, buttando dentro un'ArrayList di singoli articoli tutte le righe relative
            'aggruppandole già maga guppo e colli, che è già un formato a lavoro quasi vendibile
            Dim oListOfRigheQuaTemp As New SortedList
            ' The first pass looks only at head rows (SubRiga = 0); sub-rows are collected later
            ' under the head they belong to.
            For Each oRiga As clsRigaDocumento In Documento.Righe
                If oRiga.SubRiga = 0 Then
                    cKey = GetKeyRigaRicevutaFatturaFull(Documento, oRiga.IdGruppo, oRiga.NumRiga)
                    If cKey.Trim <> "" Then
                        If Not oListOfRigheQuaTemp.ContainsKey(cKey) Then
                            'Articolo attualmente inestistente nella lista conteggi
                            oSingleRigaDocumentoFull = New clsSingleRigaDescriptorRicevuteFatture(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato,
                                                                                                  oRiga.ImportoScontato - oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oRiga.ImportoScontato, -1), -1),
                                                                                                  oRiga.Iva.Perc, oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oRiga.ImportoScontato, -1), -1),
                                                                                                  oRiga.PrezzoLordo, oRiga.Articolo, oRiga.ScalaUdm, True, GetKeyMinIdGruppoNumRigaRicevuteFatture(Documento, oRiga))
                            oSingleRigaDocumentoFull.RigheDocumento.Add(oRiga)
                            oListOfRigheQuaTemp.Add(cKey, oSingleRigaDocumentoFull)
                        Else
                            'Articolo già contenuto
                            oSingleRigaDocumentoFull = oListOfRigheQuaTemp(cKey)
                            oSingleRigaDocumentoFull.Qta += oRiga.Qta
                            oSingleRigaDocumentoFull.Importo += oRiga.ImportoScontato
                            oSingleRigaDocumentoFull.ValIva = oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oSingleRigaDocumentoFull.Importo, -1), -1)
                            oSingleRigaDocumentoFull.Imponibile = oSingleRigaDocumentoFull.Importo - oSingleRigaDocumentoFull.ValIva
                            'Come prezzo medio non lo calcolo ma prendo quello della prima riga allocata
                            oSingleRigaDocumentoFull.RigheDocumento.Add(oRiga)
                            ' Removing and re-adding under the same key stores the updated
                            ' descriptor. Its position in the SortedList is unchanged, because
                            ' order there follows the key alone.
                            oListOfRigheQuaTemp.Remove(cKey)
                            oListOfRigheQuaTemp.Add(cKey, oSingleRigaDocumentoFull)
                        End If
                    Else
                        'Se cKey è = "" vuol dire che è una riga di tipo libero senza articolo associato
                        'In questo caso non si può gestire il tipo di visualizzazione GROUPED, in quanto non si hano abbastanza dati per per fare il mix
                        'E quindi assumo che debba fare la BUILD AND CONTINUE standard
                        oListOfRigheQuaTemp.Clear()
                        lValida = False
                        Exit For
                    End If
                End If
            Next

            ' With no head rows grouped, the flat path runs instead; an empty document yields an
            ' empty collection either way.
            If lValida Then
                lValida = (oListOfRigheQuaTemp.Count > 0)
            End If

            If lValida Then

                'Riga per riga inserisco prima quella di testa e poi le relative righe dentro
                'Prima aggiungo tutte le righe MASTER (cioè quelle che hanno articolo e sono di testa)
                For Each oRigaHR As DictionaryEntry In oListOfRigheQuaTemp
                    cKey = oRigaHR.Key
                    oSingleRigaDocumentoFull = oRigaHR.Value
                    oRighe.Add(oSingleRigaDocumentoFull)

                    'Poi cerco le righe successive che hanno quell'IdGruppo e quel numRiga e sono diverse a parità di quelle
                    ' appena inserite (cioè che sono informazioni complementari di riga)
                    Dim oListOfRigheTemp As New SortedList
                    Dim oSingleRigaRigaDocumento As clsSingleRigaDescriptorRicevuteFatture = Nothing
                    ' Sub-row descriptors inherit the head's minimum key, so the final ordering
                    ' emits them together with their head.
                    Dim cCK As String = oSingleRigaDocumentoFull.ChiaveMinIdGruppoNumRiga
                    ' For every head row merged under this key, all document rows are rescanned to
                    ' find its sub-rows. The cost grows with the square of the row count.
                    For Each oRiga As clsRigaDocumento In Documento.Righe
                        If oRiga.SubRiga = 0 AndAlso GetKeyRigaRicevutaFatturaFull(Documento, oRiga.IdGruppo, oRiga.NumRiga) = cKey Then
                            For Each oRigaR As clsRigaDocumento In Documento.Righe
                                ' Only sub-rows of the same IdGruppo and NumRiga with a positive
                                ' discounted amount are listed; free or negative-priced sub-rows
                                ' never appear in grouped mode.
                                If oRigaR.IdGruppo = oRiga.IdGruppo AndAlso oRigaR.NumRiga = oRiga.NumRiga AndAlso
                                    oRigaR.SubRiga > 0 AndAlso oRigaR.ImportoScontato > 0 Then
                                    oSingleRigaRigaDocumento = Nothing
                                    ' Whatever the quantity and unit, the description is prefixed
                                    ' " + " when Qta is positive and " - " otherwise, zero
                                    ' included. All other values come from the sub-row exactly as
                                    ' for a head row.
                                    If oRigaR.Qta <> 1 Or oRigaR.ScalaUdm.Sigla <> "NR" Then
                                        If oRigaR.Qta > 0 Then
                                            oSingleRigaRigaDocumento = New clsSingleRigaDescriptorRicevuteFatture(oRigaR.Qta, " + " & oRigaR.Articolo.Descr, oRigaR.ImportoScontato,
                                                                                                      oRigaR.ImportoScontato - oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.Iva.Perc, oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.PrezzoLordo, oRigaR.Articolo, oRigaR.ScalaUdm, True, cCK)
                                        Else
                                            oSingleRigaRigaDocumento = New clsSingleRigaDescriptorRicevuteFatture(oRigaR.Qta, " - " & oRigaR.Articolo.Descr, oRigaR.ImportoScontato,
                                                                                                      oRigaR.ImportoScontato - oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.Iva.Perc, oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.PrezzoLordo, oRigaR.Articolo, oRigaR.ScalaUdm, True, cCK)
                                        End If
                                    Else
                                        If oRigaR.Qta > 0 Then
                                            oSingleRigaRigaDocumento = New clsSingleRigaDescriptorRicevuteFatture(oRigaR.Qta, " + " & oRigaR.Articolo.Descr, oRigaR.ImportoScontato,
                                                                                                      oRigaR.ImportoScontato - oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.Iva.Perc, oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.PrezzoLordo, oRigaR.Articolo, oRigaR.ScalaUdm, True, cCK)
                                        Else
                                            oSingleRigaRigaDocumento = New clsSingleRigaDescriptorRicevuteFatture(oRigaR.Qta, " - " & oRigaR.Articolo.Descr, oRigaR.ImportoScontato,
                                                                                                      oRigaR.ImportoScontato - oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.Iva.Perc, oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oRigaR.ImportoScontato, -1), -1),
                                                                                                      oRigaR.PrezzoLordo, oRigaR.Articolo, oRigaR.ScalaUdm, True, cCK)
                                        End If
                                    End If
                                    ' Sub-rows are merged by the key GetKeyRigaRicevutaFattura
                                    ' gives each row. Equal sub-rows under different merged head
                                    ' rows therefore collapse into one line.
                                    Dim cKeyRg As String = GetKeyRigaRicevutaFattura(oRigaR)
                                    If Not oSingleRigaRigaDocumento Is Nothing Then
                                        If Not oListOfRigheTemp.ContainsKey(cKeyRg) Then
                                            oSingleRigaRigaDocumento.RigheDocumento.Add(oRigaR)
                                            oListOfRigheTemp.Add(cKeyRg, oSingleRigaRigaDocumento)
                                        Else
                                            'Articolo già contenuto
                                            oSingleRigaRigaDocumento.Qta += CType(oListOfRigheTemp(cKeyRg), clsSingleRigaDescriptorRicevuteFatture).Qta
                                            oSingleRigaRigaDocumento.Importo += CType(oListOfRigheTemp(cKeyRg), clsSingleRigaDescriptorRicevuteFatture).Importo
                                            oSingleRigaRigaDocumento.ValIva = oRigaR.Iva.CalcIva(oRigaR.Iva.CalcImponibile(oSingleRigaRigaDocumento.Importo, -1), -1)
                                            oSingleRigaRigaDocumento.Imponibile = oSingleRigaRigaDocumento.Importo - oSingleRigaRigaDocumento.ValIva
                                            For Each oRDX As clsRigaDocumento In CType(oListOfRigheTemp.GetByIndex(oListOfRigheTemp.IndexOfKey(cKeyRg)), clsSingleRigaDescriptorRicevuteFatture).RigheDocumento
                                                oSingleRigaRigaDocumento.RigheDocumento.Add(oRDX)
                                            Next
                                            oSingleRigaRigaDocumento.RigheDocumento.Add(oRigaR)
                                            oListOfRigheTemp.Remove(cKeyRg)
                                            oListOfRigheTemp.Add(cKeyRg, oSingleRigaRigaDocumento)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                    'A questo punto devo far passare le righe complementari trovate nel'array temporaneo nella collection finale
                    If oListOfRigheTemp.Count > 0 Then
                        ' The merged sub-rows follow their head in ascending sub-row key order.
                        For Each oItm As DictionaryEntry In oListOfRigheTemp
                            oRighe.Add(CType(oItm.Value, clsSingleRigaDescriptorRicevuteFatture))
                        Next
                    End If
                Next

            End If

            'Adesso devo mettere le righe nell'ordine che mi interessa, per cui rilietto il tutto ricercando la chiave minore tra quelle non già elaborate
            Dim oListIdRife As New SortedList
            Dim cMinIdGruppoNumRiga As String
            ' The outer loop only supplies enough passes, since oRighe has at least as many items
            ' as distinct keys. Each pass picks the smallest key not yet emitted and adds every
            ' descriptor carrying it. For example, keys B, A, A, C come out as A, A, then B, then
            ' C.
            For Each oSingleRigheDocumento As clsSingleRigaDescriptorRicevuteFatture In oRighe
                cMinIdGruppoNumRiga = ""
                For Each oSingleRigheDocumentoTemp As clsSingleRigaDescriptorRicevuteFatture In oRighe
                    If Not oListIdRife.ContainsKey(oSingleRigheDocumentoTemp.ChiaveMinIdGruppoNumRiga) Then
                        ' ChiaveMinIdGruppoNumRiga is an untyped field, so with Option Strict Off
                        ' this "<" is a late-bound string comparison, not a numeric one.
                        If (cMinIdGruppoNumRiga.Trim = "" OrElse oSingleRigheDocumentoTemp.ChiaveMinIdGruppoNumRiga < cMinIdGruppoNumRiga) Then
                            cMinIdGruppoNumRiga = oSingleRigheDocumentoTemp.ChiaveMinIdGruppoNumRiga
                        End If
                    End If
                Next
                ' Once no unemitted key remains, the loop stops. A descriptor whose key is blank
                ' is never selected here, because a blank key is never recorded.
                If Not cMinIdGruppoNumRiga.Trim = "" AndAlso Not oListIdRife.ContainsKey(cMinIdGruppoNumRiga) Then
                    oListIdRife.Add(cMinIdGruppoNumRiga, cMinIdGruppoNumRiga)
                    For Each oSingleRigheDocumentoTemp As clsSingleRigaDescriptorRicevuteFatture In oRighe
                        If cMinIdGruppoNumRiga = oSingleRigheDocumentoTemp.ChiaveMinIdGruppoNumRiga Then
                            oRet.Add(oSingleRigheDocumentoTemp)
                        End If
                    Next
                Else
                    Exit For
                End If
            Next

        Catch ex As Exception
            lValida = False
            oRet.Clear()
        End Try

        ' Each head row becomes one line, with IsVariante False and a blank key. Each sub-row with
        ' a positive discounted amount becomes a line with IsVariante True, with no merging and no
        ' +/- prefix, in document order.
        If Not lValida Then
            oRet = New Collection()
            For Each oRiga As clsRigaDocumento In Documento.Righe
                If oRiga.SubRiga = 0 Then
                    oSingleRigaDocumentoFull = New clsSingleRigaDescriptorRicevuteFatture(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato,
                                                                                      oRiga.ImportoScontato - oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oRiga.ImportoScontato, -1), -1),
                                                                                      oRiga.Iva.Perc, oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oRiga.ImportoScontato, -1), -1),
                                                                                      oRiga.PrezzoLordo, oRiga.Articolo, oRiga.ScalaUdm, False, "")
                    oRet.Add(oSingleRigaDocumentoFull)
                Else
                    If oRiga.ImportoScontato > 0 Then
                        oSingleRigaDocumentoFull = New clsSingleRigaDescriptorRicevuteFatture(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato,
                                                                                      oRiga.ImportoScontato - oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oRiga.ImportoScontato, -1), -1),
                                                                                      oRiga.Iva.Perc, oRiga.Iva.CalcIva(oRiga.Iva.CalcImponibile(oRiga.ImportoScontato, -1), -1),
                                                                                      oRiga.PrezzoLordo, oRiga.Articolo, oRiga.ScalaUdm, True, "")
                        oRet.Add(oSingleRigaDocumentoFull)
                    End If
                End If
            Next
        End If

        Return oRet

    End Function


End Class

''' <summary>
''' One printed line of a receipt or invoice: quantity, description, gross amount, taxable amount,
''' VAT rate and VAT value. RigheDocumento lists the document rows merged into it.
''' </summary>
Public Class clsSingleRigaDescriptorRicevuteFatture
    Public Qta As Decimal = 0
    Public Descrizione As String = ""
    Public Importo As Decimal = 0
    Public Imponibile As Decimal = 0
    Public PercIva As Decimal = 0
    Public ValIva As Decimal = 0
    Public Prezzo As Decimal = 0
    Public ScalaUdm As clsScalaUDM = Nothing
    Public Articolo As clsArticolo = Nothing
    Public IsVariante As Boolean = False
    ''' <summary>
    ''' Declared without a type, so under Option Strict Off it is an Object holding the sort key
    ''' string.
    ''' </summary>
    Public ChiaveMinIdGruppoNumRiga = ""
    ''' <summary>
    ''' Starts empty; the constructor never fills it, so callers add the source rows after building.
    ''' </summary>
    Public RigheDocumento As Collection = New Collection
    ''' <summary>
    ''' Copies every argument into the matching field without any calculation. Callers compute the
    ''' amount split and VAT themselves before calling.
    ''' </summary>
    Sub New(ByVal nQta As Decimal, ByVal cDescrizione As String, ByVal nImporto As Decimal, ByVal nImponibile As Decimal, ByVal nPercIva As Decimal, ByVal nValIva As Decimal, ByVal nPrezzo As Decimal, ByVal Articolo As clsArticolo, ByVal ScalaUdm As clsScalaUDM, ByVal IsVariante As Boolean, ByVal cChiaveMinIdGruppoNumRiga As String)
        Qta = nQta
        Descrizione = cDescrizione
        Importo = nImporto
        Imponibile = nImponibile
        PercIva = nPercIva
        ValIva = nValIva
        Prezzo = nPrezzo
        Me.IsVariante = IsVariante
        Me.Articolo = Articolo
        Me.ScalaUdm = ScalaUdm
        Me.ChiaveMinIdGruppoNumRiga = cChiaveMinIdGruppoNumRiga
    End Sub
End Class

''' <summary>
''' A line of an optimised order view, carrying group, row progress state, promotion id, promotion
''' counter and promotion text alongside the amounts. It is not built anywhere in this code.
''' </summary>
Public Class clsSingleRigaDescriptorOrdineOttimizzato
    Public Qta As Decimal = 0
    Public Descrizione As String = ""
    Public Importo As Decimal = 0
    Public Prezzo As Decimal = 0
    Public IdGruppo As Long = 0
    Public ChiaveMinIdGruppoNumRiga = ""
    Public RigheDocumento As Collection = New Collection
    Public IdStatoAvanzamento As Long = 0
    Public ScalaUdm As clsScalaUDM = Nothing
    Public Articolo As clsArticolo = Nothing
    Public IsVariante As Boolean = False
    Public IdPromo As Long = 0
    Public ContatorePromo As Long = 0
    Public DescPromoRiga As String = ""
    ''' <summary>
    ''' Copies each argument into its field. As with the receipt descriptor, RigheDocumento is left
    ''' empty for the caller to fill.
    ''' </summary>
    Sub New(ByVal nQta As Decimal, ByVal cDescrizione As String, ByVal nImporto As Decimal, ByVal nPrezzo As Decimal, ByVal IdGruppo As Long, ByVal nIdStatoAvanzamento As Long, ByVal lIsVariante As Boolean, ByVal Articolo As clsArticolo, ByVal ScalaUdm As clsScalaUDM, ByVal cChiaveMinIdGruppoNumRiga As String, ByVal nIdPromo As Long, ByVal nContatorePromo As Long, ByVal cDescPromoRiga As String)
        Qta = nQta
        Descrizione = cDescrizione
        Importo = nImporto
        Prezzo = nPrezzo
        Me.IdGruppo = IdGruppo
        Me.IdStatoAvanzamento = nIdStatoAvanzamento
        Me.IsVariante = lIsVariante
        Me.Articolo = Articolo
        Me.ScalaUdm = ScalaUdm
        Me.ChiaveMinIdGruppoNumRiga = cChiaveMinIdGruppoNumRiga
        Me.IdPromo = nIdPromo
        Me.ContatorePromo = nContatorePromo
        Me.DescPromoRiga = cDescPromoRiga
    End Sub
    ''' <summary>
    ''' Joins Qta, Descrizione and IdGruppo with spaces; for example, Qta 2, "X" and group 1 give "2
    ''' X 1".
    ''' </summary>
    Overrides Function ToString() As String
        Return Qta.ToString & " " & Descrizione & " " & IdGruppo.ToString
    End Function
End Class

End Namespace
