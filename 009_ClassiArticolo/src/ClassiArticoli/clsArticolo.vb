' Represents a stock article: the fields hold its master data, linked lookup objects and
' collections. The constructors either store only an id, load the article through a connection,
' build it from values already read, or copy another article (keeping its id or starting as a new
' one). Dispose releases the image and linked objects that the copies may hold. Shared members
' keep process-wide caches: existence checks for habitual suppliers and branches run one query
' each on first call, and a keyed flag table is read with a default of True.
Imports Priradex.Data
Imports System.Data.SqlClient
Imports ClassiInterfaccia
Imports System.Windows.Forms
Imports System.Drawing
Imports ClassiArticolo.ClassiArticoli.FunzioniArticoli


Namespace ClassiArticoli
    Partial Public Class clsArticolo

#Region "************************** PROPRI CAMPI DELLA CLASSE ********************************"
        Private oCon As IConnection 'oggetto righe della tabella
        Private nIdArticolo As Long 'nIdArticolo dell'articolo
        Private cDescr As String = ""
        Private cNome As String = ""
        Private cBarCode As String = ""
        Private cCodice As String = ""
        Private oUdm As clsUDM 'Classe dell'udm selezionata
        Private oScalaUdm As clsScalaUDM 'Classe della scala udm selezionata
        Private oCategoria As clsCategoriaArticolo = Nothing  'Classe categoria selezionata
        Private oImage As Image = Nothing
        Private oIVA As clsIVA = Nothing
        Private oValuta As clsValuta = Nothing
        Private oTipoGiacenza As clsTipoGiacenza = Nothing
        Private nFlagSeriale As Long = 0 '0 Articolo normale 1 Articolo con seriale
        ''' <summary>
        ''' Created with the object, so it is never Nothing unless replaced; the copy constructor
        ''' fills it through ListiniArticolo with one cloned clsListinoArticolo per source entry.
        ''' </summary>
        Private oListini As New Collection 'CONTIENE LA LISTA DI TUTTI I TIPI LISTINO SELEZIONATI
        Private nStato As Long = 0 '0 attivo 1 disattivo
        Private lVendibile As Boolean = False 'Il prodotto può essere venduto
        Private nDecimali As Long = 0  'Numero di cifre dopo il separatore decimale
        Private lPrezzoVariabile As Boolean = False 'Il prezzo è variabile in ingresso
        Private lPrezzoInCent As Boolean = False
        Private nIdSeriale As Long = 0
        ''' <summary>
        ''' Created empty with the object; Dispose clears it rather than setting it to Nothing, so
        ''' callers can still enumerate it afterwards.
        ''' </summary>
        Private oVariantiArticolo As New Collection
        Private oFilialiArticolo As New Collection
        Private nIdPrint As Long = 0 'Identifica il tipo di stampante da inibire per gli articoli
        Private oTipoCausaleEnt As clsTipoCausale = Nothing
        Private oTipoCausaleUsc As clsTipoCausale = Nothing
        Private oDistintaBase As clsDistintaBase = Nothing
        Private lFlagBilancia As Boolean = False
        Private lValoreBollato As Boolean = False
        Private lEmettereCouponInScontrino As Boolean = False
        Private nPercCouponInScontrino As Decimal = 0
        Private nValCouponInScontrino As Decimal = 0
        Private nMinQtaVariantiInVendita As Long = 0
        Private nMaxQtaVariantiInVendita As Long = 0
        Private nModVariantiEdit As Boolean = False
        Private oValiditaArticolo As New clsValiditaOggetto()
        ''' <summary>
        ''' Keyed by the IdProprieta of each property as a string, as the copy constructor fills it;
        ''' a second property with the same key cannot be added.
        ''' </summary>
        Public Proprieta As New SortedList
        Private nIdModello As Long = 0
        Private oModello As ClassiArticoli.clsModelloProprieta = Nothing
        Private lViewDibaInVendita As Boolean = False
        Private nModProponiMenu As Long = 0
        Private lProtezioneLogin As Boolean = False
        Private lEntrataAutomaticaGiacenzaNegativa As Boolean = False
        Private nArrotondamentoCent As Long = 0
        Private nQtaConfezione As Decimal = 0
        Private oCodiciSconto As New SortedList
        Private lArticoloMacro As Boolean = False
        Private nIdArticoloMacroParent As Long = 0
        Private oFunzioniArticolo As clsFunzioniArticoloLink = Nothing
        ''' <summary>
        ''' Keys are the sequential integers 1, 2, 3… assigned when entries are copied, not codes
        ''' taken from the entries themselves.
        ''' </summary>
        Private oListaDecodeArticolo As New SortedList
        ''' <summary>
        ''' Stays Nothing until assigned; the copy constructor creates it only when the source list
        ''' has at least one element.
        ''' </summary>
        Private oListaModScontriniCortesia As List(Of clsModelloScontrinoCortesia) = Nothing

        Private lScaricoImmediato As Boolean = False  ' ********* 
        Private nQtaScortaMinima As Decimal = 0       ' Riordino
        Private nQtaScortaMassima As Decimal = 0      ' Automatico
        Private oTempoRiordino As New TimeSpan(0)     ' Materiali
        Private nIdFornitoreDefault As Long = 0       ' *********
        ''' <summary>
        ''' Shared by every article in the process; FlagsLoadArticolo_GET treats a missing key as
        ''' True, so only keys explicitly set to False change the outcome.
        ''' </summary>
        Private Shared aFlagsLoadArticolo As New Dictionary(Of String, Boolean) 'SEGNALATORI IN DEBUGGER 20230403
        ''' <summary>
        ''' Each Check flag records that its query has already run, and the matching Exists flag
        ''' holds the cached answer for the life of the process.
        ''' </summary>
        Private Shared lCheckExistsFornitoriAbituali As Boolean = False
        Private Shared lExistsFornitoriAbituali As Boolean = False
        Private Shared lCheckExistsFiliali As Boolean = False
        Private Shared lExistsFiliali As Boolean = False

