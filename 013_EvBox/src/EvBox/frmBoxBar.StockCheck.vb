' Works out whether an article can be sold from stock, and shows the shortage to the operator when
' it can't. GetGiacenzaArticoloConImpegnato reads free stock straight from the database.
' CheckGiacenza hands the work to clsCheckGiacenza under the SESSION_ID_GIACENZA shared with
' Documento. CheckGiacenzaXXX instead builds an in-memory tally per component of quantities
' already in the document and quantities now requested, compares it with stock, and either blocks
' or asks the operator. The session id is kept the same on the form and its Documento in both
' directions, and ResetSESSION_ID_GIACENZA removes the reservations stored under it.
' ExistsAlemnoUnaVarianteValida checks an article's variants for one that can be sold.
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports ClassiArticolo
Imports ClassiInterfaccia
Imports ClassiArticolo.ClassiArticoli
Imports HardwareInterfaces
Imports ClassiAnagrafica
Imports System.Data.SqlClient
Imports Priradex.Data

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits frmBase


    'Per Ottimizzare e per Avere compatibilità con VBM
    'END Per Ottimizzare e per Avere compatibilità con VBM

    Private Function GetGiacenzaArticoloConImpegnato(ByVal IdArticolo As Long, ByVal IdMagazzino As Long, ByVal IdCatGiacenza As Long) As Decimal
        ' Stays 0 when the query returns no row, a null quantity or an error, so callers read
        ' every failure as no free stock.
        Dim nGiacenza As Decimal = 0

        Try
            Dim cSQL As String = ""
            Dim oParams As New clsParameters

            ' The workstation id is bound so that the query can leave out this workstation's own
            ' locks from the reserved total.
            oParams.Add(":pIDPOSTAZIONE", ClientPC.ClientID)
            oParams.Add(":pIDARTICOLO", IdArticolo)
            oParams.Add(":pIDANAGRAFICA", IdMagazzino)
            oParams.Add(":pIDCAT_GIACENZA", IdCatGiacenza)

            'SQL per ottenere la qta LIBERA!
            cSQL = "SELECT GREATEST(TOTALE_GIACENZE.QTA - TOTALE_IMPEGNATO.QTA, 0) AS QTA FROM " &
                    "(SELECT NVL(SUM(QTA),0) AS QTA FROM GIACENZE WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA AND IDCAT_GIACENZA = :pIDCAT_GIACENZA AND IDSTATO = 1) TOTALE_GIACENZE, " &
                    "(SELECT NVL(SUM(QTA),0) AS QTA FROM LOCK_ARTICOLI_POSTAZIONI WHERE IDPOSTAZIONE <> :pIDPOSTAZIONE AND IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA AND IDCAT_GIACENZA = :pIDCAT_GIACENZA) TOTALE_IMPEGNATO"


            ' Free quantity is stock with IDSTATO = 1 minus the quantity locked by other
            ' workstations, floored at 0 by GREATEST. With 10 in stock and 4 locked elsewhere it
            ' gives 6; with 12 locked it gives 0, not -2. Both subqueries use NVL(SUM,0), so one
            ' row always comes back even when no rows match.
            Dim oRs As IRecordSet = Connection.ExecuteQuery(cSQL, oParams)

            ' The EOF and null guards cover a driver that returns no row or a null aggregate.
            If Not oRs.EOF AndAlso Not oRs.Fields("qta").IsNull Then
                nGiacenza = CDec(oRs.Fields("qta").Value)
            End If
            oRs.Close()

        Catch ex As Exception
            ' Any database or conversion error is swallowed here and reported as zero free stock.
            nGiacenza = 0
        End Try

        Return nGiacenza
    End Function


    'ATTENZIONE: Questa proprietà qua, necessaria per l'ereditarità, implica però un conflitto dentro frmBoxBar, quella sull'oggetto documento per ottimizzare la gestione tramite la IConnection
    'Infatti questa aggiorna sempre la IConnection per il Documento appena assegnata la variabile SESSION_ID_GIACENZA 
    '-------------------------------------------------------------------------
    ' NUOVA GESTIONE CHECK GIACENZA CON SUA SPEDIZIONE
    '-------------------------------------------------------------------------
    'non cambiare!!!! Utile per le classi derivate
    Public Property SESSION_ID_GIACENZA() As String
        Get
            Return cSESSION_ID_GIACENZA
        End Get
        Set(value As String)
            ' The setter keeps the form and its Documento on the same session id; when no
            ' Documento is assigned yet, only the field changes.
            cSESSION_ID_GIACENZA = value
            If Documento IsNot Nothing Then
                Documento.SESSION_ID_GIACENZA = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adopts a session id coming from the document. The inequality test stops a loop, because the
    ''' setter writes the value back into Documento.SESSION_ID_GIACENZA, which could report it
    ''' again.
    ''' </summary>
    Private Sub CaptureSESSION_ID_GIACENZA_DOCUMENTO_Changed(ByVal cSESSION_ID_GIACENZA As String)
        If Me.SESSION_ID_GIACENZA <> cSESSION_ID_GIACENZA Then
            Me.SESSION_ID_GIACENZA = cSESSION_ID_GIACENZA
        End If
    End Sub

    Private Sub ResetSESSION_ID_GIACENZA(Optional ByVal InTransaction As Boolean = False)
        ' A blank or whitespace-only session id means nothing was reserved, so no delete is
        ' issued.
        If SESSION_ID_GIACENZA.Trim <> "" Then
            Try
                ' Removes every reserved-stock row stored under the current session. The third
                ' argument is the negation of InTransaction, so a caller already inside a
                ' transaction passes True. Errors are ignored, and the caller gets no signal that
                ' rows were left behind.
                Connection.ExecuteNonQuery("DELETE FROM GIACENZE_IMPEGNATE WHERE IDSESSIONE = :pIDSESSIONE", New Priradex.Data.clsParameters(":pIDSESSIONE", SESSION_ID_GIACENZA), Not InTransaction)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Public Function Must_CheckGiacenza() As Boolean
        ' Stock checks apply when either of the two category flags is set; if both are off,
        ' callers can skip CheckGiacenza entirely.
        Return lCatGiacenza_SCARICO_VENDITE OrElse lCatGiacenza_SCARICO_CHECK
    End Function

    Private Function CheckGiacenza(oArticolo As clsArticolo, nQta As Decimal, RigaDocumento As clsRigaDocumento) As Boolean
        ' The result starts as True, so articles that aren't stock-checked, and errors raised
        ' before any check, let the sale go ahead.
        Dim bReturn As Boolean = True

        Try
            Dim oListaItemBloccante As New List(Of clsItemCheckGiacenza)

            ' Only STOCK-type articles whose exit causal has a Scarico with Tipo other than "N"
            ' are checked; every other article passes unchecked.
            If oArticolo.TipoGiacenza IsNot Nothing AndAlso oArticolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                If oArticolo.TipoCausaleUsc IsNot Nothing AndAlso oArticolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oArticolo.TipoCausaleUsc.Scarico.Tipo <> "N" Then
                    bReturn = clsCheckGiacenza.CheckGiacenza(oConnection, SESSION_ID_GIACENZA, oArticolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA, nQta, oArticolo.ScalaUdm.IdUdm, oArticolo.ScalaUdm.ScalaUdm)
                    If Not bReturn Then
                        ' The component list is fetched only after a failed check; it feeds the
                        ' dialog shown at the end.
                        oListaItemBloccante = clsCheckGiacenza.CheckGiacenzaListaComponenti(oConnection, SESSION_ID_GIACENZA, oArticolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA, nQta, oArticolo.ScalaUdm.IdUdm, oArticolo.ScalaUdm.ScalaUdm, False)
                    End If
                End If
            End If

            'Controllo anche gli eventuali menù associati
            If bReturn AndAlso RigaDocumento IsNot Nothing Then

                For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
                    If oRigaDocumento.IdGruppo = RigaDocumento.IdGruppo AndAlso oRigaDocumento.NumRiga = RigaDocumento.NumRiga AndAlso oRigaDocumento.SubRiga <> RigaDocumento.SubRiga Then
                        If oRigaDocumento.Articolo.TipoGiacenza IsNot Nothing AndAlso oRigaDocumento.Articolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                            If oRigaDocumento.Articolo.TipoCausaleUsc IsNot Nothing AndAlso oRigaDocumento.Articolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oRigaDocumento.Articolo.TipoCausaleUsc.Scarico.Tipo <> "N" Then
                                ' Each sub-row article goes through the same STOCK and "N"
                                ' filters. Every failing sub-row forces False and adds its
                                ' blocking components to the shared list, so the dialog shows all
                                ' of them at once.
                                If Not clsCheckGiacenza.CheckGiacenza(oConnection, SESSION_ID_GIACENZA, oRigaDocumento.Articolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA, nQta, oRigaDocumento.Articolo.ScalaUdm.IdUdm, oRigaDocumento.Articolo.ScalaUdm.ScalaUdm) Then
                                    Dim oListaItem As List(Of clsItemCheckGiacenza)
                                    bReturn = False
                                    oListaItem = clsCheckGiacenza.CheckGiacenzaListaComponenti(oConnection, SESSION_ID_GIACENZA, oRigaDocumento.Articolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA, nQta, oRigaDocumento.Articolo.ScalaUdm.IdUdm, oRigaDocumento.Articolo.ScalaUdm.ScalaUdm, False)
                                    If oListaItem IsNot Nothing Then
                                        For Each oItem As clsItemCheckGiacenza In oListaItem
                                            oListaItemBloccante.Add(oItem)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                If Not bReturn Then
                    ' After a sub-row failure, the main article's check is repeated with the
                    ' quantity negated (-nQta). Its return value is discarded.
                    clsCheckGiacenza.CheckGiacenza(oConnection, SESSION_ID_GIACENZA, oArticolo.IdArticolo, 0, 1, nCatGiacenza_VENDITA, -nQta, oArticolo.ScalaUdm.IdUdm, oArticolo.ScalaUdm.ScalaUdm)
                End If
            End If
            If Not bReturn Then
                ' The dialog caption is the article name, then the unit sigla and a line break
                ' when ScalaUdm exists, then the quantity. Its list holds the components collected
                ' above.
                Dim oForm As New frmViewCheckGiacenzaLorlaVio(oArticolo.Nome, IIf(oArticolo.ScalaUdm IsNot Nothing, oArticolo.ScalaUdm.Sigla & vbCrLf, "") & nQta.ToString)
                oForm.ListaItemCheckGiacenza = oListaItemBloccante
                oForm.ShowDialog()
                oForm.Close()
                oForm.Dispose()
            End If
        Catch ex As Exception

        End Try

        ' Exceptions are swallowed, so the value returned is whatever bReturn held when the error
        ' happened.
        Return bReturn
    End Function

    ''' <summary>
    ''' Checks stock in three passes over slGiacenze, a SortedList keyed by IdArticolo holding one
    ''' clsBoxGiacenzaComponente per component. Pass one adds the requested quantity, pass two adds
    ''' what the document's other rows already take, and pass three compares each total with stock.
    ''' RigaDaAggiornare is the row being changed, and it is left out of the ordered totals.
    ''' </summary>
    Private Function CheckGiacenzaXXX(oArticoloPassed As clsArticolo, nQtaUnitariaArticolo As Decimal, RigaDaAggiornare As clsRigaDocumento) As Boolean
        Dim bReturn As Boolean = True
        ' Counts the components whose stock is short. The final result depends only on this count.
        Dim nNumProdottiScarseDisponibilita As Object = 0

        Try
            Dim oListaArticoliDaControllare As New List(Of clsArticolo)
            Dim oListaRigheExclude As New List(Of clsRigaDocumento)
            Dim slGiacenze As New System.Collections.SortedList


            ' When the passed article is itself stock-checked, only it is examined. Otherwise the
            ' sibling sub-rows (SubRiga > 0) of the row being updated are examined in its place.
            If oArticoloPassed.TipoGiacenza IsNot Nothing AndAlso oArticoloPassed.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                If oArticoloPassed.TipoCausaleUsc IsNot Nothing AndAlso oArticoloPassed.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oArticoloPassed.TipoCausaleUsc.Scarico.Tipo <> "N" Then
                    oListaArticoliDaControllare.Add(oArticoloPassed)
                End If
            ElseIf Documento IsNot Nothing AndAlso RigaDaAggiornare IsNot Nothing Then
                Dim xIdGruppo As Long = RigaDaAggiornare.IdGruppo
                Dim xNumRiga As Long = RigaDaAggiornare.NumRiga

                For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
                    If oRigaDocumento.IdGruppo = xIdGruppo AndAlso oRigaDocumento.NumRiga = xNumRiga AndAlso oRigaDocumento.SubRiga <> RigaDaAggiornare.SubRiga AndAlso oRigaDocumento.SubRiga > 0 Then
                        If oRigaDocumento.Articolo IsNot Nothing Then
                            If oRigaDocumento.Articolo.TipoGiacenza IsNot Nothing AndAlso oRigaDocumento.Articolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                                If oRigaDocumento.Articolo.TipoCausaleUsc IsNot Nothing AndAlso oRigaDocumento.Articolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oRigaDocumento.Articolo.TipoCausaleUsc.Scarico.Tipo <> "N" Then
                                    oListaArticoliDaControllare.Add(oRigaDocumento.Articolo)
                                    ' Sub-rows examined here are also recorded for exclusion, so
                                    ' pass two does not count their quantity again as already
                                    ' ordered.
                                    oListaRigheExclude.Add(oRigaDocumento)
                                End If
                            End If
                        End If
                    End If
                Next
            End If

            ' Pass one, requested quantities. A Tipo "A" article is tallied itself with
            ' nQtaUnitariaArticolo. Any other article has its DistintaBase expanded instead, and
            ' only Tipo "A" components are tallied.
            For Each oArticolo As clsArticolo In oListaArticoliDaControllare
                If oArticolo.TipoGiacenza IsNot Nothing AndAlso oArticolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                    If oArticolo.TipoCausaleUsc IsNot Nothing AndAlso oArticolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oArticolo.TipoCausaleUsc.Scarico.Tipo <> "N" Then
                        If oArticolo.TipoCausaleUsc.Scarico.Tipo = "A" Then 'scarto componenti
                            If Not slGiacenze.ContainsKey(oArticolo.IdArticolo) Then
                                Dim oBoxGiacenzaComponente As New clsBoxGiacenzaComponente(oArticolo, Nothing)
                                oBoxGiacenzaComponente.AggiungiQta(0, nQtaUnitariaArticolo, Nothing)
                                slGiacenze.Add(oBoxGiacenzaComponente.Componente.IdArticolo, oBoxGiacenzaComponente)
                            Else
                                ' Entries are never changed in place. A new box copies the old
                                ' ordered and requested totals and its ListaArticoliPadre, then
                                ' adds the new amount and replaces the old entry. For example, 2
                                ' already requested plus a new 3 gives 5.
                                Dim oBoxGiacenzaComponente As clsBoxGiacenzaComponente = CType(slGiacenze.Item(oArticolo.IdArticolo), clsBoxGiacenzaComponente)
                                Dim oBoxGiacenzaComponenteNew As New clsBoxGiacenzaComponente(oBoxGiacenzaComponente.Componente, oBoxGiacenzaComponente.ListaArticoliPadre)
                                oBoxGiacenzaComponenteNew.AggiungiQta(oBoxGiacenzaComponente.QtaOrdinata, oBoxGiacenzaComponente.QtaRichiesta, Nothing)
                                oBoxGiacenzaComponenteNew.AggiungiQta(0, nQtaUnitariaArticolo, Nothing)
                                slGiacenze.Remove(oBoxGiacenzaComponente.Componente.IdArticolo)
                                slGiacenze.Add(oBoxGiacenzaComponenteNew.Componente.IdArticolo, oBoxGiacenzaComponenteNew)
                            End If
                        Else
                            If oArticolo.DistintaBase Is Nothing Then
                                ' The DistintaBase is loaded only when needed, and stays on the
                                ' article for later passes.
                                oArticolo.LoadDistintaBase(0)
                            End If
                            If oArticolo.DistintaBase IsNot Nothing Then
                                ' AllComponenti is scaled by nQtaUnitariaArticolo at the current
                                ' system date, so each oRigaDistitaBase.Qta is already the total
                                ' needed for this request.
                                For Each oRigaDistitaBase As clsRigaDistintaBase In oArticolo.DistintaBase.AllComponenti(nQtaUnitariaArticolo, GetSysDate())
                                    If oRigaDistitaBase.Articolo IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoGiacenza IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                                        If oRigaDistitaBase.Articolo.TipoCausaleUsc IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" Then 'scarto componenti
                                            If Not slGiacenze.ContainsKey(oRigaDistitaBase.Articolo.IdArticolo) Then

                                                Dim lXXX As Decimal = GetGiacenzaArticoloConImpegnato(oRigaDistitaBase.Articolo.IdArticolo, 1, nCatGiacenza_VENDITA)

                                                Dim oRigaGiacenzaComponenti As New clsBoxGiacenzaComponente(oRigaDistitaBase.Articolo, Nothing)
                                                ' Passing oArticolo as the third argument credits
                                                ' the quantity to that parent, which is used later
                                                ' for the "di cui" breakdown.
                                                oRigaGiacenzaComponenti.AggiungiQta(0, oRigaDistitaBase.Qta, oArticolo)
                                                slGiacenze.Add(oRigaGiacenzaComponenti.Componente.IdArticolo, oRigaGiacenzaComponenti)
                                            Else
                                                Dim oRigaGiacenzaComponenti As clsBoxGiacenzaComponente = CType(slGiacenze.Item(oRigaDistitaBase.Articolo.IdArticolo), clsBoxGiacenzaComponente)
                                                Dim oRigaGiacenzaComponentiNew As New clsBoxGiacenzaComponente(oRigaGiacenzaComponenti.Componente, oRigaGiacenzaComponenti.ListaArticoliPadre)
                                                oRigaGiacenzaComponentiNew.AggiungiQta(oRigaGiacenzaComponenti.QtaOrdinata, oRigaGiacenzaComponenti.QtaRichiesta, Nothing)
                                                oRigaGiacenzaComponentiNew.AggiungiQta(0, oRigaDistitaBase.Qta, oArticolo)
                                                slGiacenze.Remove(oRigaGiacenzaComponenti.Componente.IdArticolo)
                                                slGiacenze.Add(oRigaGiacenzaComponentiNew.Componente.IdArticolo, oRigaGiacenzaComponentiNew)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Next

            ' Pass two, already-ordered quantities. Every document row except RigaDaAggiornare and
            ' the excluded sub-rows adds to the ordered side only, and only for components already
            ' in the tally.
            For Each oRigaDocumento As clsRigaDocumento In Documento.Righe
                Dim RigaDocumentoArticolo As clsArticolo = oRigaDocumento.Articolo

                Dim lCheck As Boolean = (RigaDaAggiornare Is Nothing OrElse Not oRigaDocumento.Equals(RigaDaAggiornare))
                ' The exclusion scan runs only for sub-rows (SubRiga > 0), because only sub-rows
                ' were ever added to oListaRigheExclude.
                If lCheck AndAlso oListaRigheExclude.Count > 0 AndAlso oRigaDocumento.SubRiga > 0 Then
                    For Each oExcludeRiga As clsRigaDocumento In oListaRigheExclude
                        If oExcludeRiga.Equals(oRigaDocumento) Then
                            lCheck = False
                            Exit For
                        End If
                    Next
                End If

                If lCheck AndAlso RigaDocumentoArticolo.TipoGiacenza IsNot Nothing AndAlso RigaDocumentoArticolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                    If RigaDocumentoArticolo.TipoCausaleUsc IsNot Nothing AndAlso RigaDocumentoArticolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso RigaDocumentoArticolo.TipoCausaleUsc.Scarico.Tipo <> "N" Then
                        If RigaDocumentoArticolo.TipoCausaleUsc.Scarico.Tipo = "A" Then 'scarto componenti
                            ' Components that aren't in the tally are ignored, since only
                            ' components needed by the current request can cause a shortage.
                            If slGiacenze.ContainsKey(RigaDocumentoArticolo.IdArticolo) Then
                                Dim oRigaGiacenzaComponenti As clsBoxGiacenzaComponente = CType(slGiacenze.Item(RigaDocumentoArticolo.IdArticolo), clsBoxGiacenzaComponente)
                                Dim oRigaGiacenzaComponentiNew As New clsBoxGiacenzaComponente(oRigaGiacenzaComponenti.Componente, oRigaGiacenzaComponenti.ListaArticoliPadre)
                                oRigaGiacenzaComponentiNew.AggiungiQta(oRigaGiacenzaComponenti.QtaOrdinata, oRigaGiacenzaComponenti.QtaRichiesta, Nothing)
                                oRigaGiacenzaComponentiNew.AggiungiQta(oRigaDocumento.Qta, 0, Nothing)
                                slGiacenze.Remove(oRigaGiacenzaComponenti.Componente.IdArticolo)
                                slGiacenze.Add(oRigaGiacenzaComponentiNew.Componente.IdArticolo, oRigaGiacenzaComponentiNew)
                            End If
                        ElseIf RigaDocumentoArticolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                            If RigaDocumentoArticolo.DistintaBase Is Nothing Then
                                RigaDocumentoArticolo.LoadDistintaBase(0)
                            End If
                            If RigaDocumentoArticolo.DistintaBase IsNot Nothing Then
                                For Each oRigaDistitaBase As clsRigaDistintaBase In RigaDocumentoArticolo.DistintaBase.AllComponenti(oRigaDocumento.Qta, GetSysDate())
                                    If oRigaDistitaBase.Articolo IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoGiacenza IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoGiacenza.IdTipoGiacenza = clsTipoGiacenza.DefTipiGiacenza.STOCK Then
                                        If oRigaDistitaBase.Articolo.TipoCausaleUsc IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoCausaleUsc.Scarico IsNot Nothing AndAlso oRigaDistitaBase.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" Then 'scarto componenti
                                            If slGiacenze.ContainsKey(oRigaDistitaBase.Articolo.IdArticolo) Then
                                                Dim oRigaGiacenzaComponenti As clsBoxGiacenzaComponente = CType(slGiacenze.Item(oRigaDistitaBase.Articolo.IdArticolo), clsBoxGiacenzaComponente)
                                                Dim oRigaGiacenzaComponentiNew As New clsBoxGiacenzaComponente(oRigaGiacenzaComponenti.Componente, oRigaGiacenzaComponenti.ListaArticoliPadre)
                                                oRigaGiacenzaComponentiNew.AggiungiQta(oRigaGiacenzaComponenti.QtaOrdinata, oRigaGiacenzaComponenti.QtaRichiesta, Nothing)
                                                oRigaGiacenzaComponentiNew.AggiungiQta(oRigaDistitaBase.Qta, 0, RigaDocumentoArticolo)
                                                slGiacenze.Remove(oRigaGiacenzaComponenti.Componente.IdArticolo)
                                                slGiacenze.Add(oRigaGiacenzaComponentiNew.Componente.IdArticolo, oRigaGiacenzaComponentiNew)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Next


            Dim oForm As frmViewCheckGiacenzaLorlaVio
            ' Pass three reads each component's stock with GetGiacenza(1, nCatGiacenza_VENDITA)
            ' and counts it short when stock is below ordered plus requested. With stock 5,
            ' ordered 3 and requested 4, the need is 7, so it is short by 2.
            If slGiacenze.Count > 0 Then
                For Each oItem As DictionaryEntry In slGiacenze
                    Dim oItemGiacenza As clsBoxGiacenzaComponente = oItem.Value
                    With oItemGiacenza
                        .QtaGiacenza = .Componente.GetGiacenza(1, nCatGiacenza_VENDITA)
                        If .QtaGiacenza >= .QtaOrdinata + .QtaRichiesta Then
                            bReturn = True
                        Else
                            bReturn = False
                            nNumProdottiScarseDisponibilita += 1
                        End If
                    End With
                Next
            End If

            ' The result comes only from the shortage count. An empty tally, for example an
            ' article that isn't stock-checked with no linked sub-rows, gives True.
            bReturn = (nNumProdottiScarseDisponibilita = 0)
            If Not bReturn Then
                ' The dialog is built only on a shortage, with a caption made from the passed
                ' article's name, unit sigla and requested quantity.
                oForm = New frmViewCheckGiacenzaLorlaVio(oArticoloPassed.Nome, If(oArticoloPassed.ScalaUdm IsNot Nothing, oArticoloPassed.ScalaUdm.Sigla & vbCrLf, "") & nQtaUnitariaArticolo.ToString)
                If slGiacenze.Count > 0 Then
                    For Each oItem As DictionaryEntry In slGiacenze
                        Dim oItemGiacenza As clsBoxGiacenzaComponente = oItem.Value
                        With oItemGiacenza
                            If .QtaGiacenza < .QtaOrdinata + .QtaRichiesta Then

                                Dim ArticoloDescrizione As String = .Componente.Nome.Trim
                                Dim ArticoloDescrizioneAllProprieta As String = .Componente.GetDescAllProprietaArticoli

                                If ArticoloDescrizioneAllProprieta.Trim <> "" Then
                                    ArticoloDescrizione &= " " & ArticoloDescrizioneAllProprieta.Trim
                                End If
                                ' Columns are description, stock, ordered, and the text
                                ' "eccedente" followed by the excess (ordered + requested -
                                ' stock), which is 2 in the example above.
                                oForm.AddRow(New Object() {ArticoloDescrizione, .QtaGiacenza, .QtaOrdinata,
                                                           "eccedente " & CStr(.QtaOrdinata + .QtaRichiesta - .QtaGiacenza)}, False)


                                ' When parents were recorded, a "di cui" header follows. If the
                                ' totals credited to parents differ from the component's overall
                                ' totals, a row shows the difference, which is the part requested
                                ' for the component directly. Then comes one row per parent with
                                ' its own ordered and requested quantities.
                                If .ListaArticoliPadre IsNot Nothing AndAlso .ListaArticoliPadre.Count > 0 Then
                                    oForm.AddRow(New Object() {"   di cui", "", "", ""}, True)

                                    If .GetQtaOrdinataPadre <> .QtaOrdinata OrElse .GetQtaRichiestaPadre <> .QtaRichiesta Then
                                        ArticoloDescrizione = .Componente.Nome.Trim
                                        ArticoloDescrizioneAllProprieta = .Componente.GetDescAllProprietaArticoli

                                        If ArticoloDescrizioneAllProprieta.Trim <> "" Then
                                            ArticoloDescrizione &= " " & ArticoloDescrizioneAllProprieta.Trim
                                        End If
                                        oForm.AddRow(New Object() {"   " & ArticoloDescrizione, "", .QtaOrdinata - .GetQtaOrdinataPadre, .QtaRichiesta - .GetQtaRichiestaPadre}, True)
                                    End If

                                    For Each oItemPadre As DictionaryEntry In .ListaArticoliPadre
                                        Dim oArticoloPadre As clsBoxGiacenzaComponente = oItemPadre.Value

                                        ArticoloDescrizione = oArticoloPadre.Componente.Nome.Trim
                                        ArticoloDescrizioneAllProprieta = oArticoloPadre.Componente.GetDescAllProprietaArticoli

                                        oForm.AddRow(New Object() {"   da " & ArticoloDescrizione, "", oArticoloPadre.QtaOrdinata, oArticoloPadre.QtaRichiesta}, True)
                                    Next
                                End If
                            End If
                        End With
                    Next
                End If

                ' The dialog is shown TopMost and modal, then closed and disposed before the
                ' decision is made.
                oForm.TopMost = True
                oForm.ShowDialog()
                oForm.Close()
                oForm.Dispose()

                ' With FLG_SCARICO_BLOCCANTE set to "ABILITATO", a shortage always blocks. With
                ' any other value, including the default "DISABILITATO" when the property is
                ' missing, the operator decides with a Yes/No prompt.
                If ClientPC.ProprietaGenerali.GetProprieta("FLG_SCARICO_BLOCCANTE", "DISABILITATO") = "ABILITATO" Then
                    bReturn = False
                Else
                    bReturn = (ClassiInterfaccia.BoxMsgBox.Message("Procedere comunque ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                End If

            End If


        Catch ex As Exception
        End Try

        ' Errors thrown anywhere above are swallowed, and the value bReturn held at that moment is
        ' returned.
        Return bReturn
    End Function

    ''' <summary>
    ''' Returns True as soon as one variant of the article is found through the buffer, has a
    ''' category, is Vendibile and Enable, and passes VarianteListinoValido for oDocumento.
    ''' </summary>
    Private Function ExistsAlemnoUnaVarianteValida(ByVal oArticolo As clsArticolo) As Boolean
        Dim bReturn As Boolean = False

        ' An article with no variants returns False without touching the buffer.
        If oArticolo.VariantiArticoloCategoria.Count > 0 Then
            Try
                Dim slCategorieVarianti As New SortedList

                For Each oVariante As clsVarianteArticolo In oArticolo.VariantiArticoloCategoria
                    ' Variants are fetched through clsBufferedVariantiArticoliInVendita; a variant
                    ' the buffer doesn't return is skipped.
                    Dim oArticoloVariante As clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oVariante.IdArticolo, Connection, Nothing)
                    If oArticoloVariante IsNot Nothing Then
                        If oArticoloVariante.Categoria IsNot Nothing Then
                            ' Each category is recorded once. A category is added only together
                            ' with setting bReturn, and the loop stops right after.
                            If Not slCategorieVarianti.ContainsKey(oArticoloVariante.Categoria.IdCategoria) Then
                                If oArticoloVariante.Vendibile AndAlso oArticoloVariante.Enable AndAlso clsBufferedVariantiArticoliInVendita.VarianteListinoValido(oArticoloVariante, oDocumento) Then
                                    slCategorieVarianti.Add(oArticoloVariante.Categoria.IdCategoria, oArticoloVariante.Categoria.Descr)
                                    bReturn = True
                                End If
                            End If
                        End If
                    End If

                    If bReturn Then Exit For

                Next

                ' The second search runs only when the first found nothing. It walks the recorded
                ' categories and their variants, then the article's full variant list.
                If Not bReturn Then
                    For Each oItemCategoria As DictionaryEntry In slCategorieVarianti
                        For Each oVariante As clsVarianteArticolo In oArticolo.VariantiArticoloCategoria
                            Dim oImmagine As System.Drawing.Image = Nothing
                            Dim oArticoloVariante As clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oVariante.IdArticolo, Connection, oImmagine)
                            If oArticoloVariante IsNot Nothing Then
                                If oArticoloVariante.Categoria IsNot Nothing AndAlso oArticoloVariante.Categoria.IdCategoria = CLng(oItemCategoria.Key) Then
                                    If oArticoloVariante.Vendibile AndAlso oArticoloVariante.Enable AndAlso clsBufferedVariantiArticoliInVendita.VarianteListinoValido(oArticoloVariante, oDocumento) Then
                                        For Each oVarianteArticoloDaEsterno As clsVarianteArticolo In oArticolo.VariantiArticoloCategoria
                                            ' A variant from the full list counts only when its
                                            ' IdArticolo is positive, VarianteValida accepts it,
                                            ' and it also passes VarianteListinoValido for
                                            ' oDocumento.
                                            If oVarianteArticoloDaEsterno.IdArticolo > 0 AndAlso clsBufferedVariantiArticoliInVendita.VarianteValida(oVarianteArticoloDaEsterno.IdArticolo, oConnection) Then
                                                Dim oArticoloVarianteDaEsterno As clsArticolo = clsBufferedVariantiArticoliInVendita.GetArticolo(oVarianteArticoloDaEsterno.IdArticolo, oConnection, oImmagine)
                                                If oArticoloVarianteDaEsterno IsNot Nothing AndAlso clsBufferedVariantiArticoliInVendita.VarianteListinoValido(oArticoloVarianteDaEsterno, oDocumento) Then
                                                    bReturn = True
                                                End If
                                            End If
                                            If bReturn Then Exit For
                                        Next
                                    End If
                                End If
                                If bReturn Then Exit For
                            End If
                        Next
                        If bReturn Then Exit For
                    Next
                End If

            Catch ex As Exception
            End Try
        End If

        ' Exceptions are ignored, so the value reached before the error is returned.
        Return bReturn
    End Function

End Class
End Namespace