#End Region

#Region " Constructors "
        ''' <summary>
        ''' Crea e inizializza l'oggetto Articolo
        ''' </summary>
        ''' <param name="IdArticolo">Id dell'Articolo da cercare</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal IdArticolo As Long)
            ' Only the id is stored: no connection is set and nothing is loaded, so linked objects
            ' stay at their initial values.
            Me.IdArticolo = IdArticolo
        End Sub

        ''' <summary>
        ''' Overload del costruttore, da utilizzarsi quando si vogliono inizializzare subito anche gli altri parametri del prodotto
        ''' </summary>
        ''' <param name="IdArticolo">Id dell'articolo da utilizzare</param>
        ''' <param name="Descr">Descrizione dell'articolo</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal IdArticolo As Long, ByVal Descr As String)
            Me.IdArticolo = IdArticolo
            Me.Descr = Descr
        End Sub

        ''' <summary>
        ''' Crea e inizializza l'oggetto Articolo
        ''' </summary>
        ''' <param name="IdArticolo">Id dell'Articolo da cercare</param>
        ''' <remarks>Carica l'articolo dal database tramite la connessione indicata</remarks>
        Public Sub New(ByVal IdArticolo As Long, ByVal Connection As IConnection)
            ' The connection must be assigned before InitArticolo runs, because loading reads
            ' through oCon.
            Me.IdArticolo = IdArticolo
            oCon = Connection
            ' Passes False, so this overload behaves like the four-argument one called with
            ' lAncheListiniDiAcquisto set to False.
            Call InitArticolo(False)
        End Sub

        Public Sub New(ByVal IdArticolo As Long, ByVal Connection As IConnection, ByVal lAncheListiniDiAcquisto As Boolean)
            Me.IdArticolo = IdArticolo
            oCon = Connection
            Call InitArticolo(lAncheListiniDiAcquisto)
        End Sub

        Public Sub New(ByVal nIdArticolo As Long, cDescr As String, cNome As String, cBarCode As String _
                        , ByVal nIdUdm As Long, ByVal nScalaUdm As Long, ByVal nIdCategoria As Long _
                        , ByVal nIdTipoGiacenza As Long, ByVal nFlagSeriale As Long, ByVal nDecimali As Long _
                        , ByVal lVendibile As Boolean, ByVal nStato As Long, ByVal lPrezzoVariabile As Boolean _
                        , ByVal lprezzoVariabileInCent As Boolean, ByVal cDefinizioneValidita As String _
                        , ByVal nIdModello As Long, ByVal oConnection As IConnection)  'PRIMITIVA 20130113

            ' Assigned first because the UDM, category and stock-type objects built below are all
            ' constructed with this connection.
            Connection = oConnection

            Me.nIdArticolo = nIdArticolo
            Me.cDescr = cDescr
            Me.cNome = cNome
            Me.cBarCode = cBarCode

            oUdm = New clsUDM(nIdUdm, Connection)
            ' The scale is built on the UDM instance just created, so both refer to the same unit
            ' object.
            oScalaUdm = New clsScalaUDM(oUdm, nScalaUdm)

            ' The category comes from the shared factory on clsCategoriaArticolo rather than from
            ' a constructor.
            oCategoria = clsCategoriaArticolo.GetCategoriaArticolo(nIdCategoria, Connection)

            oTipoGiacenza = New clsTipoGiacenza(nIdTipoGiacenza, Connection)
            Me.nFlagSeriale = nFlagSeriale
            Me.Decimali = nDecimali
            Me.Vendibile = lVendibile
            Me.nStato = nStato
            Me.PrezzoVariabile = lPrezzoVariabile
            Me.lPrezzoInCent = lprezzoVariabileInCent
            Me.IdSeriale = nIdSeriale
            Me.ValiditaArticolo = New clsValiditaOggetto(cDefinizioneValidita)
            Me.IdModello = nIdModello
        End Sub

        ''' <summary>
        ''' Crea l'oggetto clsArticolo con gli stessi parametri di un articolo già esistente
        ''' </summary>
        ''' <param name="Articolo">Articolo da clonare</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Articolo As clsArticolo, Optional CloneToNewArticolo As Boolean = False)
            ' The connection is taken from the source even when cloning to a new article, so the
            ' copy works on the same database.
            oCon = Articolo.Connection
            ' When CloneToNewArticolo is True, nIdArticolo keeps its default 0 and everything tied
            ' to the old id (price lists, bill of materials) is left out below.
            If CloneToNewArticolo = False Then
                Me.nIdArticolo = Articolo.IdArticolo
            End If
            Me.cDescr = Articolo.Descr
            Me.cNome = Articolo.Nome
            Me.cCodice = Articolo.Codice
            Me.cBarCode = Articolo.cBarCode
            ' These linked objects are assigned from the source's properties without building new
            ' ones; if the getters return the stored instances, both articles share them, and
            ' Dispose on either disposes the image and category the other still holds.
            Me.oUdm = Articolo.Udm
            Me.oScalaUdm = Articolo.ScalaUdm
            Me.oCategoria = Articolo.Categoria
            Me.oTipoGiacenza = Articolo.TipoGiacenza
            Me.nFlagSeriale = Articolo.nFlagSeriale
            Me.oIVA = Articolo.Iva
            Me.oImage = Articolo.Image

            If CloneToNewArticolo = False Then

                ' Each price list is rebuilt through the clsListinoArticolo copy constructor, so
                ' editing the copy's lists does not touch the source's entries.
                For Each oListinoOld As clsListinoArticolo In Articolo.ListiniArticolo
                    Me.ListiniArticolo.Add(New clsListinoArticolo(oListinoOld))
                Next
            End If

            Me.Decimali = Articolo.Decimali
            Me.Vendibile = Articolo.Vendibile
            Me.nStato = Articolo.nStato
            Me.PrezzoVariabile = Articolo.PrezzoVariabile
            Me.IdSeriale = Articolo.IdSeriale
            ' The variants collection is assigned from the source, not copied element by element;
            ' if the same collection comes back, Dispose on one article empties the other's
            ' variants.
            Me.VariantiArticolo = Articolo.VariantiArticolo
            Me.IdPrint = Articolo.IdPrint
            Me.FlagBilancia = Articolo.FlagBilancia
            Me.EmettereCouponInScontrino = Articolo.EmettereCouponInScontrino
            Me.PercCouponInScontrino = Articolo.PercCouponInScontrino
            Me.ValCouponInScontrino = Articolo.ValCouponInScontrino
            If CloneToNewArticolo = False Then
                If Not Articolo.DistintaBase Is Nothing Then
                    ' The bill of materials is rebuilt with the copy constructor on this article's
                    ' connection, and only when the id is kept.
                    Me.DistintaBase = New clsDistintaBase(Me.Connection, Articolo.DistintaBase)
                End If
            End If

            ' Both transaction types must be present to be copied; if either one is missing, both
            ' are reloaded through LoadTipoCausale instead. Each copy keeps the connection of its
            ' own source object.
            If Not Articolo.TipoCausaleEnt Is Nothing AndAlso Not Articolo.TipoCausaleUsc Is Nothing Then
                oTipoCausaleEnt = New clsTipoCausale(Articolo.TipoCausaleEnt.IdTipoCausale, Articolo.TipoCausaleEnt.Descr, Articolo.TipoCausaleEnt.TipoMovimento.Tipo, Articolo.TipoCausaleEnt.Carico.Tipo, Articolo.TipoCausaleEnt.Scarico.Tipo)
                oTipoCausaleEnt.Connection = Articolo.TipoCausaleEnt.Connection
                oTipoCausaleUsc = New clsTipoCausale(Articolo.TipoCausaleUsc.IdTipoCausale, Articolo.TipoCausaleUsc.Descr, Articolo.TipoCausaleUsc.TipoMovimento.Tipo, Articolo.TipoCausaleUsc.Carico.Tipo, Articolo.TipoCausaleUsc.Scarico.Tipo)
                oTipoCausaleUsc.Connection = Articolo.TipoCausaleUsc.Connection
            Else
                Call LoadTipoCausale()
            End If


            Me.ValiditaArticolo = Articolo.ValiditaArticolo.Clone
            Me.IdModello = Articolo.IdModello
            Me.FilialiArticolo = Articolo.FilialiArticolo
            Me.ViewDibaInVendita = Articolo.ViewDibaInVendita
            Me.ModProponiMenu = Articolo.ModProponiMenu
            Me.ProtezioneLogin = Articolo.ProtezioneLogin
            Me.ValoreBollato = Articolo.ValoreBollato
            Me.ArrotondamentoCent = Articolo.ArrotondamentoCent
            Me.QtaConfezione = Articolo.QtaConfezione
            ' SortedList.Clone is shallow: the copy gets its own list, but the discount-code
            ' entries are the same objects as in the source.
            Me.oCodiciSconto = CType(Articolo.oCodiciSconto.Clone, SortedList)
            If Not Articolo.FunzioniArticolo Is Nothing Then
                Me.FunzioniArticolo = Articolo.FunzioniArticolo.Clone
            Else
                Me.FunzioniArticolo = Nothing
            End If
            If Not Articolo.Proprieta Is Nothing Then
                Try
                    ' The outer Try protects the enumeration itself; the inner Try skips a single
                    ' bad entry, for example one whose value is not a clsProprietaBase or whose
                    ' key already exists, and lets the loop carry on.
                    For Each oDE As DictionaryEntry In Articolo.Proprieta
                        Try

                            Dim oProprietaOld As clsProprietaBase = CType(oDE.Value, clsProprietaBase)
                            Dim OProprietaNew As clsProprietaBase = oProprietaOld.Clone

                            ' Each cloned property is relinked to this article's id, which is 0
                            ' when cloning to a new article because nIdArticolo was never set.
                            OProprietaNew.IdLink = Me.IdArticolo

                            ' Another clone of the relinked property is stored, not the instance
                            ' that was just modified.
                            Me.Proprieta.Add(OProprietaNew.NomeProprieta.IdProprieta.ToString(), OProprietaNew.Clone)

                        Catch ex As Exception

                        End Try
                    Next
                Catch ex As Exception

                End Try
            End If
            ' Always starts from a new empty list, so the copy never shares decode entries with
            ' the source even when the source has none.
            Me.ListaDecodeArticolo = New SortedList  'SortedList Is3000.LIST.ARTICOLI.CATALOGO
            If Not Articolo.ListaDecodeArticolo Is Nothing AndAlso Articolo.ListaDecodeArticolo.Count > 0 Then
                For Each oDE As DictionaryEntry In Articolo.ListaDecodeArticolo
                    Try
                        Dim oElDecodeOLD As clsDecodeArticolo = DirectCast(oDE.Value, clsDecodeArticolo)
                        ' Keys are renumbered from Count + 1, so source keys 5 and 9 become 1 and
                        ' 2 here. A failed entry is not added, so the next key stays contiguous.
                        Me.ListaDecodeArticolo.Add(Me.ListaDecodeArticolo.Count + 1, _
                                                    New clsDecodeArticolo(Me.IdArticolo, oElDecodeOLD.IdAnagrafica, oElDecodeOLD.CodExtern, oElDecodeOLD.CodCatalogo, oElDecodeOLD.BarCode))
                    Catch ex As Exception
                    End Try
                Next
            End If
            ' The list itself is new, but each element is added as it is, without Clone.
            If Not Articolo.ListaModScontriniCortesia Is Nothing AndAlso Articolo.ListaModScontriniCortesia.Count > 0 Then
                Me.ListaModScontriniCortesia = New List(Of clsModelloScontrinoCortesia)
                For Each oModScont As clsModelloScontrinoCortesia In Articolo.ListaModScontriniCortesia
                    Me.ListaModScontriniCortesia.Add(oModScont)
                Next
            End If
            Me.ScaricoImmediato = Articolo.ScaricoImmediato
            Me.TempoRiordino = Articolo.TempoRiordino
            Me.QtaScortaMinima = Articolo.QtaScortaMinima
            Me.QtaScortaMassima = Articolo.QtaScortaMassima
            Me.ModVariantiEdit = Articolo.ModVariantiEdit
            Me.IdFornitoreDefault = Articolo.IdFornitoreDefault
        End Sub

        'Metodo per risolvere il problema della memoria occupata dagli articoli nell'emissione dei DDT
        ''' <summary>
        ''' Rilascia le risorse occupate dall'articolo
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Dispose()
            ' A single Try covers every step, so an exception from one Dispose skips the steps
            ' after it and is swallowed.
            Try
                If Not oImage Is Nothing Then
                    oImage.Dispose()
                End If
                If Not oDistintaBase Is Nothing Then
                    oDistintaBase.Dispose()
                End If
                If Not oCategoria Is Nothing Then
                    oCategoria.Dispose()
                End If
                If Not oVariantiArticolo Is Nothing Then
                    oVariantiArticolo.Clear()
                End If
                If Not oFunzioniArticolo Is Nothing Then
                    oFunzioniArticolo.Dispose()
                    ' Only this reference is set to Nothing, so a second Dispose skips it but
                    ' disposes the image, bill of materials and category again.
                    oFunzioniArticolo = Nothing
                End If
            Catch ex As Exception

            End Try
        End Sub

#End Region

#Region "Corpo della classe articolo"

        'caricato
        ''' <summary>
        ''' Verifica l'esistenza dei fornitori abituali del magazzino di cui l'utente è abituale
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CheckFornitoriAbituali(ByVal Connection As IConnection) As Boolean
            ' The check flag is set before the query runs, so even a failed query caches False and
            ' is never retried. Later calls ignore their Connection argument and return the first
            ' result.
            If lCheckExistsFornitoriAbituali = False Then
                lCheckExistsFornitoriAbituali = True
                Try
                    Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT COUNT(*) AS NUMERO FROM FORNITORI_ABITUALI")
                    ' EOF is tested first, so an empty result gives False instead of reading a
                    ' missing field.
                    lExistsFornitoriAbituali = (Not oRs.EOF AndAlso oRs.Fields("NUMERO").Value > 0)
                    oRs.Close()
                Catch ex As Exception
                    lExistsFornitoriAbituali = False
                End Try
            End If
            Return lExistsFornitoriAbituali
        End Function

        'caricato
        ''' <summary>
        ''' Verifica l'esistenza delle filialiAnagrafica is filiale
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CheckExistsFiliali(ByVal Connection As IConnection) As Boolean
            ' Same caching pattern as CheckFornitoriAbituali: the first call's outcome, including
            ' False on error, holds for the rest of the process.
            If lCheckExistsFiliali = False Then
                lCheckExistsFiliali = True
                Try
                    Dim oRs As IRecordSet = Connection.ExecuteQuery("SELECT COUNT(*) AS NUMERO FROM ANAGRAFICA_IS_FILIALE")
                    lExistsFiliali = (Not oRs.EOF AndAlso oRs.Fields("NUMERO").Value > 0)
                    oRs.Close()
                Catch ex As Exception
                    lExistsFiliali = False
                End Try
            End If
            Return lExistsFiliali

        End Function

        'caricato
        Public Shared Sub FlagsLoadArticolo_RESET()
            ' Clearing the table makes every key read as True again through FlagsLoadArticolo_GET.
            aFlagsLoadArticolo.Clear()
        End Sub

        'caricato
        Public Shared Sub FlagsLoadArticolo_SET(ByVal KEY As String, ByVal VALUE As Boolean)
            ' Removing an existing key first lets SET overwrite a value; Dictionary.Add alone
            ' would throw on a duplicate key.
            If aFlagsLoadArticolo.ContainsKey(KEY) Then aFlagsLoadArticolo.Remove(KEY)
            aFlagsLoadArticolo.Add(KEY, VALUE)
        End Sub

        'caricato
        Public Shared Function FlagsLoadArticolo_GET(ByVal KEY As String) As Boolean
            Dim lRes As Boolean
            ' Unknown keys give True: after FlagsLoadArticolo_SET("X", False), GET("X") returns
            ' False, and after FlagsLoadArticolo_RESET it returns True again.
            If aFlagsLoadArticolo.ContainsKey(KEY) Then
                lRes = aFlagsLoadArticolo(KEY)
            Else
                lRes = True
            End If
            Return lRes
        End Function

        ''' <summary>
        ''' Public and shared, so a change made by any caller applies to every article in the
        ''' process; it starts as True.
        ''' </summary>
        Public Shared lCanCacheImages As Boolean = True

#End Region

    End Class
End Namespace
