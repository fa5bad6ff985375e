' Turns the pending lines of one order into printed tickets and keeps their production states in
' step with what was printed. StampaOrdine and RiStampaOrdineCompleto gather main lines into a
' Collection of clsIdPrintRiga entries keyed by printer id, then pass each entry to
' StampaOrdine_PrinterFiscale or StampaOrdine_PrinterNonFiscale according to the printer's Tipo;
' the non-fiscal routine may hand one serial model on to a dedicated 33-column routine. Most
' routines build their printer object through an Init helper that reads the NAME=VALUE list in
' Parametri, then print a header, the locations, the cover line and each selected line with its
' sub-lines, advancing states as they go. Documento, ClientPC and Connection are shared by every
' routine and must be set before any print call. When one group is sent on its own,
' MandaInProduzioneGruppo runs before printing, and StampaOrdine applies its own state pass after
' all printers are done.
Imports ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento
Imports Borsellino.clsGruppiBorsellino
Imports Printers.mdlPrintDef

Namespace EvBox
''' <summary>
''' Prints the pending lines of one order on the printers configured for them and moves those lines
''' to their next production state. Lines are grouped into one clsIdPrintRiga per printer id, and
''' each group is sent to the routine for that printer's type and model. Lines in state 15 move to
''' nStatoRigaSeOrdinato once handled, and lines in state 21 are set to 21 again.
''' </summary>
Public Class clsStampaOrdine

    ''' <summary>
    ''' Backing field of Connection. The fiscal printer constructors and the copy-printer lookup
    ''' read the connection through this field, while other calls use the property; both give the
    ''' same object, so setting the property changes both.
    ''' </summary>
    Dim oConnection As Priradex.Data.IConnection
    ''' <summary>
    ''' Backing field of Documento, a clsDocumentoOrdine that wraps the clsDocumento reached as
    ''' Documento.Documento. Apart from UbicazioniInVendita, every method dereferences it without a
    ''' Nothing test, so a print call on an instance without a document throws.
    ''' </summary>
    Dim oDocumento As clsDocumentoOrdine = Nothing
    ''' <summary>
    ''' Backing field of ClientPC. Routines read it both through the property and directly; it
    ''' supplies printer ids and the client properties CONTROLLO_CARTA,
    ''' STAMPANTE_SPENTA_&lt;ClientID&gt; and STAMPANTE_ORDINE_RIEPILOGATIVO, and its SetProprieta
    ''' call is the only place where this class writes a setting.
    ''' </summary>
    Dim oClientPc As ClassiInterfaccia.ClientPC = Nothing
    ''' <summary>
    ''' State given to a line in 15 once it has been printed. The short constructor leaves it at 0.
    ''' </summary>
    Public nStatoRigaSeOrdinato As DefStatiAvanzamentoRigaOrdine = 0
    ''' <summary>
    ''' When True, sending a whole order (group 0) first runs the opening-turn check in
    ''' StampaOrdine.
    ''' </summary>
    Public lStatoRigaSospesoPerTurno As Boolean = False

    ''' <summary>
    ''' Full constructor for callers that need lines in 15 to move on after printing. The five
    ''' values are stored as given; the target state and the turn flag are public fields, so they
    ''' can also be changed between calls on the same instance.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As clsDocumentoOrdine, ByVal ClientPc As ClassiInterfaccia.ClientPC, _
                   ByVal StatoRigaSeOrdinato As DefStatiAvanzamentoRigaOrdine, ByVal StatoRigaSospesoPerTurno As Boolean)

        Me.Connection = Connection
        Me.Documento = Documento
        Me.ClientPC = ClientPc
        Me.nStatoRigaSeOrdinato = StatoRigaSeOrdinato
        Me.lStatoRigaSospesoPerTurno = StatoRigaSospesoPerTurno

    End Sub
    ''' <summary>
    ''' Leaves nStatoRigaSeOrdinato at 0 and lStatoRigaSospesoPerTurno False.
    ''' </summary>
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal Documento As clsDocumentoOrdine, ByVal ClientPc As ClassiInterfaccia.ClientPC)

        Me.Connection = Connection
        Me.Documento = Documento
        Me.ClientPC = ClientPc

    End Sub
    ''' <summary>
    ''' Connection, Documento and ClientPC are plain pass-throughs to their backing fields. Every
    ''' print call reads them afresh, so changing one between calls changes what the next call uses;
    ''' nothing from an earlier call is kept.
    ''' </summary>
    Public Property Connection() As Priradex.Data.IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal value As Priradex.Data.IConnection)
            oConnection = value
        End Set
    End Property
    Public Property Documento() As clsDocumentoOrdine
        Get
            Return oDocumento
        End Get
        Set(ByVal value As clsDocumentoOrdine)
            oDocumento = value
        End Set
    End Property
    Public Property ClientPC() As ClassiInterfaccia.ClientPC
        Get
            Return oClientPc
        End Get
        Set(ByVal value As ClassiInterfaccia.ClientPC)
            oClientPc = value
        End Set
    End Property
    ''' <summary>
    ''' Returns an empty Collection when there is no document, so callers can test Count and loop
    ''' without a null check. With no document, the location blocks of every ticket print nothing.
    ''' </summary>
    Public ReadOnly Property UbicazioniInVendita() As Collection
        Get
            ' Starts as an empty Collection and is replaced by the document's own collection when
            ' a document exists. Each routine prints one location per item, so an order served on
            ' two tables shows both names, and an order with none shows no location block.
            Dim Tmp As New Collection
            If Documento IsNot Nothing Then
                Tmp = Documento.UbicazioniInVendita
            End If
            Return Tmp
        End Get
    End Property

    ''' <summary>
    ''' Reprints every main line of the order as one ticket on a single printer, whatever the line's
    ''' state. The printer is nIdStampanteToPrint when above 0, otherwise ClientPC.GetStampante(16).
    ''' Returns False when no printer id is available or the last print call fails, and True for
    ''' printer types that print nothing. Exceptions are swallowed and leave the last result in
    ''' place.
    ''' </summary>
    Public Function RiStampaOrdineCompleto(ByVal lPreConto As Boolean, Optional nIdStampanteToPrint As Long = 0) As Boolean
        ' Starts False and becomes True only once a printer id is known; the single print call
        ' below then replaces it with that routine's own result.
        Dim lRet As Boolean = False

        ' Holds at most one clsIdPrintRiga here, keyed by the printer id as text, because every
        ' main line of the order is sent to the same printer.
        Dim oColRggruppoBorsellino As New Collection
        Dim oBorsellino As clsPrinter = Nothing
        Dim nIdStampante As Long = 0
        ' Read even when nIdStampanteToPrint is passed, and then overwritten below. When this
        ' value is 0 and no explicit id was given, the method returns False without printing
        ' anything.
        Dim nIdStampanteOrdineRiepilogativo As Long = ClientPC.GetStampante(16) 'Priorità rispetto a default
        ' Cover line for the ticket header, or Nothing. Each print routine prints it in the header
        ' only when it is not Nothing. Unlike StampaOrdine, this method makes no KeyRiga test
        ' against it, so when it is a main line it is also listed among the lines.
        Dim oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Documento.GetRigaSpecifica(1, 1, 0)

        If nIdStampanteToPrint > 0 Then
            nIdStampanteOrdineRiepilogativo = nIdStampanteToPrint
        End If

        Dim oWait As New ClassiInterfaccia.frmWaitMessage
        oWait.Title = "Ristampa ordine"
        oWait.Message = "Ristampa Ordine..."
        oWait.Show()
        ' DoEvents lets the wait form paint before the blocking printer calls.
        System.Windows.Forms.Application.DoEvents()
        Dim oRigaInviata As ClassiArticolo.ClassiArticoli.clsRigaDocumento
        Try
            If nIdStampanteOrdineRiepilogativo > 0 Then
                lRet = True
                oColRggruppoBorsellino.Clear()
                ' Lines are read in document order from the inner clsDocumento, and that order is
                ' the order in which they appear on the ticket.
                For Each oRigaInviata In Documento.Documento.Righe
                    ' Only main lines are listed; each print routine fetches a main line's
                    ' sub-lines itself through GetRigheGruppoNumRiga, matched on IdGruppo and
                    ' NumRiga.
                    If oRigaInviata.SubRiga = 0 Then
                        ' Every main line gets the same printer id, so after the first line the
                        ' Else branch is the one taken for all the others.
                        nIdStampante = nIdStampanteOrdineRiepilogativo
                        If Not oColRggruppoBorsellino.Contains(nIdStampante) Then
                            ' clsPrinter is built from the id and the connection; its Tipo,
                            ' Modello, Nome and Parametri drive the dispatch below and the printer
                            ' setup inside each routine.
                            oBorsellino = New clsPrinter(nIdStampante, Connection)
                            ' RigheDaStampare is keyed by KeyRiga, and there is no Contains test
                            ' here. A repeated key makes Collection.Add throw, and the Catch below
                            ' then ends the reprint.
                            oColRggruppoBorsellino.Add(New clsIdPrintRiga(oBorsellino, False), nIdStampante.ToString)
                            CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Add(oRigaInviata, oRigaInviata.KeyRiga)
                        Else
                            CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Add(oRigaInviata, oRigaInviata.KeyRiga)
                        End If
                    End If
                Next
                ' Walks the single entry, if any. An order with no main lines creates no entry, so
                ' the method returns True without printing.
                For Each oItem As clsIdPrintRiga In oColRggruppoBorsellino
                    If oItem.RigheDaStampare.Count > 0 Then
                        ' The wait form shows the printer's Nome while the ticket is sent; Show
                        ' and DoEvents let it repaint before the blocking printer call.
                        oWait.Message = "Invio ordine a " & oItem.Printer.Nome
                        oWait.Show()
                        System.Windows.Forms.Application.DoEvents()
                        ' Graphic and fiscal-on-PC printers fall through with lRet unchanged.
                        ' Among fiscal printers, only the two models listed print; the others are
                        ' skipped.
                        Select Case oItem.Printer.Tipo
                            Case TipoStampante.WindowsNormaleLocale
                            Case TipoStampante.FiscaleRete
                            Case TipoStampante.Fiscale
                                Select Case oItem.Printer.Modello
                                    Case "EPSON T90 F", "EPSON T90 F V.1" 'Stampante fiscale con stampante integrata
                                        'Epson 
                                        lRet = StampaOrdine_PrinterFiscale(Documento.Documento, oItem, oRigaCoperto, oItem.Printer.Nome, lPreConto)
                                End Select
                            Case TipoStampante.NonFiscaleRete, TipoStampante.NonFiscaleSeriale
                                ' lCambiaStatoRighe = False, so a reprint on a non-fiscal printer
                                ' leaves line states alone. The fiscal routine has no such switch
                                ' and still advances lines in 15 and 21.
                                lRet = StampaOrdine_PrinterNonFiscale(Documento.Documento, oItem, oRigaCoperto, oItem.Printer.Nome, lPreConto, False)
                        End Select
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        ' Closed outside the Try, so the wait form goes away even after an exception.
        oWait.Close() : oWait.Dispose()
        ' Lets the closing of the wait form paint before control returns to the caller.
        System.Windows.Forms.Application.DoEvents()
        Return lRet
    End Function
    ''' <summary>
    ''' Sends the pending lines of the order to their printers and then advances their states. With
    ''' nIdGruppoMandaInProduzione = 0 it prints what is already pending. With a group id, it first
    ''' moves that group from state 14 to 15 and prints nothing if that step fails. Every exception
    ''' is swallowed and no result is returned; failures surface only through the message boxes of
    ''' the print routines.
    ''' </summary>
    Public Sub StampaOrdine(ByVal nIdGruppoMandaInProduzione As Long)
        ' Outer handler for the steps outside the inner Try blocks, such as reading the client PC
        ' and the group transition. It swallows the exception, so the caller sees no error and
        ' gets no indication that nothing was printed.
        Try
            Dim lRet As Boolean = False

            ' Printer id as text to clsIdPrintRiga. Entries are created on first use by either
            ' pass, so a printer appears once even when both passes send lines to it, and its line
            ' list is shared by both passes.
            Dim oColRggruppoBorsellino As New Collection
            Dim oBorsellino As clsPrinter = Nothing
            Dim nIdStampante As Long = 0
            ' Used for lines whose article has IdPrint = 0. Unlike RiStampaOrdineCompleto, the
            ' summary printer here comes from the STAMPANTE_ORDINE_RIEPILOGATIVO property, not
            ' from this value.
            Dim nIdStampanteDefault As Long = ClientPC.GetStampante(16)
            ' Stays 0 unless STAMPANTE_ORDINE_RIEPILOGATIVO holds another value. At 0 the summary
            ' pass does not run, and every non-fiscal printer is given lCambiaStatoRighe = True
            ' when printing.
            Dim nIdStampanteOrdineRiepilogativo As Long = 0
            ' The cover line is printed in every ticket header and kept out of the per-printer
            ' line lists; its state is set separately at the end.
            Dim oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Documento.GetRigaSpecifica(1, 1, 0)
            ' Records every line chosen in the category pass, including lines with no printer, so
            ' the state update after printing knows which lines to move.
            Dim oColRigheInviate As New clsPrintRigheOrdineRiordino

            Dim oWait As New ClassiInterfaccia.frmWaitMessage
            oWait.Title = "Conferma merce ordinata"

            If nIdGruppoMandaInProduzione = 0 Then
                oWait.Message = "Conferma Ordine..."
            Else
                ' Example: sending group 3 shows "Conferma Ordine Portata 3..." in the wait form;
                ' a whole-order send shows "Conferma Ordine...".
                oWait.Message = "Conferma Ordine Portata " & nIdGruppoMandaInProduzione.ToString.Trim & "..."
            End If
            oWait.Show()
            System.Windows.Forms.Application.DoEvents()

            ' A specific group is first moved from 14 to 15 so that the selection below picks its
            ' lines up as ordered. A False result, such as a rolled-back transition, skips all
            ' printing and every state change, and only the wait form is closed.
            If nIdGruppoMandaInProduzione > 0 Then
                lRet = MandaInProduzioneGruppo(nIdGruppoMandaInProduzione)
            Else
                lRet = True
            End If
            If lRet Then
                Dim oRigaInviata As ClassiArticolo.ClassiArticoli.clsRigaDocumento
                Try
                    ' Group examined by the turn check below: 1 by default, 2 when group 1 holds
                    ' only the cover article.
                    Dim nGruppoDaStampareTurno As Long = 1
                    ' Counts main lines other than the cover found in group 1. The scan stops at
                    ' the first such line, so the value is only ever 0 or 1.
                    Dim nContatoreRigheInviate As Long = 0
                    ' Set by the turn check only. While it stays False, lines in 14 are not
                    ' selected by either pass, whatever group they belong to.
                    Dim lMettiInProduzioneRigheInStato14 As Boolean = False

                    ' The check runs only for a whole-order send with the turn option on; a group
                    ' send has already moved its own lines to 15 through MandaInProduzioneGruppo.
                    If lStatoRigaSospesoPerTurno AndAlso nIdGruppoMandaInProduzione = 0 Then
                        'Se lStatoRigaSospesoPerTurno = true significa che inviando un ordine non lo mando automaticamente in produzione, ma devo inviare prima 
                        'una portata per avere il cliente in sala e magari avere un feedback o una risposta riguardanti le portate successive. Questo intanto mi tempo 
                        'non lascia le risorse di produzione inoperose.
                        'I turni possono essere due, ovvero il prodotto coperto è gestito con due stati se ho selezionato l'opzione "Prodotto considerato come Coperto"
                        'Se il prodotto coperto è gestito con 3 stati (Ricevuto/In produzione/Prodotto) questo converso può essere al secondo turno messo o in Ricevuto 
                        'o In Produzione, a seconda della configurazione di nStatoRigaSeOrdinato

                        'lStatoRigaSospesoPerTurno = True significa che subito dopo il coperto ho un turno non inviato.
                        'Se (sempre nel primo turno) ho altre righe da inviare in produzione allora mi verrà espressamente chiesto se le voglio far partire subito
                        'altrimenti farò parire subito il coperto e solo dopo inizierò a gestire le altre portate.
                        For Each oRigaInviata In Documento.Documento.Righe ' oColRiga
                            ' Example: group 1 holding the cover and one dish gives a count of 1,
                            ' so group 1 itself is examined next; group 1 holding only the cover
                            ' gives 0 and the examination moves to group 2.
                            If oRigaInviata.IdGruppo = nGruppoDaStampareTurno Then
                                If oRigaInviata.SubRiga = 0 Then
                                    ' The cover is recognised here by article id, whereas the
                                    ' passes below recognise it by KeyRiga; this test needs
                                    ' oRigaInviata.Articolo to be set.
                                    If Documento.ArticoloCoperto Is Nothing OrElse Documento.ArticoloCoperto.IdArticolo <> oRigaInviata.Articolo.IdArticolo Then 'Escludo il coperto per ora
                                        nContatoreRigheInviate += 1
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        ' Group 1 has no main line other than the cover, so the opening turn is
                        ' the cover alone and the check moves on to group 2.
                        If nContatoreRigheInviate = 0 Then
                            nGruppoDaStampareTurno = 2
                        End If
                        'Verifico se mettere in produzione il prodotto coperto
                        For Each oRigaInviata In Documento.Documento.Righe ' oColRiga
                            ' Examines the chosen group for a main line other than the cover that
                            ' is already in 15. Lines in other states do not stop the scan.
                            ' Example: group 1 holding only the cover and group 2 a dish in 15
                            ' sets the flag from group 2.
                            If oRigaInviata.IdGruppo = nGruppoDaStampareTurno Then
                                If oRigaInviata.SubRiga = 0 Then
                                    If Documento.ArticoloCoperto Is Nothing OrElse Documento.ArticoloCoperto.IdArticolo <> oRigaInviata.Articolo.IdArticolo Then 'Escludo il coperto per ora
                                        'mi metto in attesa se riordino (ordinato ora) un prodotto con 2 o 3 stati, perchè gli stati finora manipolati hanno riguardato il coperto
                                        'e se possibile converrebbe saltare lo stato in produzione.
                                        If oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine AndAlso lStatoRigaSospesoPerTurno Then
                                            ' The flag is not limited to the group examined here.
                                            ' Once it is set, every main line in state 14, in any
                                            ' group, is selected by both passes below, together
                                            ' with the lines in 15 and 21.
                                            lMettiInProduzioneRigheInStato14 = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' "0" or a missing property means there is no summary printer. A value that
                    ' Long.Parse cannot read throws, and the Catch below then skips all printing
                    ' and every state change of this call; the wait form is still closed.
                    If ClientPC.GetProprieta("STAMPANTE_ORDINE_RIEPILOGATIVO", "0") <> "0" Then
                        ' Read a second time for the parse. The id is used both to pick the
                        ' summary printer here and, when printing, to decide which non-fiscal
                        ' printer leaves line states alone.
                        nIdStampanteOrdineRiepilogativo = Long.Parse(ClientPC.GetProprieta("STAMPANTE_ORDINE_RIEPILOGATIVO", "0"))
                    End If
                    ' Summary pass. Lines whose category has RiepilogoEnabled also go to the
                    ' summary printer. They stay in the category pass too, so such a line prints
                    ' on both printers unless its category printer is the summary printer itself.
                    If nIdStampanteOrdineRiepilogativo > 0 Then
                        For Each oRigaInviata In Documento.Documento.Righe
                            If oRigaInviata.SubRiga = 0 Then
                                ' Selection rule shared with the category pass: state 15, state
                                ' 21, lines flagged DaStampare, and state 14 when the turn check
                                ' allowed it. Only main lines are listed; the print routines fetch
                                ' their sub-lines.
                                If oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine OrElse _
                                   oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato OrElse _
                                   oRigaInviata.DaStampare OrElse _
                                   (lMettiInProduzioneRigheInStato14 AndAlso oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InSospeso) Then
                                    'Priorità a stampante categoria
                                    '15 = Prodotto Ordinato
                                    '21 = È prevista l'eliminazione dell'ordine del prodotto, eliminare il prodotto dalla preparazione
                                    If oRigaCoperto Is Nothing OrElse oRigaInviata.KeyRiga <> oRigaCoperto.KeyRiga Then
                                        'se sono sul coperto non blocco la stampante su sottocomanda, il coperto lo gestisco stampandolo nella sua categoria
                                        'e non con la categoria di riepilogo
                                        If oRigaInviata.Articolo IsNot Nothing AndAlso oRigaInviata.Articolo.Categoria IsNot Nothing AndAlso oRigaInviata.Articolo.Categoria.RiepilogoEnabled Then
                                            ' Every qualifying line with RiepilogoEnabled goes to
                                            ' the one summary printer, so this pass fills at most
                                            ' one entry.
                                            nIdStampante = nIdStampanteOrdineRiepilogativo
                                            ' Always true here, since the pass runs only when the
                                            ' summary printer id is above 0.
                                            If nIdStampante > 0 Then
                                                If Not oColRggruppoBorsellino.Contains(nIdStampante) Then
                                                    ' The clsPrinter is created once per printer id;
                                                    ' later lines for the same printer are reached
                                                    ' through the collection key instead.
                                                    oBorsellino = New clsPrinter(nIdStampante, Connection)
                                                    ' The second clsIdPrintRiga argument is True only
                                                    ' when one specific group is being sent to
                                                    ' production.
                                                    oColRggruppoBorsellino.Add(New clsIdPrintRiga(oBorsellino, (nIdGruppoMandaInProduzione > 0)), nIdStampante.ToString)
                                                    If Not CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Contains(oRigaInviata.KeyRiga) Then
                                                        CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Add(oRigaInviata, oRigaInviata.KeyRiga)
                                                    End If
                                                Else
                                                    If Not CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Contains(oRigaInviata.KeyRiga) Then
                                                        CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Add(oRigaInviata, oRigaInviata.KeyRiga)
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Category pass: every qualifying main line except the cover is assigned to
                    ' its article's printer and recorded in oColRigheInviate, which drives the
                    ' state pass after printing.
                    For Each oRigaInviata In Documento.Documento.Righe
                        If oRigaInviata.SubRiga = 0 Then
                            If oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine OrElse _
                                   oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato OrElse _
                                   oRigaInviata.DaStampare OrElse _
                                   (lMettiInProduzioneRigheInStato14 AndAlso oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InSospeso) Then
                                'Priorità a stampante categoria
                                '15 = Prodotto Ordinato
                                '21 = È prevista l'eliminazione dell'ordine del prodotto, eliminare il prodotto dalla preparazione
                                If oRigaCoperto Is Nothing OrElse oRigaInviata.KeyRiga <> oRigaCoperto.KeyRiga Then
                                    ' The article's category printer; 0 means none and falls back
                                    ' to the default printer. If that is 0 too, the line is
                                    ' recorded below but printed nowhere.
                                    nIdStampante = oRigaInviata.Articolo.IdPrint
                                    ' Example: an article with IdPrint 0 and a client default of 5
                                    ' prints on printer 5; an article with IdPrint 7 prints on 7
                                    ' whatever the default.
                                    If nIdStampante = 0 Then
                                        nIdStampante = nIdStampanteDefault
                                    End If
                                    ' The line is recorded before the printer test, so a line with
                                    ' no printer at all still has its state advanced after
                                    ' printing.
                                    oColRigheInviate.AddRiga(nIdStampante, oRigaInviata.IdGruppo, oRigaInviata.NumRiga)

                                    If nIdStampante > 0 Then
                                        ' A printer first met here is appended after any entry
                                        ' made by the summary pass, so category tickets go out
                                        ' after the summary ticket.
                                        If Not oColRggruppoBorsellino.Contains(nIdStampante) Then
                                            oBorsellino = New clsPrinter(nIdStampante, Connection)
                                            oColRggruppoBorsellino.Add(New clsIdPrintRiga(oBorsellino, (nIdGruppoMandaInProduzione > 0)), nIdStampante.ToString)
                                            ' When IdPrint equals the summary printer id, this
                                            ' reuses the entry made in the summary pass. The
                                            ' Contains test stops the line being added a second
                                            ' time, since Collection.Add throws on a repeated key.
                                            If Not CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Contains(oRigaInviata.KeyRiga) Then
                                                CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Add(oRigaInviata, oRigaInviata.KeyRiga)
                                            End If
                                        Else
                                            If Not CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Contains(oRigaInviata.KeyRiga) Then
                                                CType(oColRggruppoBorsellino(nIdStampante.ToString), clsIdPrintRiga).RigheDaStampare.Add(oRigaInviata, oRigaInviata.KeyRiga)
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    Next

                    ' One ticket per printer, in the order the printers were first met, so the
                    ' summary printer comes first when set. Graphic and fiscal-on-PC printers
                    ' print nothing.
                    If oColRggruppoBorsellino.Count > 0 Then
                        Dim lRet2 As Boolean

                        ' A printer whose ticket fails does not stop this loop; the next printer
                        ' is still tried, and each routine reports its own failures through
                        ' message boxes.
                        For Each oItem As clsIdPrintRiga In oColRggruppoBorsellino
                            If oItem.RigheDaStampare.Count > 0 Then
                                oWait.Message = "Invio ordine a " & oItem.Printer.Nome
                                oWait.Show()
                                System.Windows.Forms.Application.DoEvents()
                                Select Case oItem.Printer.Tipo
                                    ' All fiscal models go to StampaOrdine_PrinterFiscale here,
                                    ' unlike the reprint, which lets only two model strings
                                    ' through; InitStampanteFISCALE_DaStandard then rejects any
                                    ' model outside its own list.
                                    Case TipoStampante.Fiscale
                                        ' lPreConto is False, so the fiscal ticket prints the
                                        ' lines as text, without amounts, and with no total or
                                        ' payments.
                                        lRet2 = StampaOrdine_PrinterFiscale(Documento.Documento, oItem, oRigaCoperto, oItem.Printer.Nome, False)
                                    Case TipoStampante.NonFiscaleRete
                                        ' lCambiaStatoRighe is False for the summary printer, so
                                        ' only the category printers advance line states while
                                        ' printing. The fiscal path has no such switch and
                                        ' advances states on every printer that uses it.
                                        lRet2 = StampaOrdine_PrinterNonFiscale(Documento.Documento, oItem, oRigaCoperto, oItem.Printer.Nome, False, oItem.Printer.IdPrint <> nIdStampanteOrdineRiepilogativo)
                                    Case TipoStampante.NonFiscaleSeriale
                                        lRet2 = StampaOrdine_PrinterNonFiscale(Documento.Documento, oItem, oRigaCoperto, oItem.Printer.Nome, False, oItem.Printer.IdPrint <> nIdStampanteOrdineRiepilogativo)
                                    Case TipoStampante.WindowsNormaleLocale
                                    Case TipoStampante.FiscaleRete
                                End Select

                                'STAMPA COPIE ORDINI
                                Try
                                    ' Copy printers are looked up by the main printer's id through
                                    ' clsStampanteCopy; each copy reprints the same lines after
                                    ' the main ticket for that printer.
                                    Dim olista As ClassiArticolo.ClassiArticoli.clsStampanteCopy = ClassiArticolo.ClassiArticoli.clsStampanteCopy.GetStampanteCopy(oItem.Printer.IdPrint, oConnection)

                                    If olista.StampantiCopy.Count > 0 Then
                                        For Each idstmp As Long In olista.StampantiCopy
                                            ' Each copy gets its own clsPrinter and False as the
                                            ' second clsIdPrintRiga argument, even during a group
                                            ' send, so copies never take the group-send setting of
                                            ' the main entry.
                                            Dim stampaCopia As New clsIdPrintRiga(New clsPrinter(idstmp, Documento.Connection), False)
                                            ' The copy lists the same lines as the main ticket.
                                            ' Because the main ticket has already run, lines it
                                            ' advanced are seen here in their new state.
                                            stampaCopia.RigheDaStampare = oItem.RigheDaStampare

                                            Select Case stampaCopia.Printer.Tipo
                                                Case TipoStampante.Fiscale
                                                    lRet2 = StampaOrdine_PrinterFiscale(Documento.Documento, stampaCopia, oRigaCoperto, stampaCopia.Printer.Nome, False)
                                                Case TipoStampante.NonFiscaleRete
                                                    lRet2 = StampaOrdine_PrinterNonFiscale(Documento.Documento, stampaCopia, oRigaCoperto, stampaCopia.Printer.Nome, False, False)
                                                Case TipoStampante.NonFiscaleSeriale
                                                    lRet2 = StampaOrdine_PrinterNonFiscale(Documento.Documento, stampaCopia, oRigaCoperto, stampaCopia.Printer.Nome, False, False)
                                                Case TipoStampante.WindowsNormaleLocale
                                                Case TipoStampante.FiscaleRete
                                            End Select
                                        Next
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Next
                    End If
                    ' This runs whether or not the tickets printed, and only for lines recorded in
                    ' the category pass. A line still in 15 moves to nStatoRigaSeOrdinato, which
                    ' is 0 when the short constructor was used. A line in 21 is set to 21 again.
                    ' The print routines may already have made the same change line by line.
                    Try
                        For Each oRigaInviata In Documento.Documento.Righe ' oColRiga
                            ' Every document line is tested, sub-lines included, against the lines
                            ' recorded in the category pass, so lines sent only to the summary
                            ' printer are not touched here.
                            If oColRigheInviate.ExistRiga(0, oRigaInviata.IdGruppo, oRigaInviata.NumRiga) Then
                                If oRigaInviata.StatoAvanzamento IsNot Nothing Then
                                    If oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                                        ' The update's result is ignored, so a line that fails to
                                        ' update does not stop the remaining lines from being
                                        ' moved.
                                        oRigaInviata.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                                    ElseIf oRigaInviata.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                        'libero la risorsa di attesa di eliminazione della preparazione
                                        oRigaInviata.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                    'Aggiorno lo stato del coperto per metterlo ordinato
                    If oRigaCoperto IsNot Nothing AndAlso (oRigaCoperto.StatoAvanzamento.IdStato <> DefStatiAvanzamentoRigaOrdine.Consegnato AndAlso oRigaCoperto.StatoAvanzamento.IdStato <> DefStatiAvanzamentoRigaOrdine.Fatturato) Then
                        ' The cover line is set to Consegnato on every send unless it is already
                        ' Consegnato or Fatturato. It never goes through the 15 handling above,
                        ' because both passes skip it by KeyRiga.
                        oRigaCoperto.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Consegnato)
                    End If
                Catch ex As Exception
                End Try
            End If

            ' Reached after a successful run and after a failed group transition alike, so the
            ' wait form closes in both cases.
            oWait.Close() : oWait.Dispose()
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Moves every main line of group IdGruppo that is in state 14 to state 15, together with the
    ''' sub-lines that share its IdGruppo and NumRiga. The counter goes up before each main update,
    ''' and the line is collected only after that update succeeds. A failed main update therefore
    ''' leaves the count one higher than the collection, which triggers the rollback below. Example:
    ''' two main lines with one sub-line each give 4 counted and 4 collected, so the result is True.
    ''' If the second main update fails, the counter stands at 3 against 2 collected, and those 2
    ''' lines go back to 14. A group with no line in state 14 gives 0 = 0 and returns True, so
    ''' StampaOrdine goes on to print.
    ''' </summary>
    Private Function MandaInProduzioneGruppo(IdGruppo As Long) As Boolean
        ' Default result, kept when an exception is thrown before the count comparison.
        MandaInProduzioneGruppo = False
        Try
            Dim nNumRigheDaAggiornare As Long = 0
            Dim oColRigheDaUdapr As New Collection
            For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Documento.Righe
                ' Only main lines of the requested group that are still in 14 are moved; lines
                ' already in 15 or later are neither counted nor touched.
                If oRiga.SubRiga = 0 AndAlso oRiga.IdGruppo = IdGruppo AndAlso oRiga.SubRiga = 0 AndAlso oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InSospeso Then
                    nNumRigheDaAggiornare += 1
                    ' Exit For stops the scan at the first main line that cannot move to 15; lines
                    ' after it are not touched.
                    If oRiga.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.InOrdine) = False Then Exit For
                    ' Collected only after the update returned True, so the rollback below
                    ' restores just the lines this call actually moved.
                    oColRigheDaUdapr.Add(oRiga)
                    ' Each moved main line triggers a scan of the whole document for its
                    ' sub-lines, matched on IdGruppo and NumRiga with SubRiga above 0.
                    For Each oSubRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Documento.Righe
                        If oSubRiga.IdGruppo = oRiga.IdGruppo AndAlso oSubRiga.NumRiga = oRiga.NumRiga AndAlso oSubRiga.SubRiga > 0 Then
                            ' The sub-line's update result is not checked; it is counted and
                            ' collected either way, so only a main-line failure can make the two
                            ' counts differ.
                            oSubRiga.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.InOrdine)
                            nNumRigheDaAggiornare += 1
                            oColRigheDaUdapr.Add(oSubRiga)
                        End If
                    Next
                End If
            Next
            ' In VB the second = is a comparison here, so the function result is True exactly when
            ' every counted line was also collected.
            MandaInProduzioneGruppo = nNumRigheDaAggiornare = oColRigheDaUdapr.Count
            If MandaInProduzioneGruppo = False Then
                'Se non sono riuscito ad aggiornare tutto ripristino
                For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oColRigheDaUdapr
                    ' The rollback returns main lines and their sub-lines to 14; the results of
                    ' these updates are not checked, and the method still returns False.
                    oRiga.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.InSospeso)
                Next
            End If
        Catch ex As Exception

            ' On this path the rollback loop does not run, so lines already moved to 15 keep that
            ' state.
            MandaInProduzioneGruppo = False
        End Try
    End Function

    ''' <summary>
    ''' Serial ticket built in a fixed order: create, open, near-end-of-paper prompt, error check,
    ''' header, lines, feed and cut. Each step runs only while the result is still True, so the
    ''' first failure skips everything after it. Lines in 15 and 21 are advanced here as each one
    ''' prints.
    ''' </summary>
    Private Function StampaOrdine_CustomKubeSeriale(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oItem As clsIdPrintRiga, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal NomeStampante As String, ByVal lPreConto As Boolean) As Boolean
        StampaOrdine_CustomKubeSeriale = True
        ' Nothing when Parametri has no ";" or cannot be parsed, which the next line turns into an
        ' initialisation failure with its own message.
        Dim oPrinter As Printers.clsCustomKubeCOM = InitStampanteOrdineCustomKube(oItem.Printer.Parametri)
        StampaOrdine_CustomKubeSeriale = Not oPrinter Is Nothing
        If Not StampaOrdine_CustomKubeSeriale Then
            ClassiInterfaccia.BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If
        If StampaOrdine_CustomKubeSeriale Then
            StampaOrdine_CustomKubeSeriale = oPrinter.Open
            If Not StampaOrdine_CustomKubeSeriale Then
                ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If
        If StampaOrdine_CustomKubeSeriale Then
            If oPrinter.ControlloQuasiFineCarta Then
                ' Answering No returns False, and nothing is printed.
                StampaOrdine_CustomKubeSeriale = ClassiInterfaccia.BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If
        If StampaOrdine_CustomKubeSeriale Then
            ' A non-empty ErrorMessage after Open counts as a failure even though Open returned
            ' True.
            StampaOrdine_CustomKubeSeriale = oPrinter.ErrorMessage.Trim = ""
            If Not StampaOrdine_CustomKubeSeriale Then
                ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If
        ' The port is closed here when a pre-print check fails, because the print block below,
        ' which holds the normal close, is then skipped.
        If Not StampaOrdine_CustomKubeSeriale AndAlso oPrinter IsNot Nothing AndAlso oPrinter.ComPort.IsOpen Then oPrinter.Close()

        If StampaOrdine_CustomKubeSeriale Then
            oPrinter.Sound()
            oPrinter.Sound()
            ' Settings are reset at the start of each ticket, so fonts left by an earlier ticket
            ' do not carry over.
            oPrinter.ResetDefaultSettings()

            If StampaOrdine_CustomKubeSeriale Then
                StampaOrdine_CustomKubeSeriale = oPrinter.AvanzaLinea(5)
                If Not StampaOrdine_CustomKubeSeriale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeSeriale Then
                ' The header font is set in one chain; AndAlso stops at the first call that
                ' returns False, and the rest of the header is then skipped without a message.
                StampaOrdine_CustomKubeSeriale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(101)
            End If
            If StampaOrdine_CustomKubeSeriale Then
                ' The header opens with the printer's Nome, so each ticket shows which printer it
                ' was meant for.
                StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine(oItem.Printer.Nome)
                If Not StampaOrdine_CustomKubeSeriale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeSeriale Then
                StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine("ORDINE")
                If Not StampaOrdine_CustomKubeSeriale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeSeriale Then
                ' A failure on the date line sets the result False without a message box; the
                ' steps after it are then skipped.
                StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine("DATA/ORA " & Format(oDocumento.DataIns, "dd-MM-yyyy HH.mm"))
            End If
            ' With more than one location, a "Tavoli:" heading is followed by one indented name
            ' per line. Otherwise each location prints as "Tavolo <name>"; with none, nothing is
            ' printed.
            If StampaOrdine_CustomKubeSeriale AndAlso UbicazioniInVendita.Count > 1 Then
                StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavoli") & ":")
                If StampaOrdine_CustomKubeSeriale Then
                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                        StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine("   " & oUbiInVend.Ubicazione.Nome)
                        If Not StampaOrdine_CustomKubeSeriale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Else
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            ElseIf StampaOrdine_CustomKubeSeriale Then
                For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                    StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavolo") & " " & oUbiInVend.Ubicazione.Nome)
                    If Not StampaOrdine_CustomKubeSeriale Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        Exit For
                    End If
                Next
            End If
            If StampaOrdine_CustomKubeSeriale AndAlso oRigaCoperto IsNot Nothing Then
                StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine(oRigaCoperto.Qta.ToString & " " & oRigaCoperto.Articolo.Descr)
                If Not StampaOrdine_CustomKubeSeriale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeSeriale Then
                ' Bold is turned off and the size changed before the line list, so lines print in
                ' a plain font under a bold header.
                StampaOrdine_CustomKubeSeriale = oPrinter.AvanzaLinea(2) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(1)
                If Not StampaOrdine_CustomKubeSeriale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            Dim StringaInLavorazione As String = ""
            If StampaOrdine_CustomKubeSeriale Then
                ' Starts at 0, so the first printed line always gets a group heading unless its
                ' IdGruppo is 0.
                Dim oGruppoStampato As Long = 0
                ' Each selected main line is expanded into the lines GetRigheGruppoNumRiga returns
                ' for its group and line number. This way sub-lines print under their main line,
                ' although only main lines are held in RigheDaStampare.
                For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare
                    For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                        ' A group heading is printed whenever IdGruppo differs from the previous
                        ' line. A group therefore appears once only when its lines are adjacent in
                        ' RigheDaStampare, which follows document order.
                        If oGruppoStampato <> oRigaDocumento.IdGruppo Then
                            oGruppoStampato = oRigaDocumento.IdGruppo
                            StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine("Gruppo " & oRigaDocumento.IdGruppo.ToString.Trim)
                        End If
                        StringaInLavorazione = ""
                        ' Sub-line layout: 8 spaces, then "+" for an Aggiunta variant of the main
                        ' article, "-" for any other variant type, or nothing if the article is
                        ' not among the main article's Varianti; then the quantity right-aligned
                        ' in 7. Example: an addition of quantity 2 in NR gives 8 spaces, "+", "
                        ' 2", two spaces and the description.
                        If oRigaDocumento.SubRiga > 0 Then
                            StringaInLavorazione = "".PadRight(8)
                            ' The variant sign is looked up in the main article's Varianti, keyed
                            ' by the sub-line article's IdArticolo as text; a sub-line article not
                            ' in that collection gets no sign.
                            If oRigaDocumento1.Articolo.Varianti.Contains(oRigaDocumento.Articolo.IdArticolo.ToString) Then
                                If CType(oRigaDocumento1.Articolo.Varianti(oRigaDocumento.Articolo.IdArticolo.ToString), ClassiArticolo.ClassiArticoli.clsVarianteArticolo).TipoVariante = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                    StringaInLavorazione &= "+"
                                Else
                                    StringaInLavorazione &= "-"
                                End If
                            End If
                            If oRigaDocumento.Articolo.Decimali > 0 Then
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(7)
                            Else
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "#0").Trim.PadLeft(7)
                            End If
                            StringaInLavorazione &= " " & oRigaDocumento.ScalaUdm.Sigla.Replace("NR", "") & " "
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        Else
                            StringaInLavorazione = ""
                            If oRigaDocumento.Articolo.Decimali > 0 Then
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(7)
                            Else
                                ' Example: a main line of 3 pieces in NR gives six spaces and "3",
                                ' then four spaces (one, two for NR, one), then the description.
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "###0").Trim.PadLeft(7)
                            End If
                            ' On sub-lines the unit NR is dropped. On main lines it becomes two
                            ' spaces, so descriptions line up with two-letter units.
                            StringaInLavorazione &= " " & oRigaDocumento.ScalaUdm.Sigla.Replace("NR", "  ") & " "
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        End If


                        ' Exit For leaves only the inner loop; the next selected main line is
                        ' still printed.
                        StampaOrdine_CustomKubeSeriale = oPrinter.PrintLine(StringaInLavorazione)
                        If Not StampaOrdine_CustomKubeSeriale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile portare a termine la stampa dell'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If


                        ' States change one line at a time after each print. A failure part way
                        ' leaves earlier lines advanced and later lines untouched.
                        If oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                            ' Each line is moved as soon as it prints, so the states follow the
                            ' printed part of the ticket line by line.
                            StampaOrdine_CustomKubeSeriale = oRigaDocumento.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                        ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                            StampaOrdine_CustomKubeSeriale = oRigaDocumento.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                        End If
                        If Not StampaOrdine_CustomKubeSeriale Then
                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile aggiornare la riga per metterla in produzione." & vbCrLf & oRigaDocumento.Qta.ToString & " " & oRigaDocumento.Articolo.Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If

                    Next
                Next
            End If
            If StampaOrdine_CustomKubeSeriale Then
                ' Ten feed lines, then a partial cut, end the ticket; a failed feed skips the cut
                ' and shows the printer's ErrorMessage.
                StampaOrdine_CustomKubeSeriale = oPrinter.AvanzaLinea(10)
                If Not StampaOrdine_CustomKubeSeriale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Else
                    StampaOrdine_CustomKubeSeriale = oPrinter.TaglioParziale
                    If Not StampaOrdine_CustomKubeSeriale Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If
                End If
            End If
            ' The port is closed whatever the result, once printing was reached; oPrinter is not
            ' Nothing on this path.
            If oPrinter.ComPort.IsOpen Then oPrinter.Close()
            oPrinter = Nothing
        End If
    End Function
    ''' <summary>
    ''' Ticket with a 33-column layout: 25 columns for text and the last 8 for amounts. States
    ''' change only when lConfermaOrdineSenzaStampare is True. On any failure the user may confirm
    ''' the order without printing, which applies the same state changes.
    ''' </summary>
    Private Function StampaOrdine_EpsonSerialeImpatto(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oItem As clsIdPrintRiga, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal NomeStampante As String, ByVal lPreConto As Boolean, ByVal lCambiaStatoRighe As Boolean) As Boolean
        StampaOrdine_EpsonSerialeImpatto = True
        ' Document id for the "ORDINE" heading, read once at the start.
        Dim oID As Long = oDocumento.IdDoc
        Dim lConfermaOrdineSenzaStampare As Boolean = False
        ' Same parsing rules as the other serial helper: Nothing when Parametri has no ";", which
        ' the check below reports.
        Dim oPrinter As Printers.clsEpsonImpattoCOM = InitStampanteOrdineEpsonImpatto(oItem.Printer.Parametri)

        ' Pre-scan over every line that will print, sub-lines included. It only decides
        ' lConfermaOrdineSenzaStampare and prints nothing.
        For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare
            For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                If oRigaDocumento.StatoAvanzamento IsNot Nothing AndAlso (oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine OrElse oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato) Then
                    ' This is True when at least one line to print is in 15 or 21, lCambiaStatoRighe
                    ' is True and nStatoRigaSeOrdinato is not 0. With the short constructor it stays False, so
                    ' this routine then never changes states, not even after the
                    ' confirm-without-printing prompt.
                    lConfermaOrdineSenzaStampare = lCambiaStatoRighe AndAlso nStatoRigaSeOrdinato <> 0
                End If
            Next
        Next

        StampaOrdine_EpsonSerialeImpatto = Not oPrinter Is Nothing
        If Not StampaOrdine_EpsonSerialeImpatto Then
            ClassiInterfaccia.BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If
        If StampaOrdine_EpsonSerialeImpatto Then
            StampaOrdine_EpsonSerialeImpatto = oPrinter.Open
            If Not StampaOrdine_EpsonSerialeImpatto Then
                ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If
        If StampaOrdine_EpsonSerialeImpatto Then
            If oPrinter.ControlloQuasiFineCarta Then
                StampaOrdine_EpsonSerialeImpatto = ClassiInterfaccia.BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If
        If StampaOrdine_EpsonSerialeImpatto Then
            StampaOrdine_EpsonSerialeImpatto = oPrinter.ErrorMessage.Trim = ""
            If Not StampaOrdine_EpsonSerialeImpatto Then
                ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If
        If Not StampaOrdine_EpsonSerialeImpatto AndAlso oPrinter IsNot Nothing AndAlso oPrinter.ComPort.IsOpen Then oPrinter.Close()
        If StampaOrdine_EpsonSerialeImpatto Then
            ' Ticket width in columns. Header lines are centred to it with the Long overload of
            ' PadCenter, and line text and amounts are laid out against it.
            Dim nLen As Long = 33
            ' Running sum of ImportoScontato for the printed lines, compared with the document
            ' total at the end to decide whether a partial total is shown.
            Dim TotAddizioni As Decimal = 0
            If StampaOrdine_EpsonSerialeImpatto Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(5)
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.FontBoldEnable
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(PadCenter(NomeStampante, nLen))
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                ' Example: document 57 gives "ORDINE  57", with two spaces, centred in 33 columns.
                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(PadCenter("ORDINE  " & oID.ToString, nLen))
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                ' The date line is centred here, unlike on the other serial ticket, and a failure
                ' on it shows no message of its own.
                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(PadCenter("DATA/ORA " & Format(oDocumento.DataIns, "dd-MM-yyyy HH.mm"), nLen))
            End If
            If StampaOrdine_EpsonSerialeImpatto AndAlso UbicazioniInVendita.Count > 1 Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavoli") & ":")
                If StampaOrdine_EpsonSerialeImpatto Then
                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                        StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine("   " & oUbiInVend.Ubicazione.Nome)
                        If Not StampaOrdine_EpsonSerialeImpatto Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Else
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            ElseIf StampaOrdine_EpsonSerialeImpatto Then
                For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                    StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavolo") & " " & oUbiInVend.Ubicazione.Nome)
                    If Not StampaOrdine_EpsonSerialeImpatto Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        Exit For
                    End If
                Next
            End If
            If StampaOrdine_EpsonSerialeImpatto AndAlso oRigaCoperto IsNot Nothing Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(oRigaCoperto.Qta.ToString & " " & oRigaCoperto.Articolo.Descr)
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(2) AndAlso oPrinter.FontBoldDisable
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            Dim StringaInLavorazione As String = ""
            If StampaOrdine_EpsonSerialeImpatto Then
                Dim oGruppoStampato As Long = 0
                For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare
                    For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                        If oGruppoStampato <> oRigaDocumento.IdGruppo Then
                            oGruppoStampato = oRigaDocumento.IdGruppo
                            ' Before each new group: one blank line, the centred group heading,
                            ' and, for groups after the first, the location names again.
                            StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(1)
                            StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(PadCenter("Gruppo " & oRigaDocumento.IdGruppo.ToString.Trim, nLen))
                            ' Group 1 relies on the locations printed in the header; later groups
                            ' repeat them, so each group section on the ticket shows its
                            ' locations.
                            If oRigaDocumento.IdGruppo > 1 Then
                                If UbicazioniInVendita.Count > 1 Then
                                    StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavoli") & ":")
                                    If StampaOrdine_EpsonSerialeImpatto Then
                                        For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                                            StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine("   " & oUbiInVend.Ubicazione.Nome)
                                            If Not StampaOrdine_EpsonSerialeImpatto Then
                                                ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    End If
                                Else
                                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                                        StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavolo") & " " & oUbiInVend.Ubicazione.Nome)
                                        If Not StampaOrdine_EpsonSerialeImpatto Then
                                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If

                        End If
                        ' A line in 21 is framed by "Eliminare:" above and an underline below.
                        If oRigaDocumento.StatoAvanzamento IsNot Nothing AndAlso oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                            StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine("Eliminare:")
                        End If
                        StringaInLavorazione = ""
                        If oRigaDocumento.SubRiga > 0 Then
                            StringaInLavorazione = ""
                            ' The quantity or price line appears only when the quantity is not 1
                            ' or the unit is not NR. A single piece shows just the description and
                            ' the amount.
                            If oRigaDocumento.Qta <> 1 Or oRigaDocumento.ScalaUdm.Sigla <> "NR" Then
                                If oRigaDocumento1.Articolo.Varianti.Contains(oRigaDocumento.Articolo.IdArticolo.ToString) Then
                                    If CType(oRigaDocumento1.Articolo.Varianti(oRigaDocumento.Articolo.IdArticolo.ToString), ClassiArticolo.ClassiArticoli.clsVarianteArticolo).TipoVariante = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                        ' The sign comes from the variant type, as on the other
                                        ' serial ticket, and appears only on the detail line; the
                                        ' description line below has no sign.
                                        StringaInLavorazione = " + "
                                    Else
                                        StringaInLavorazione = " - "
                                    End If
                                Else
                                    StringaInLavorazione = "   "
                                End If
                                If oRigaDocumento.ScalaUdm.Sigla <> "NR" Then
                                    ' For sub-lines with a unit other than NR, the unit price is
                                    ' shown only when the discounted amount is 0. For NR it is
                                    ' shown only when the amount is not 0.
                                    If oRigaDocumento.ImportoScontato = 0 Then
                                        StringaInLavorazione &= Format(oRigaDocumento.PrezzoLordo, "#,##0.00") & " EURO al " & oRigaDocumento.ScalaUdm.Sigla & " X " & oRigaDocumento.Qta.ToString
                                    Else
                                        StringaInLavorazione &= oRigaDocumento.Qta.ToString & " " & oRigaDocumento.ScalaUdm.Sigla
                                    End If
                                Else
                                    If oRigaDocumento.ImportoScontato = 0 Then
                                        StringaInLavorazione &= oRigaDocumento.Qta.ToString & " " & oRigaDocumento.ScalaUdm.Sigla
                                    Else
                                        StringaInLavorazione &= Format(oRigaDocumento.PrezzoLordo, "#,##0.00") & " EURO X " & oRigaDocumento.Qta.ToString
                                    End If
                                End If
                                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(StringaInLavorazione)
                            End If
                        Else
                            StringaInLavorazione = ""
                            If oRigaDocumento.Qta <> 1 Or oRigaDocumento.ScalaUdm.Sigla <> "NR" Then
                                If oRigaDocumento.ScalaUdm.Sigla <> "NR" Then
                                    StringaInLavorazione &= Format(oRigaDocumento.PrezzoLordo, "#,##0.00") & " EURO al " & oRigaDocumento.ScalaUdm.Sigla & " X " & oRigaDocumento.Qta.ToString
                                Else
                                    StringaInLavorazione &= Format(oRigaDocumento.PrezzoLordo, "#,##0.00") & " EURO X " & oRigaDocumento.Qta.ToString
                                End If
                                StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(StringaInLavorazione)
                            End If
                        End If


                        If StampaOrdine_EpsonSerialeImpatto Then
                            If oRigaDocumento.SubRiga > 0 Then
                                ' Sub-line descriptions are indented by three spaces; main-line
                                ' descriptions start in the first column.
                                StringaInLavorazione = "   " & oRigaDocumento.Articolo.Descr
                            Else
                                StringaInLavorazione = oRigaDocumento.Articolo.Descr
                            End If
                            ' Text longer than 25 characters is cut to 24 plus a space, and
                            ' shorter text is padded to 25; the amount then fills the last 8.
                            ' Example: a 30-character name keeps its first 24 characters, then a
                            ' space and "   12.50", 33 in all.
                            If StringaInLavorazione.Length > nLen - 8 Then
                                StringaInLavorazione = StringaInLavorazione.Substring(0, nLen - 9) & " "
                            ElseIf StringaInLavorazione.Length < nLen - 8 Then
                                StringaInLavorazione = StringaInLavorazione.PadRight(nLen - 8)
                            ElseIf StringaInLavorazione.Length = nLen Then
                                StringaInLavorazione = StringaInLavorazione.PadRight(nLen - 9) & " "
                            End If
                            ' The amount is formatted "#,##0.00" and padded on the left to 8, so
                            ' amounts up to 9,999.99 fill those 8 columns exactly; a wider amount
                            ' makes the line longer than 33.
                            StringaInLavorazione &= Format(oRigaDocumento.ImportoScontato, "#,##0.00").PadLeft(8)
                            StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine(StringaInLavorazione)
                            ' The sum covers every printed line, including sub-lines and lines in
                            ' 21.
                            TotAddizioni = TotAddizioni + oRigaDocumento.ImportoScontato
                        End If
                        If oRigaDocumento.StatoAvanzamento IsNot Nothing AndAlso oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                            ' The underline is 30 characters, three short of the ticket width.
                            StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine("______________________________")
                        End If

                        If Not StampaOrdine_EpsonSerialeImpatto Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile portare a termine la stampa dell'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                        ' States change only when the pre-scan set the flag; otherwise the lines
                        ' print and keep their states.
                        If lConfermaOrdineSenzaStampare Then
                            If oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                                StampaOrdine_EpsonSerialeImpatto = oRigaDocumento.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                            ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                StampaOrdine_EpsonSerialeImpatto = oRigaDocumento.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                            End If
                        End If
                        If Not StampaOrdine_EpsonSerialeImpatto Then
                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile aggiornare la riga per metterla in produzione." & vbCrLf & oRigaDocumento.Qta.ToString & " " & oRigaDocumento.Articolo.Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If

                    Next
                Next
            End If
            ' The partial total appears only when the lines on this ticket do not add up to the
            ' document total, that is, when the ticket covers part of the order. The document
            ' total below is printed in any case.
            If StampaOrdine_EpsonSerialeImpatto AndAlso TotAddizioni <> Documento.Documento.Importo Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(2)
                If StampaOrdine_EpsonSerialeImpatto Then
                    ' Example: a ticket with lines worth 12.00 on a 30.00 order prints TOTALE
                    ' PARZIALE 12.00 here and then TOTALE 30.00 below.
                    StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine("TOTALE PARZIALE".PadRight(nLen - 8) & Format(TotAddizioni, "#,##0.00").PadLeft(8))
                End If
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(2)
                If StampaOrdine_EpsonSerialeImpatto Then
                    StampaOrdine_EpsonSerialeImpatto = oPrinter.PrintLine("TOTALE".PadRight(nLen - 8) & Format(Documento.Documento.Importo, "#,##0.00").PadLeft(8))
                End If
                If StampaOrdine_EpsonSerialeImpatto Then
                    StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(2)
                End If
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_EpsonSerialeImpatto Then
                ' This ticket ends with TaglioTotale, where the other routines use TaglioParziale.
                StampaOrdine_EpsonSerialeImpatto = oPrinter.AvanzaLinea(10) AndAlso oPrinter.TaglioTotale()
                If Not StampaOrdine_EpsonSerialeImpatto Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If

            ' Offered only when some line was waiting in 15 or 21 and a target state is set.
            ' Answering Yes advances those lines without a ticket.
            If Not StampaOrdine_EpsonSerialeImpatto Then
                If lConfermaOrdineSenzaStampare Then
                    If ClassiInterfaccia.BoxMsgBox.Message("Confermare Ordine senza stampare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                        'necessario l'aggiornamento dello stato per togliere dalla coda delleriche da preparare
                        For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare
                            For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                                If oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                                    ' Only lines still in 15 or 21 move; lines already advanced
                                    ' while printing are no longer in those states and are left
                                    ' alone.
                                    StampaOrdine_EpsonSerialeImpatto = oRigaDocumento.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                                ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                    StampaOrdine_EpsonSerialeImpatto = oRigaDocumento.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                                End If
                            Next
                        Next
                    End If
                End If
            End If
            ' The port is closed whether the ticket printed, failed, or was confirmed without
            ' printing.
            If oPrinter.ComPort.IsOpen Then oPrinter.Close()
            oPrinter = Nothing
        End If
    End Function

    ''' <summary>
    ''' Trims the text and cuts it when longer than Len. Otherwise it adds spaces alternately at the
    ''' end and at the start, so an odd gap leaves the extra space at the end. Example: "AB" padded
    ''' to 5 becomes "AB ", then " AB ", then " AB  ". Calls with an Integer width, such as the
    ''' literal 42, bind to the Integer overload below, which gives the same result; calls passing
    ''' nLen As Long land here.
    ''' </summary>
    Private Function PadCenter(ByVal Text As String, ByVal Len As Long) As String
        PadCenter = ""
        PadCenter = Text.Trim
        If PadCenter.Length > Len Then
            ' Example: "ABCDEF" with Len 4 becomes "ABCD"; the cut keeps the start of the trimmed
            ' text.
            PadCenter = PadCenter.Substring(0, Len)
        Else
            Dim bCheck As Boolean = False
            While PadCenter.Length < Len
                If bCheck Then
                    PadCenter = " " & PadCenter
                Else
                    PadCenter = PadCenter & " "
                End If
                bCheck = Not bCheck
            End While
        End If
    End Function
    ''' <summary>
    ''' Builds the fiscal printer object for a printer of type StampanteFiscale and one of the
    ''' models listed. For any other type or model, oPrinterFiscale stays Nothing, which the caller
    ''' reports as an initialisation failure. Any printer object passed in is closed first.
    ''' </summary>
    Private Sub InitStampanteFISCALE_DaStandard(ByVal oStandardPrinter As clsPrinter, ByRef oPrinterFiscale As Printers.IPrinterFiscale)
        ' Parametri of the printer record, for example "COM=COM3;BAUDRATE=9600".
        Dim strParametri As String = oStandardPrinter.Parametri
        ' Any fiscal printer object passed in is closed and dropped. In this class the only caller
        ' passes a reference that is still Nothing.
        If oPrinterFiscale IsNot Nothing AndAlso oPrinterFiscale.IsOpen Then
            oPrinterFiscale.CloseComPort()
        End If
        oPrinterFiscale = Nothing
        ' Other printer types leave the reference Nothing, and StampaOrdine_PrinterFiscale then
        ' reports that it cannot initialise the printer.
        If oStandardPrinter.Tipo = TipoStampante.Fiscale Then
            Select Case oStandardPrinter.Modello
                Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA", "EPSON T90 F", "EPSON T90 F V.1", "DEMO FISCALE"
                    Dim nBaudRate As Integer = 9600
                    Dim nParityNumero As System.IO.Ports.Parity = System.IO.Ports.Parity.None
                    Dim nDataBits As Integer = 8
                    Dim nStopBits As System.IO.Ports.StopBits = IO.Ports.StopBits.One
                    ' Parametri is a list of NAME=VALUE entries separated by ";". The object is
                    ' created when the COM entry is read, so COM must come before BAUDRATE,
                    ' PARITY, DATABITS and STOPBITS; an entry read before it is skipped, as oPrinterFiscale is
                    ' still Nothing. A string without "=" is not parsed at all.
                    If strParametri.Contains("=") Then
                        Dim s() As String = strParametri.Split(CChar(";"))
                        Dim strTmpNomePropriet As String = ""
                        Dim strTmpValorePropriet As String = ""
                        Dim strTmp As String = ""
                        For Each strTmp In s
                            If strTmp.Contains("=") Then
                                ' Each entry is split on "="; the name is compared as written, so
                                ' "com=3" does not match "COM" and is ignored.
                                Dim sTmp() As String = strTmp.Split(CChar("="))
                                strTmpNomePropriet = sTmp(0)
                                ' Only the text between the first and second "=" is used as the
                                ' value.
                                strTmpValorePropriet = sTmp(1)
                                Select Case strTmpNomePropriet
                                    Case "COM"
                                        If oStandardPrinter.Modello = "CUSTOM KUBE F" Then
                                            ' The class created depends on the exact model string;
                                            ' each receives the connection and the printer id.
                                            oPrinterFiscale = New Printers.clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then
                                            oPrinterFiscale = New Printers.clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                                            oPrinterFiscale = New Printers.clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then
                                            oPrinterFiscale = New Printers.clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then
                                            oPrinterFiscale = New Printers.clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                                        ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then
                                            oPrinterFiscale = New Printers.clsPrinterFiscaleVideo(Connection, oStandardPrinter.IdPrint)
                                        End If
                                        ' "COM3", "com3" and "3" all give port 3. Anything not
                                        ' numeric once COM is removed falls back to port 1.
                                        If IsNumeric(strTmpValorePropriet.ToUpper.Replace("COM", "")) Then
                                            oPrinterFiscale.ComPort = CInt(strTmpValorePropriet.ToUpper.Replace("COM", ""))
                                        Else
                                            oPrinterFiscale.ComPort = 1
                                        End If
                                    Case "BAUDRATE"
                                        ' CInt throws on text it cannot convert, and this method
                                        ' has no handler, so the exception reaches the print
                                        ' routine's caller, whose Catch ends the remaining
                                        ' printing.
                                        nBaudRate = CInt(strTmpValorePropriet)
                                        If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.BaudRate = nBaudRate
                                    Case "PARITY"
                                        Select Case strTmpValorePropriet
                                            ' Both names and the numbers 0 to 4 are accepted;
                                            ' anything else means no parity.
                                            Case "None", "0"
                                                nParityNumero = IO.Ports.Parity.None
                                            Case "Odd", "1"
                                                nParityNumero = IO.Ports.Parity.Odd
                                            Case "Even", "2"
                                                nParityNumero = IO.Ports.Parity.Even
                                            Case "Mark", "3"
                                                nParityNumero = IO.Ports.Parity.Mark
                                            Case "Space", "4"
                                                nParityNumero = IO.Ports.Parity.Space
                                            Case Else
                                                nParityNumero = IO.Ports.Parity.None
                                        End Select
                                        If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.Parity = nParityNumero
                                    Case "DATABITS"
                                        If IsNumeric(strTmpValorePropriet) Then
                                            ' A DATABITS value that is not numeric falls back to 8
                                            ' data bits.
                                            nDataBits = CInt(strTmpValorePropriet)
                                        Else
                                            nDataBits = 8
                                        End If
                                        If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.DataBits = nDataBits
                                    Case "STOPBITS"
                                        Select Case strTmpValorePropriet
                                            ' Unrecognised text falls back to one stop bit, not to
                                            ' None.
                                            Case "None", "0"
                                                nStopBits = IO.Ports.StopBits.None
                                            Case "One", "1"
                                                nStopBits = IO.Ports.StopBits.One
                                            Case "Two", "2"
                                                nStopBits = IO.Ports.StopBits.Two
                                            Case "OnePointFive", "3"
                                                nStopBits = IO.Ports.StopBits.OnePointFive
                                            Case Else
                                                nStopBits = IO.Ports.StopBits.One
                                        End Select
                                        If Not oPrinterFiscale Is Nothing Then oPrinterFiscale.StopBit = nStopBits
                                End Select
                            End If
                        Next
                    End If
                    ' The defaults above (9600, no parity, 8 data bits, one stop bit) are applied
                    ' only here, when no COM entry was found. When COM was present, any setting
                    ' missing from Parametri is not set by this method.
                    If oPrinterFiscale Is Nothing Then
                        If oStandardPrinter.Modello = "CUSTOM KUBE F" Then
                            oPrinterFiscale = New Printers.clsCustomKubeFiscale(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F WIN7GREATER" Then
                            oPrinterFiscale = New Printers.clsCustomKubeFWin7greater(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "CUSTOM KUBE F ROMANIA" Then
                            oPrinterFiscale = New Printers.clsCustomKubeF_Romania(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "EPSON T90 F" Then
                            oPrinterFiscale = New Printers.clsEpsonTM90F(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "EPSON T90 F V.1" Then
                            oPrinterFiscale = New Printers.clsEpsonTM90Fv1(oConnection, oStandardPrinter.IdPrint)
                        ElseIf oStandardPrinter.Modello = "DEMO FISCALE" Then
                            oPrinterFiscale = New Printers.clsPrinterFiscaleVideo(Connection, oStandardPrinter.IdPrint)
                        End If
                        ' With no COM entry the port number is not set by this method; only the
                        ' four serial defaults are applied to the new object.
                        oPrinterFiscale.BaudRate = nBaudRate
                        oPrinterFiscale.Parity = nParityNumero
                        oPrinterFiscale.DataBits = nDataBits
                        oPrinterFiscale.StopBit = nStopBits
                    End If
                    ' Paper control stays on unless CONTROLLO_CARTA is exactly "DISABILITATO".
                    If oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "ABILITATO" Then
                        oPrinterFiscale.ControlloCarta = True
                    ElseIf oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
                        oPrinterFiscale.ControlloCarta = False
                    Else
                        oPrinterFiscale.ControlloCarta = True
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Prints the order as a non-fiscal document on a fiscal printer, 42 columns wide. The steps
    ''' are: build the printer, connect with retries, open the document, header, lines, optional
    ''' pre-bill total and payments, close the document and the port. Lines in 15 and 21 are
    ''' advanced as they print, on every printer that takes this path, copies included.
    ''' </summary>
    Private Function StampaOrdine_PrinterFiscale(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, _
                ByVal oItem As clsIdPrintRiga, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal NomeStampante As String, ByVal lPreConto As Boolean) As Boolean

        StampaOrdine_PrinterFiscale = True

        Dim oOperatore As clsOperatoreBox = Nothing
        Dim oPostazione As ClassiInterfaccia.ClientPC = Nothing

        ' Operator and workstation lines appear on the ticket only when the document has a
        ' positive id for them.
        If oDocumento.IdOperatore > 0 Then
            oOperatore = New clsOperatoreBox(oDocumento.IdOperatore, Connection)
        End If
        If oDocumento.IdPostazione > 0 Then
            oPostazione = New ClassiInterfaccia.ClientPC(Connection, oDocumento.IdPostazione)
        End If

        ' Progress form with six steps; its Value marks the stages of connection, check, printing
        ' and closing.
        Dim oProgress As New ClassiInterfaccia.frmProgressBar
        Dim oPrinter As Printers.IPrinterFiscale = Nothing

        ' Starts True; only CONTROLLO_CARTA = "DISABILITATO" turns paper control off, and only
        ' then can the printer be treated as switched off.
        Dim lControlloCarta As Boolean = True
        Dim lAbilitaStampanteSeSpenta As Boolean = True

        ' A fresh clsPrinter is read for the same id instead of using oItem.Printer, and oPrinter
        ' is passed by reference so the helper can fill it.
        InitStampanteFISCALE_DaStandard(New clsPrinter(oItem.Printer.IdPrint, Connection), oPrinter)

        ' When paper control is disabled and this client has STAMPANTE_SPENTA_<ClientID> = "VERO",
        ' the printer is treated as switched off: no connection is tried and the result stays
        ' True.
        Dim lSonoConnesso As Boolean = True
        If oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
            lControlloCarta = False
            If oClientPc.GetProprieta("STAMPANTE_SPENTA_" & oClientPc.ClientID.ToString, "") = "VERO" Then
                lAbilitaStampanteSeSpenta = False
            End If
        End If

        oProgress.InfoImage = My.Resources.connect_128
        oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Connessione...")
        oProgress.Value = 0
        oProgress.MaxValue = 6
        oProgress.Show()
        System.Windows.Forms.Application.DoEvents()
        StampaOrdine_PrinterFiscale = Not oPrinter Is Nothing
        If Not StampaOrdine_PrinterFiscale Then
            ClassiInterfaccia.BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        oProgress.Value = 1
        Dim rispostaConnessione As Boolean = True


        'Se devo simulare solamente prendendo lo stato disconnesso alla stampante
        If lAbilitaStampanteSeSpenta = False Then
            rispostaConnessione = False
            StampaOrdine_PrinterFiscale = True
            lSonoConnesso = False

        End If

        ' The connection loop runs only when a printer object exists and the printer is not marked
        ' as switched off.
        If StampaOrdine_PrinterFiscale And lSonoConnesso Then

            ' The loop runs until CheckStatus succeeds or the user declines a retry. With paper
            ' control disabled, declining offers to go on without the printer. Accepting stores
            ' STAMPANTE_SPENTA_<ClientID> = "VERO", so later prints from this client skip the
            ' printer without asking. This class never clears that flag.
            While rispostaConnessione

                ' IsOpen decides between opening the port first and checking the status of the
                ' port already open.
                If oPrinter.IsOpen() = False Then
                    Try
                        oPrinter.Open()
                        ' When the port was closed, a successful check does not end the loop; the
                        ' next pass finds the port open, checks again and ends there.
                        StampaOrdine_PrinterFiscale = oPrinter.CheckStatus(True)
                    Catch ex As Exception
                        StampaOrdine_PrinterFiscale = False
                    End Try

                Else
                    StampaOrdine_PrinterFiscale = oPrinter.CheckStatus(True)
                    If StampaOrdine_PrinterFiscale Then
                        rispostaConnessione = False
                    End If
                End If
                ' After a failed check the port is closed and reopened once before the user is
                ' asked.
                If StampaOrdine_PrinterFiscale = False Then
                    Try
                        ' The port is closed and reopened once; an exception here counts as a
                        ' failed attempt, and the status check below still runs.
                        oPrinter.CloseComPort()
                        oPrinter.Open()
                    Catch ex As Exception
                        StampaOrdine_PrinterFiscale = False
                    End Try
                    Try
                        StampaOrdine_PrinterFiscale = oPrinter.CheckStatus(True)
                        If StampaOrdine_PrinterFiscale Then
                            rispostaConnessione = False

                        End If
                    Catch ex As Exception
                        StampaOrdine_PrinterFiscale = False
                    End Try

                End If

                If StampaOrdine_PrinterFiscale = False Then
                    If lControlloCarta = False Then

                        rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante. Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        If rispostaConnessione Then
                            ' A retry reopens the port; the loop then runs the status check again
                            ' on the next pass.
                            StampaOrdine_PrinterFiscale = oPrinter.Open()
                        Else
                            If ClassiInterfaccia.BoxMsgBox.Message("Proseguire comunque senza stampante ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                oClientPc.SetProprieta("STAMPANTE_SPENTA_" & oClientPc.ClientID.ToString, "VERO")
                                rispostaConnessione = False
                                StampaOrdine_PrinterFiscale = True
                                lSonoConnesso = False

                            End If
                        End If


                    Else
                        ' With paper control on there is no go-on-without-printer choice.
                        ' Declining leaves the result False, and nothing is printed.
                        rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante. Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    End If

                End If


            End While

        End If
        oProgress.Value = 2
        oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Controllo stampante...")
        ' Progress jumps through 2 and 3, since the status check has already happened inside the
        ' connection loop.
        oProgress.Value = 3
        If StampaOrdine_PrinterFiscale Then
            oProgress.Value = 4
            oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Stampa...")
            System.Windows.Forms.Application.DoEvents()
            If StampaOrdine_PrinterFiscale And lSonoConnesso Then

                ' A failed DocNonFiscaleOPEN turns off every later step gated on lSonoConnesso,
                ' including the document close, without changing the return value.
                lSonoConnesso = oPrinter.DocNonFiscaleOPEN(Documento.Documento.IdDoc)
            End If


            If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                ' A blank line in the small font opens the body of the non-fiscal document.
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.Piccola)
                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("ORDINE") & " " & oDocumento.IdDoc.ToString.Trim, 42), Printers.IPrinterFiscale.TypeFont.Normale)
                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                ' Date and time use the short formats of the current culture, centred in 42
                ' columns.
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(oDocumento.DataIns.ToShortDateString & " " & oDocumento.DataIns.ToShortTimeString, 42), Printers.IPrinterFiscale.TypeFont.Piccola)
                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_PrinterFiscale Then
                If lSonoConnesso Then

                    If oOperatore IsNot Nothing Then
                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Operatore") & ": " & oOperatore.Descrizione, 42), Printers.IPrinterFiscale.TypeFont.Piccola)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
            End If
            If StampaOrdine_PrinterFiscale Then
                If lSonoConnesso Then

                    If oPostazione IsNot Nothing Then
                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Postazione") & ": " & oPostazione.Descr, 42), Printers.IPrinterFiscale.TypeFont.Piccola)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
            End If
            If StampaOrdine_PrinterFiscale AndAlso lSonoConnesso AndAlso oRigaCoperto IsNot Nothing Then
                ' The cover line prints description first and quantity second, centred, the
                ' reverse of the serial layouts.
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(oRigaCoperto.Articolo.Descr & " " & oRigaCoperto.Qta.ToString, 42), Printers.IPrinterFiscale.TypeFont.Piccola)
                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                ' Each location name prints centred on its own line, whatever the number of
                ' locations.
                If UbicazioniInVendita.Count > 1 Then
                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(oUbiInVend.Ubicazione.Nome, 42), Printers.IPrinterFiscale.TypeFont.Normale)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Else
                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(oUbiInVend.Ubicazione.Nome, 42), Printers.IPrinterFiscale.TypeFont.Normale)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                End If
            End If

            If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.Normale)
                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                ' "Prodotti Ordinati" heading, followed by a blank line in the normal font before
                ' the lines.
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Prodotti Ordinati"), 42), Printers.IPrinterFiscale.TypeFont.Piccola)
                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.Normale)

                If Not StampaOrdine_PrinterFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            ' Main lines in 21 are introduced by "Eliminare:". The first later main line not in 21
            ' prints an underline and "Aggiungere:" before it. The pre-bill total adds only main
            ' lines not in 21, so sub-line amounts are left out. Example: a main line of 10.00
            ' with a 1.00 sub-line, plus a main line in 21 of 5.00, give TOTALE 10.00.
            If StampaOrdine_PrinterFiscale Then
                Dim StringaInLavorazione As String = ""
                Dim oGruppoStampato As Long = 0
                Dim oTotAddizioniScontateRigheConfermate As Decimal = 0
                ' Starts False, as a Boolean declared without a value does in VB; it turns True at
                ' a main line in 21 and back to False at the next main line that is not.
                Dim lAddizioniDaEliminare As Boolean

                For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare

                    For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                        'STAMPA portate
                        If oRigaDocumento.SubRiga = 0 Then
                            If oRigaDocumento.StatoAvanzamento IsNot Nothing AndAlso oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                If lSonoConnesso Then StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, "Eliminare:", Printers.IPrinterFiscale.TypeFont.Piccola)
                                lAddizioniDaEliminare = True
                            Else
                                If lAddizioniDaEliminare AndAlso lSonoConnesso Then
                                    StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, "_".PadRight(42, CChar("_")), Printers.IPrinterFiscale.TypeFont.Piccola)
                                    StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, "Aggiungere:", Printers.IPrinterFiscale.TypeFont.Piccola)
                                    lAddizioniDaEliminare = False
                                End If

                                oTotAddizioniScontateRigheConfermate = oTotAddizioniScontateRigheConfermate + oRigaDocumento.ImportoScontato
                            End If
                        End If
                        ' oGruppoStampato starts at 0 and is updated for every printed line, main
                        ' or sub-line, so a heading appears each time the group changes.
                        If oGruppoStampato <> oRigaDocumento.IdGruppo Then
                            oGruppoStampato = oRigaDocumento.IdGruppo
                            ' A " Turno n" heading is printed whenever the group changes between
                            ' consecutive lines.
                            If lSonoConnesso Then StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " Turno " & oRigaDocumento.IdGruppo.ToString.Trim, Printers.IPrinterFiscale.TypeFont.Piccola)
                        End If
                        StringaInLavorazione = ""
                        If oRigaDocumento.SubRiga > 0 Then
                            ' Sub-lines: six spaces, the sign and the description, with no
                            ' quantity or unit.
                            StringaInLavorazione = "".PadRight(6)
                            ' Here the sign of a sub-line comes from its quantity, not from the
                            ' variant type as in the serial routines.
                            If oRigaDocumento.Qta > 0 Then
                                StringaInLavorazione &= "+ "
                            Else
                                StringaInLavorazione &= "- "
                            End If
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        Else
                            StringaInLavorazione = ""
                            ' NR units show only the quantity and a space; other units add the
                            ' unit code. The quantity is right-aligned in 5, with two decimals
                            ' only for articles that have decimals.
                            If oRigaDocumento.ScalaUdm.Sigla = "NR" Then
                                ' Example: 2 pieces of an article without decimals give "    2 "
                                ' before the description; 1.5 KG of an article with decimals gives
                                ' " 1.50 KG ".
                                If oRigaDocumento.Articolo.Decimali > 0 Then
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(5) & " "
                                Else
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "###0").Trim.PadLeft(5) & " "
                                End If
                            Else
                                If oRigaDocumento.Articolo.Decimali > 0 Then
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(5)
                                Else
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "###0").Trim.PadLeft(5)
                                End If
                                StringaInLavorazione &= " " & oRigaDocumento.ScalaUdm.Sigla.Replace("NR", "  ") & " "
                            End If
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        End If
                        ' A pre-bill prints each line with its discounted amount; an order ticket
                        ' prints the text only, in the normal font.
                        If lPreConto AndAlso lSonoConnesso Then
                            ' Each pre-bill line goes out with its ImportoScontato, and the
                            ' printer places the amount on the line.
                            StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA_VALORIZZATA(Documento.Documento.IdDoc, 0, StringaInLavorazione, oRigaDocumento.ImportoScontato, Printers.IPrinterFiscale.TypeFont.Piccola)
                        ElseIf lSonoConnesso Then
                            StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, StringaInLavorazione, Printers.IPrinterFiscale.TypeFont.Normale)
                        End If
                        ' Exit For leaves only the inner loop, so the next selected main line is
                        ' still attempted after a failure.
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription & vbCrLf & "Impossibile portare a termine la stampa dell'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If

                        ' States advance right after each print. When a print fails, the lines
                        ' before it have already been advanced.
                        If oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                            StampaOrdine_PrinterFiscale = oRigaDocumento.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                        ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                            StampaOrdine_PrinterFiscale = oRigaDocumento.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                        End If
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile aggiornare la riga per metterla in produzione." & vbCrLf & oRigaDocumento.Qta.ToString & " " & oRigaDocumento.Articolo.Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Next

                ' Pre-bill only: two blank lines, the TOTALE of the main lines not in 21, then
                ' each payment with its change.
                If lPreConto Then

                    If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.Normale)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.Normale)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterFiscale And lSonoConnesso Then

                        StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA_VALORIZZATA(Documento.Documento.IdDoc, 0, "TOTALE", oTotAddizioniScontateRigheConfermate, Printers.IPrinterFiscale.TypeFont.Normale)
                        If Not StampaOrdine_PrinterFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    ' Every payment prints its amount and a Resto line, even when Resto is 0.
                    If StampaOrdine_PrinterFiscale And lSonoConnesso AndAlso Not Documento.Documento.Scadenze Is Nothing Then
                        For Each oScadenza As ClassiArticolo.ClassiArticoli.clsScadenza In Documento.Documento.Scadenze
                            For Each oPagamento As ClassiArticolo.ClassiArticoli.clsPagamento In oScadenza.Pagamenti
                                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA_VALORIZZATA(Documento.Documento.IdDoc, 0, oPagamento.ModPag.Descr, oPagamento.ImportoPagato, Printers.IPrinterFiscale.TypeFont.Normale)
                                StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA_VALORIZZATA(Documento.Documento.IdDoc, 0, "Resto", oPagamento.Resto, Printers.IPrinterFiscale.TypeFont.Normale)
                            Next
                        Next
                    End If
                End If
            End If
            oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Chiusura comunicazione...")
            oProgress.Value = 5
            ' The closing blank line and DocNonFiscaleCLOSE run only while printing has succeeded
            ' and the document was opened.
            If StampaOrdine_PrinterFiscale AndAlso lSonoConnesso Then

                If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                    StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleRIGA(Documento.Documento.IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.Normale)
                    If Not StampaOrdine_PrinterFiscale Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If
                End If
                If StampaOrdine_PrinterFiscale And lSonoConnesso Then
                    StampaOrdine_PrinterFiscale = oPrinter.DocNonFiscaleCLOSE(Documento.Documento.IdDoc)
                    If Not StampaOrdine_PrinterFiscale Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If
                End If
            End If
            Try

                ' The port is closed when a connection was made or is still open.
                If lSonoConnesso Then
                    ' When connected, the return value becomes the result of closing the port,
                    ' replacing the result of the printing steps.
                    StampaOrdine_PrinterFiscale = oPrinter.CloseComPort
                ElseIf oPrinter IsNot Nothing AndAlso oPrinter.IsOpen Then
                    oPrinter.CloseComPort()
                End If
            Catch ex As Exception
            End Try
            oPrinter = Nothing
        Else
            Try
                ' Reached when initialisation or connection failed; the port is closed only if the
                ' object exists and is open.
                If oPrinter IsNot Nothing AndAlso oPrinter.IsOpen Then oPrinter.CloseComPort()
            Catch ex As Exception
            End Try
        End If
        oProgress.Value = 6
        oProgress.Close()
    End Function


    ''' <summary>
    ''' Prints an order ticket or a pre-bill on a network, text or screen printer, 42 columns wide.
    ''' lCambiaStatoRighe decides whether printed lines are advanced; StampaOrdine passes False for
    ''' the summary printer and for copies. Exceptions during printing are swallowed, and the
    ''' progress form is closed at the end in every case.
    ''' </summary>
    Private Function StampaOrdine_PrinterNonFiscale(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, _
                                                ByVal oItem As clsIdPrintRiga, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal NomeStampante As String, ByVal lPreConto As Boolean, _
                                                ByVal lCambiaStatoRighe As Boolean) As Boolean

        StampaOrdine_PrinterNonFiscale = True
        Dim oPrinter As Printers.IPrinterNonFiscale = Nothing
        ' The printer object is chosen from Tipo and Modello. An unlisted combination leaves it
        ' Nothing, and the routine then returns False without printing and without a message.
        Select Case oItem.Printer.Tipo
            Case TipoStampante.NonFiscaleRete
                Select Case oItem.Printer.Modello
                    Case "CUSTOM KUBE RETE"
                        oPrinter = InitStampanteOrdineCustomKubeEth(oItem.Printer.Parametri)
                    Case "DEMO NON FISCALE"
                        oPrinter = New Printers.clsPrinterNonFiscaleVideo
                End Select
            Case TipoStampante.NonFiscaleSeriale
                Select Case oItem.Printer.Modello
                    Case "CUSTOM KUBE"
                        oPrinter = InitStampanteOrdineCustomKube(oItem.Printer.Parametri)
                    Case "EPSON IMPATTO"
                        ' This model has its own routine, and the method returns straight away
                        ' with that routine's result, before the progress form is created.
                        StampaOrdine_PrinterNonFiscale = StampaOrdine_EpsonSerialeImpatto(Documento.Documento, oItem, oRigaCoperto, oItem.Printer.Nome, lPreConto, lCambiaStatoRighe)
                        Exit Function
                    Case "DEMO NON FISCALE"
                        oPrinter = New Printers.clsPrinterNonFiscaleVideo
                End Select
        End Select

        StampaOrdine_PrinterNonFiscale = Not oPrinter Is Nothing
        Dim oProgress As New ClassiInterfaccia.frmProgressBar
        oProgress.InfoImage = My.Resources.connect_128
        oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Connessione...")
        oProgress.Value = 0
        oProgress.MaxValue = 6
        oProgress.Show()
        System.Windows.Forms.Application.DoEvents()
        Dim tmpNomeStampante As String = NomeStampante

        If StampaOrdine_PrinterNonFiscale = True Then
            Try


                ' The printer name is appended before Translate is called, so the whole text is
                ' what gets translated.
                oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Connessione..." & vbCrLf & tmpNomeStampante)


                Dim strTxt As String = ""
                Dim oOperatore As clsOperatoreBox = Nothing
                Dim oPostazione As ClassiInterfaccia.ClientPC = Nothing
                Dim lSbloccatoCassetto As Boolean = False

                Dim nTotPezzi As Decimal = 0
                Dim nTotImp As Decimal = 0

                If oDocumento.IdOperatore > 0 Then
                    oOperatore = New clsOperatoreBox(oDocumento.IdOperatore, Connection)
                End If
                If oDocumento.IdPostazione > 0 Then
                    oPostazione = New ClassiInterfaccia.ClientPC(Connection, oDocumento.IdPostazione)
                End If

                'Ricavo il codice della comanda
                Dim _codiceEti As String = ""

                ' With no row or a NULL IDRANDOM the code stays empty, and the COMANDA heading and
                ' barcode are left out.
                strTxt = "select IDRANDOM from RANDOM_ORDINI where IDDOC = " & oDocumento.IdDoc.ToString
                Dim oRs1 As Priradex.Data.IRecordSet = Connection.ExecuteQuery(strTxt)
                If Not oRs1.EOF Then
                    If Not oRs1.Fields("idrandom").IsNull Then
                        _codiceEti = oRs1.Fields("idrandom").Value.ToString
                    End If
                End If
                oRs1.Close()

                Dim lControlloCarta As Boolean = True
                Dim lSonoConnesso As Boolean = True
                Dim lAbilitaStampanteSeSpenta As Boolean = True

                If _codiceEti.Trim <> "" Then

                    ' With NUMERO_ORDINE_GIORNALIERO_SU_COMANDA = "ABILITATO", a code longer than
                    ' 8 characters loses its first 8, and the barcode also holds the shortened
                    ' code. Example: "ABCDEFGH42" becomes "42".
                    If _codiceEti.Length > 8 Then
                        ' This setting is read from ProprietaGenerali, not from the client's own
                        ' properties like the other settings here.
                        If ClientPC.ProprietaGenerali.GetProprieta("NUMERO_ORDINE_GIORNALIERO_SU_COMANDA", "") = "ABILITATO" Then
                            _codiceEti = _codiceEti.Substring(8)
                        End If

                    End If
                End If

                'CONTROLLA LO STATO DELLA STAMPANTE ===============================
                If oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
                    lControlloCarta = False
                    If oClientPc.GetProprieta("STAMPANTE_SPENTA_" & oClientPc.ClientID.ToString, "") = "VERO" Then
                        lAbilitaStampanteSeSpenta = False
                    End If
                End If

                StampaOrdine_PrinterNonFiscale = Not oPrinter Is Nothing
                If Not StampaOrdine_PrinterNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & "Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
                oProgress.Value = 1

                Dim rispostaConnessione As Boolean = True

                'Se devo simulare solamente prendendo lo stato disconnesso alla stampante
                If lAbilitaStampanteSeSpenta = False Then
                    rispostaConnessione = False
                    StampaOrdine_PrinterNonFiscale = True
                    lSonoConnesso = False

                End If

                If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                    StampaOrdine_PrinterNonFiscale = oPrinter.Open() 'avvia la stampante su windows 7 senza i privileggi di amministratore
                    If StampaOrdine_PrinterNonFiscale = False Then
                        ' Retries Open until it succeeds or the user declines. Only with paper
                        ' control disabled can the user go on without the printer, which stores
                        ' STAMPANTE_SPENTA_<ClientID> = "VERO" for later prints from this client.
                        While rispostaConnessione = True And StampaOrdine_PrinterNonFiscale = False
                            If lControlloCarta = False Then

                                rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & "Impossibile comunicare con la stampante. Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                If rispostaConnessione Then
                                    StampaOrdine_PrinterNonFiscale = oPrinter.Open()
                                Else
                                    If ClassiInterfaccia.BoxMsgBox.Message("Proseguire comunque senza stampante ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        oClientPc.SetProprieta("STAMPANTE_SPENTA_" & oClientPc.ClientID.ToString, "VERO")
                                        rispostaConnessione = False
                                        StampaOrdine_PrinterNonFiscale = True
                                        lSonoConnesso = False

                                    End If
                                End If


                            Else
                                rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & "Impossibile comunicare con la stampante. Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                                If rispostaConnessione Then
                                    StampaOrdine_PrinterNonFiscale = oPrinter.Open()
                                End If

                            End If
                        End While
                    End If
                End If
                oProgress.Value = 2
                oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Controllo stampante...")

                If StampaOrdine_PrinterNonFiscale = True And lSonoConnesso Then
                    ' The status counts as good only when ControllaStatoStampante returns True and
                    ' ErrorMessage is empty.
                    StampaOrdine_PrinterNonFiscale = oPrinter.ControllaStatoStampante
                    If StampaOrdine_PrinterNonFiscale Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.ErrorMessage.Trim = ""
                    End If

                    ' Once connected, status errors get their own retry loop, and declining leaves
                    ' the result False so nothing is printed. The loop is skipped when the user
                    ' chose to go on without the printer.
                    If StampaOrdine_PrinterNonFiscale = False Then
                        While rispostaConnessione = True And StampaOrdine_PrinterNonFiscale = False

                            rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & " Riprovare ?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                            If rispostaConnessione Then
                                ' A retry counts as success on ControllaStatoStampante alone;
                                ' ErrorMessage is not tested again.
                                StampaOrdine_PrinterNonFiscale = oPrinter.ControllaStatoStampante
                            End If
                        End While

                    End If

                End If

                oProgress.Value = 3

                If StampaOrdine_PrinterNonFiscale = True Then
                    If lSonoConnesso Then

                        ' Answering No to the near-end-of-paper prompt stops the ticket.
                        If oPrinter.ControlloQuasiFineCarta Then
                            StampaOrdine_PrinterNonFiscale = ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & "Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        End If
                    End If

                End If
                '============================================================================================

                If StampaOrdine_PrinterNonFiscale Then

                    If lSonoConnesso Then

                        oPrinter.Sound()
                        oPrinter.Sound()

                    End If
                    'Il cassetto viene aperto al primo comando di stampa, il controllo è effettuato internamente
                    'per cui non c'è il rischio di aprire due volte il cassetto
                    If lSonoConnesso Then

                        oPrinter.AperturaCassetto()

                    End If
                    oProgress.Value = 4
                    oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Stampa...")
                    System.Windows.Forms.Application.DoEvents()

                    If lSonoConnesso Then

                        ' Settings are reset before the header, so fonts left by an earlier ticket
                        ' do not carry over.
                        oPrinter.ResetDefaultSettings()
                    End If

                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        ' Header preamble: a feed, the plain font, another feed, then bold before
                        ' the optional NON FISCALE banner.
                        StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(1)
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(1)
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(0)
                    End If


                    If lPreConto AndAlso lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("NON FISCALE"), 42))
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If

                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(2)
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        ' Several locations are joined with commas into centred lines of at most
                        ' 42 characters. The length test counts the comma, so a name starts a new
                        ' line when line, comma and name together would exceed 42. Example: "T1",
                        ' "T2" and "T3" give the single line "T1,T2,T3".
                        If UbicazioniInVendita.Count > 1 Then
                            Dim Tavoli As String = ""
                            If StampaOrdine_PrinterNonFiscale Then
                                For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                                    If Tavoli.Trim = "" Then
                                        Tavoli = oUbiInVend.Ubicazione.Nome
                                    Else
                                        If (Tavoli & oUbiInVend.Ubicazione.Nome).Length + 1 > 42 Then
                                            StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(Tavoli, 42))
                                            If Not StampaOrdine_PrinterNonFiscale Then
                                                ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                                Exit For
                                            End If
                                            ' The name that did not fit on the current line starts
                                            ' the next one.
                                            Tavoli = oUbiInVend.Ubicazione.Nome
                                        Else
                                            Tavoli = Tavoli & "," & oUbiInVend.Ubicazione.Nome
                                        End If
                                    End If
                                Next
                                ' Whatever is left after the loop is printed as the last location
                                ' line.
                                If Tavoli.Trim <> "" Then
                                    StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(Tavoli, 42))
                                    If Not StampaOrdine_PrinterNonFiscale Then
                                        ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            End If

                        Else
                            For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(oUbiInVend.Ubicazione.Nome, 42))
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    Exit For
                                End If
                            Next
                        End If
                    End If


                    'se c è la comanda stampo il suo numero nella stampante di rete
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso And _codiceEti.Trim <> "" Then
                        ' The COMANDA heading and the barcode print only when a code was found.
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.PrintLine(PadCenter("COMANDA " & _codiceEti, 42))
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If

                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso And _codiceEti.Trim <> "" Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                        oPrinter.PrintLine(" ") 'alcune stampanti richiedono una riga vuota prima del codice a barre

                        StampaOrdine_PrinterNonFiscale = oPrinter.BarCode(_codiceEti)
                        ' The blank lines around the barcode are sent without checking their
                        ' result; only BarCode's result decides the message.
                        oPrinter.PrintLine(" ")

                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If

                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("ORDINE") & " " & oDocumento.IdDoc.ToString, 42))
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(oDocumento.DataIns.ToShortDateString & " " & oDocumento.DataIns.ToShortTimeString, 42))
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If

                    If StampaOrdine_PrinterNonFiscale Then
                        If lSonoConnesso Then

                            If oOperatore IsNot Nothing Then
                                ' The operator is labelled "Cameriere" here, where the fiscal
                                ' ticket uses "Operatore".
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Cameriere") & ": " & oOperatore.Descrizione, 42))
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                End If
                            End If
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale Then
                        If lSonoConnesso Then

                            If oPostazione IsNot Nothing Then
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Postazione") & ": " & oPostazione.Descr, 42))
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                End If
                            End If
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
                    End If
                    If StampaOrdine_PrinterNonFiscale AndAlso lSonoConnesso AndAlso oRigaCoperto IsNot Nothing Then
                        ' The cover prints as description then quantity, centred, as on the fiscal
                        ' ticket.
                        StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(oRigaCoperto.Articolo.Descr & " " & oRigaCoperto.Qta.ToString, 42))
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If


                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                    End If

                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        ' FontNegativeDisable is part of this reset, so the line list starts in
                        ' the plain font.
                        StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(1) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0) AndAlso oPrinter.FontNegativeDisable
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If


                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Prodotti Ordinati"), 42))
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(1) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale Then
                        Dim StringaInLavorazione As String = ""
                        Dim oGruppoStampato As Long = 0
                        Dim lAddizioniDaEliminare As Boolean = False
                        ' The loop below works on the descriptors returned by
                        ' GetRigheDescrizioniOrdineOttimizzato for this printer's lines, not on
                        ' the document lines themselves. Each descriptor carries its document
                        ' lines in RigheDocumento.
                        Dim oColPortatePerTipoStampa As Collection = ClassiArticolo.ClassiArticoli.clsDocumento.GetRigheDescrizioniOrdineOttimizzato(Documento.Documento.Righe, oItem.RigheDaStampare)
                        ' Promotion state of the last main row. A change in any of the three
                        ' values closes the previous block and may open a new one.
                        Dim oIdPromo As Long = 0
                        Dim oContatorePromo As Long = 0
                        Dim oDescrPromoRiga As String = ""
                        For Each oRigaOdinata As ClassiArticolo.ClassiArticoli.clsSingleRigaDescriptorOrdineOttimizzato In oColPortatePerTipoStampa
                            ' A promotion block closes with a "Fine" banner when the promotion id,
                            ' counter or description changes from one row to the next; the last
                            ' open block is closed after the loop. Start banners are padded on the
                            ' right with "*" and end banners on the left, each to 42 characters.
                            If oDescrPromoRiga.Trim <> "" AndAlso lSonoConnesso Then
                                ' Example: rows in promotion "Menu" followed by a row with no
                                ' promotion print " Fine Menu " padded on the left with 31 "*" to
                                ' 42 before that row.
                                If oIdPromo <> oRigaOdinata.IdPromo OrElse oContatorePromo <> oRigaOdinata.ContatorePromo OrElse oRigaOdinata.DescPromoRiga <> oDescrPromoRiga Then
                                    'Chiudo promozione precedente
                                    StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeDisable
                                    StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine((" Fine " & oDescrPromoRiga & " ").PadLeft(42, CChar("*")))
                                End If
                            End If

                            If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then

                                StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                            End If

                            If Not oRigaOdinata.IsVariante Then
                                ' A row in 21 also sets lSbloccatoCassetto, which makes the end of
                                ' the ticket open the drawer a second time.
                                If oRigaOdinata.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then

                                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
                                    End If

                                    If lSonoConnesso Then StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine("Eliminare:")
                                    lAddizioniDaEliminare = True
                                    lSbloccatoCassetto = True
                                Else
                                    If lAddizioniDaEliminare Then
                                        If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then

                                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
                                        End If

                                        If lSonoConnesso Then oPrinter.PrintLine("_".PadRight(42, CChar("_")))
                                        If lSonoConnesso Then oPrinter.PrintLine("Aggiungere:")
                                        lAddizioniDaEliminare = False
                                    End If
                                    ' Totals: main rows not in 21 add both amount and pieces,
                                    ' variant rows add the amount only whatever their state, and
                                    ' rows in 21 add nothing.
                                    nTotImp = nTotImp + oRigaOdinata.Importo
                                    nTotPezzi = nTotPezzi + oRigaOdinata.Qta
                                End If
                            Else
                                nTotImp = nTotImp + oRigaOdinata.Importo
                            End If

                            If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then

                                StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                            End If

                            Dim lStampaPortata As Boolean = True
                            ' With InviaSoloNumeroPortata, only one "PREPARARE Portata n" line is
                            ' printed per group and no row detail; the state changes below still
                            ' apply to every row.
                            If oItem.InviaSoloNumeroPortata Then
                                lStampaPortata = False
                                If oGruppoStampato <> oRigaOdinata.IdGruppo Then
                                    oGruppoStampato = oRigaOdinata.IdGruppo
                                    ' Example: rows of groups 1, 1 and 2 print "PREPARARE Portata
                                    ' 1" and "PREPARARE Portata 2" and nothing else.
                                    If lSonoConnesso Then StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter("PREPARARE Portata " & oRigaOdinata.IdGruppo.ToString.Trim, 42))
                                End If
                            Else
                                If oGruppoStampato <> oRigaOdinata.IdGruppo Then
                                    oGruppoStampato = oRigaOdinata.IdGruppo
                                    If lPreConto Then
                                        ' Example: group 2 gives "Portata 2" padded on the left
                                        ' with 33 "-" to 42 characters.
                                        If lSonoConnesso Then StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("Portata " & oRigaOdinata.IdGruppo.ToString.Trim).PadLeft(42, CChar("-")))
                                    Else
                                        ' On an order ticket the group heading reads "AGGIUNTA su
                                        ' Portata" when VerificaSeEvidenziareAggiuntaSuPortata
                                        ' returns True for the group.
                                        If VerificaSeEvidenziareAggiuntaSuPortata(oDocumento, oGruppoStampato, oRigaCoperto) Then
                                            If lSonoConnesso Then StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("AGGIUNTA su Portata " & oRigaOdinata.IdGruppo.ToString.Trim).PadLeft(42, CChar("-")))
                                        Else
                                            If lSonoConnesso Then StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("Portata " & oRigaOdinata.IdGruppo.ToString.Trim).PadLeft(42, CChar("-")))
                                        End If
                                    End If
                                End If
                            End If
                            StringaInLavorazione = ""
                            If oRigaOdinata.IsVariante Then
                                StringaInLavorazione = "".PadRight(6)
                                If oRigaOdinata.Qta > 0 Then
                                    StringaInLavorazione &= "+ "
                                    ' A variant's quantity is shown only when it is above 1, and
                                    ' "-" variants never show it.
                                    If oRigaOdinata.Qta > 1 Then
                                        ' Example: a variant of 2 pieces without decimals gives
                                        ' six spaces, "+ ", "    2 " and the description.
                                        If oRigaOdinata.ScalaUdm.Sigla = "NR" Then
                                            If oRigaOdinata.Articolo.Decimali > 0 Then
                                                StringaInLavorazione &= Format(oRigaOdinata.Qta, "##0.00").Trim.PadLeft(5) & " "
                                            Else
                                                StringaInLavorazione &= Format(oRigaOdinata.Qta, "###0").Trim.PadLeft(5) & " "
                                            End If
                                        Else
                                            If oRigaOdinata.Articolo.Decimali > 0 Then
                                                StringaInLavorazione &= Format(oRigaOdinata.Qta, "##0.00").Trim.PadLeft(5)
                                            Else
                                                StringaInLavorazione &= Format(oRigaOdinata.Qta, "###0").Trim.PadLeft(5)
                                            End If
                                            StringaInLavorazione &= " " & oRigaOdinata.ScalaUdm.Sigla.Replace("NR", "  ") & " "
                                        End If
                                    End If
                                Else
                                    StringaInLavorazione &= "- "
                                End If
                                StringaInLavorazione &= oRigaOdinata.Articolo.Descr
                            Else
                                ' The promotion state is tracked on main rows only; a start banner
                                ' prints when a main row begins a new non-empty promotion.
                                If oIdPromo <> oRigaOdinata.IdPromo OrElse oContatorePromo <> oRigaOdinata.ContatorePromo OrElse oDescrPromoRiga <> oRigaOdinata.DescPromoRiga Then
                                    oIdPromo = oRigaOdinata.IdPromo
                                    oContatorePromo = oRigaOdinata.ContatorePromo
                                    oDescrPromoRiga = oRigaOdinata.DescPromoRiga
                                    'nome promozione
                                    If oDescrPromoRiga.Trim <> "" Then
                                        If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then

                                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeDisable
                                        End If

                                        ' Example: " Inizio Menu " is 13 characters and gets 29
                                        ' "*" after it to reach 42.
                                        If lSonoConnesso Then StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine((" Inizio " & oDescrPromoRiga & " ").PadRight(42, CChar("*")))
                                    End If
                                End If

                                StringaInLavorazione = ""
                                If oRigaOdinata.ScalaUdm.Sigla = "NR" Then
                                    If oRigaOdinata.Articolo.Decimali > 0 Then
                                        StringaInLavorazione &= Format(oRigaOdinata.Qta, "##0.00").Trim.PadLeft(5) & " "
                                    Else
                                        StringaInLavorazione &= Format(oRigaOdinata.Qta, "###0").Trim.PadLeft(5) & " "
                                    End If
                                Else
                                    If oRigaOdinata.Articolo.Decimali > 0 Then
                                        StringaInLavorazione &= Format(oRigaOdinata.Qta, "##0.00").Trim.PadLeft(5)
                                    Else
                                        StringaInLavorazione &= Format(oRigaOdinata.Qta, "###0").Trim.PadLeft(5)
                                    End If
                                    StringaInLavorazione &= " " & oRigaOdinata.ScalaUdm.Sigla.Replace("NR", "  ") & " "
                                End If
                                StringaInLavorazione &= oRigaOdinata.Articolo.Descr
                            End If
                            If lPreConto Then
                                ' Pre-bill rows: text cut or padded to 31 characters, a space,
                                ' then the amount right-aligned in 10, 42 in all. Example: "    2
                                ' Pizza" is padded to 31, followed by a space and "     16.00".
                                If StringaInLavorazione.Length > 31 Then
                                    StringaInLavorazione = StringaInLavorazione.Substring(0, 31) & " "
                                Else
                                    StringaInLavorazione = StringaInLavorazione.PadRight(31) & " "
                                End If
                                ' The amount shown is the descriptor's Importo, right-aligned in
                                ' 10.
                                StringaInLavorazione &= oRigaOdinata.Importo.ToString("#,##0.00").Trim.PadLeft(10)
                            End If
                            If lStampaPortata Then
                                If lSonoConnesso Then

                                    If lPreConto Then
                                        If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0) AndAlso oPrinter.FontReverseDisable
                                        End If
                                    ElseIf StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                                        ' On order tickets, variant rows print in negative. The
                                        ' FontNegativeDisable after the print resets it for every
                                        ' row.
                                        If oRigaOdinata.IsVariante Then
                                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeEnable
                                        Else
                                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeDisable
                                        End If
                                    End If

                                    StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(StringaInLavorazione)
                                End If
                            End If
                            If lSonoConnesso Then oPrinter.FontNegativeDisable()
                            If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then

                                StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                            End If

                            ' A failed print ends the row loop before this row's states are
                            ' changed, so rows from here on keep their states.
                            If Not StampaOrdine_PrinterNonFiscale Then
                                ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage & vbCrLf & "Impossibile portare a termine la stampa dell'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                Exit For
                            End If
                            ' State changes are made per descriptor and applied to every document
                            ' line it stands for. A row in 15 moves to nStatoRigaSeOrdinato, and a
                            ' row in 21 is set to 21 again. A row in 14 keeps its state and gets a
                            ' print status through SetStatoStampaRigaOrdine instead.
                            If lCambiaStatoRighe Then
                                If oRigaOdinata.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                                    For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigaOdinata.RigheDocumento
                                        StampaOrdine_PrinterNonFiscale = oRiga.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                                    Next
                                ElseIf oRigaOdinata.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                    For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigaOdinata.RigheDocumento
                                        StampaOrdine_PrinterNonFiscale = oRiga.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                                    Next
                                ElseIf oRigaOdinata.IdStatoAvanzamento = DefStatiAvanzamentoRigaOrdine.InSospeso Then
                                    For Each oRigaSpecifica As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oRigaOdinata.RigheDocumento
                                        StampaOrdine_PrinterNonFiscale = ClassiArticolo.ClassiArticoli.clsStatoStampaRigaOrdine.SetStatoStampaRigaOrdine(oRigaSpecifica.IdVend, oRigaSpecifica.Connection, 1)
                                    Next
                                End If
                                ' A failed update stops the row loop; rows after it keep their
                                ' states.
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & "Impossibile aggiornare la riga per metterla in produzione." & vbCrLf & oRigaOdinata.Qta.ToString & " " & oRigaOdinata.Articolo.Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    Exit For
                                End If
                            End If

                        Next
                        If oDescrPromoRiga.Trim <> "" AndAlso lSonoConnesso Then
                            'Chiudo promozione precedente
                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeDisable
                            StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine((" Fine " & oDescrPromoRiga & " ").PadLeft(42, CChar("*")))
                        End If
                        If StampaOrdine_PrinterNonFiscale Then
                            If lSonoConnesso Then

                                StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(2)
                            End If
                        End If
                        If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
                        End If
                        ' ValSconto takes precedence; PercSconto is used only when there is no
                        ' value discount.
                        If lPreConto AndAlso lSonoConnesso Then
                            If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                                Dim StringaTotPezzi As String = "Tot.Pz. " & nTotPezzi.ToString.Trim
                                ' Example: with "Tot.Pz. 3" (9 characters) the "IMPORTO" part is
                                ' padded on the left to 33, so the line is 42 wide.
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(StringaTotPezzi & ("IMPORTO " & nTotImp.ToString("#,##0.00").Trim.PadLeft(10)).PadLeft(42 - StringaTotPezzi.Length))
                            End If
                            If Documento.Documento.ValSconto > 0 Then
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("SCONTO -" & Documento.Documento.ValSconto.ToString("#,##0.00").Trim.PadLeft(10)).PadLeft(42))
                                ' Example: nTotImp 40.00 with ValSconto 5.00 prints SCONTO -5.00
                                ' and TOTALE 35.00, each right-aligned to 42.
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("TOTALE " & (nTotImp - Documento.Documento.ValSconto).ToString("#,##0.00").Trim.PadLeft(10)).PadLeft(42))
                            ElseIf Documento.Documento.PercSconto > 0 Then

                                ' Example: PercSconto 10 prints "SCONTO" and "10.00%" padded to
                                ' 10, right-aligned to 42.
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("SCONTO " & (Documento.Documento.PercSconto.ToString("#,##0.00") & "%").Trim.PadLeft(10)).PadLeft(42))
                                Dim nDecimaliArrotondamento As Integer = 2
                                If Documento.Documento.Valuta IsNot Nothing Then
                                    ' Arrotondamento is converted to Int32 and used as the number
                                    ' of decimals for rounding the percentage discount.
                                    nDecimaliArrotondamento = Convert.ToInt32(Documento.Documento.Valuta.Arrotondamento)
                                End If
                                ' Math.Round rounds halves to even by default. Example: nTotImp
                                ' 33.25 with PercSconto 10 gives 3.325, which rounds to 3.32 and
                                ' prints TOTALE 29.93. The number of decimals comes from
                                ' Valuta.Arrotondamento, or 2 when the document has no currency.
                                Dim _daSommare As Decimal = Math.Round(((nTotImp / 100) * Documento.Documento.PercSconto), nDecimaliArrotondamento)
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("TOTALE " & (nTotImp - _daSommare).ToString("#,##0.00").Trim.PadLeft(10)).PadLeft(42))

                            End If

                            If Not Documento.Documento.Scadenze Is Nothing Then

                                ' Resto is summed over the payments with a positive change and
                                ' printed once.
                                Dim lResto As Decimal = 0

                                For Each oScadenza As ClassiArticolo.ClassiArticoli.clsScadenza In Documento.Documento.Scadenze
                                    For Each oPagamento As ClassiArticolo.ClassiArticoli.clsPagamento In oScadenza.Pagamenti
                                        ' Each payment prints its method and amount, right-aligned
                                        ' to 42; its change is counted only when that print
                                        ' succeeded.
                                        StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("pagamento " & oPagamento.ModPag.Descr & " " & oPagamento.ImportoPagato.ToString("#,##0.00").PadLeft(10)).PadLeft(42))
                                        If StampaOrdine_PrinterNonFiscale AndAlso oPagamento.Resto > 0 Then
                                            lResto = lResto + oPagamento.Resto
                                        End If
                                    Next
                                Next
                                If StampaOrdine_PrinterNonFiscale AndAlso lResto > 0 Then
                                    ' Example: two payments with change 0.50 and 1.00 print a
                                    ' single "Resto 1.50" line.
                                    StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(("Resto " & lResto.ToString("#,##0.00").PadLeft(10)).PadLeft(42))
                                End If
                            End If
                        ElseIf StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                            ' An order ticket shows only the piece count, with no amounts.
                            StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine("Tot.Pz. " & nTotPezzi.ToString.Trim)
                        End If
                    End If
                    ' Order-ticket footer: plain font, one feed, then the printer name centred.
                    If StampaOrdine_PrinterNonFiscale AndAlso lSonoConnesso AndAlso lPreConto = False Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        ElseIf StampaOrdine_PrinterNonFiscale Then
                            StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(1)
                            If Not StampaOrdine_PrinterNonFiscale Then
                                ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            ElseIf StampaOrdine_PrinterNonFiscale Then


                                ' Order tickets end with the name of the printer they were printed
                                ' on.
                                StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine(PadCenter(oItem.Printer.Nome, 42))
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                End If
                            End If
                        End If
                    End If
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        ' Pre-bill footer: plain font, a feed, then a two-line note about
                        ' collecting the fiscal receipt at the till.
                        If lPreConto Then
                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                            If Not StampaOrdine_PrinterNonFiscale Then
                                ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            ElseIf StampaOrdine_PrinterNonFiscale Then
                                StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(1)
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                ElseIf StampaOrdine_PrinterNonFiscale Then
                                    StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine("   RITIRARE LA RICEVUTA FISCALE ALLA")
                                    StampaOrdine_PrinterNonFiscale = oPrinter.PrintLine("     CASSA AL MOMENTO DEL PAGAMENTO")
                                    If Not StampaOrdine_PrinterNonFiscale Then
                                        ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                    End If
                                End If
                            End If
                        End If
                    End If

                    oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Chiusura comunicazione...")
                    oProgress.Value = 5
                    ' Final feed, partial cut and drawer opening; the drawer opens a second time
                    ' when a row in 21 was printed.
                    If StampaOrdine_PrinterNonFiscale And lSonoConnesso Then
                        StampaOrdine_PrinterNonFiscale = oPrinter.AvanzaLinea(10)
                        If Not StampaOrdine_PrinterNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        Else

                            StampaOrdine_PrinterNonFiscale = oPrinter.TaglioParziale

                            If Not StampaOrdine_PrinterNonFiscale Then
                                ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            End If
                            If StampaOrdine_PrinterNonFiscale Then
                                ' The drawer is opened at the end of every printed ticket, in
                                ' addition to the call before the header.
                                StampaOrdine_PrinterNonFiscale = oPrinter.AperturaCassetto
                                If lSbloccatoCassetto Then
                                    StampaOrdine_PrinterNonFiscale = oPrinter.AperturaCassetto
                                End If
                                If Not StampaOrdine_PrinterNonFiscale Then
                                    ClassiInterfaccia.BoxMsgBox.Message(oItem.Printer.Nome & vbCrLf & oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                End If
                            End If

                        End If
                    End If
                    ' Fonts are reset before the close, so the printer is left in the normal font.
                    Try
                        If lSonoConnesso Then
                            StampaOrdine_PrinterNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                        End If

                        If lSonoConnesso Then
                            oPrinter.Close()
                        End If


                    Catch ex As Exception
                    End Try
                    ' Cleared so the close after the Try is skipped on the normal path; that close
                    ' still runs when an exception left oPrinter set.
                    oPrinter = Nothing
                End If
                oProgress.Value = 6
                oProgress.Close()
            Catch ex As Exception
            End Try
        End If
        If oPrinter IsNot Nothing Then
            Try
                oPrinter.Close()
            Catch ex As Exception
            End Try
        End If
        ' The progress form is closed again and then disposed; on the normal path the first Close
        ' already ran inside the Try.
        oProgress.Close()
        oProgress.Dispose()
    End Function


#Region "Verifica su aggiunta su portata"
    ''' <summary>
    ''' Returns True only when group nIdGruppo has at least one line, other than the cover, in state
    ''' 14 or 15, and at least one in 16, 18, 20, 21, 22, 24 or 26. Lines without a state are
    ''' ignored. Example: a group with one line in 15 and one in 20 gives True; a group whose lines
    ''' are all in 15 gives False.
    ''' </summary>
    Private Function VerificaSeEvidenziareAggiuntaSuPortata(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal nIdGruppo As Long, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento) As Boolean
        ' lRet records a line in 14 or 15, lRetAggiuntaSuPortata a line in one of the later
        ' states; the result needs both.
        Dim lRet As Boolean = False
        Dim lRetAggiuntaSuPortata As Boolean = False
        For Each oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oDocumento.Righe
            ' Every line of the group is examined, sub-lines included, as long as it has a state.
            If oRiga.IdGruppo = nIdGruppo AndAlso Not oRiga.StatoAvanzamento Is Nothing Then

                Dim lNonVerificare As Boolean = True
                If oRigaCoperto IsNot Nothing Then
                    ' lNonVerificare is True for every line except the cover line, and only those
                    ' lines are examined.
                    lNonVerificare = oRiga.KeyRiga <> oRigaCoperto.KeyRiga
                Else
                    lNonVerificare = True
                End If

                If lNonVerificare Then
                    If oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine OrElse oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InSospeso Then
                        ' "Solo se prima non è stato inviato non lo segnalo..perchè lo invio quì 
                        lRet = True
                    ElseIf oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Consegnato OrElse _
                        oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato OrElse _
                        oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Fatturato OrElse _
                    oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InFatturazione OrElse oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InProduzione OrElse _
                    oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Pronto OrElse oRiga.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.NonFatturato Then
                        lRetAggiuntaSuPortata = True
                    End If
                End If
            End If
        Next
        If lRet Then
            Return lRetAggiuntaSuPortata
        End If
        Return False
    End Function
#End Region

    ''' <summary>
    ''' Network ticket with the same connection rules as StampaOrdine_PrinterNonFiscale, working on
    ''' document lines instead of descriptors. lAbilitaStampanteSeSpenta acts as the connected flag
    ''' here: when False, the connection and most printer steps are skipped while the result stays
    ''' True.
    ''' </summary>
    Private Function StampaOrdine_CustomKubeRete(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oItem As clsIdPrintRiga, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal NomeStampante As String, ByVal lPreConto As Boolean) As Boolean
        StampaOrdine_CustomKubeRete = True

        Dim oOperatore As clsOperatoreBox = Nothing
        Dim oPostazione As ClassiInterfaccia.ClientPC = Nothing
        Dim lSbloccatoCassetto As Boolean = False

        Dim nTotPezzi As Decimal = 0
        Dim nTotImp As Decimal = 0

        If oDocumento.IdOperatore > 0 Then
            oOperatore = New clsOperatoreBox(oDocumento.IdOperatore, Connection)
        End If
        If oDocumento.IdPostazione > 0 Then
            oPostazione = New ClassiInterfaccia.ClientPC(Connection, oDocumento.IdPostazione)
        End If

        Dim oProgress As New ClassiInterfaccia.frmProgressBar

        ' The network printer is built from IP=host:port in Parametri; the result is Nothing only
        ' when building it throws.
        Dim oPrinter As Printers.clsCustomKubeEth = InitStampanteOrdineCustomKubeEth(oItem.Printer.Parametri)

        Dim lControlloCarta As Boolean = True
        Dim lAbilitaStampanteSeSpenta As Boolean = True

        If oClientPc.GetProprieta("CONTROLLO_CARTA", "") = "DISABILITATO" Then
            lControlloCarta = False
            If oClientPc.GetProprieta("STAMPANTE_SPENTA_" & oClientPc.ClientID.ToString, "") = "VERO" Then
                lAbilitaStampanteSeSpenta = False
            End If
        End If

        oProgress.InfoImage = My.Resources.connect_128
        oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Connessione...")
        oProgress.Value = 0
        oProgress.MaxValue = 6
        oProgress.Show()
        System.Windows.Forms.Application.DoEvents()
        StampaOrdine_CustomKubeRete = Not oPrinter Is Nothing
        If Not StampaOrdine_CustomKubeRete Then
            ClassiInterfaccia.BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If
        oProgress.Value = 1


        Dim rispostaConnessione As Boolean = True

        ' Marked as switched off: the result is forced True and the flag, already False, keeps
        ' every gated printer step off.
        If lAbilitaStampanteSeSpenta = False Then
            rispostaConnessione = False
            StampaOrdine_CustomKubeRete = True
            lAbilitaStampanteSeSpenta = False
        End If

        If StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta Then
            StampaOrdine_CustomKubeRete = oPrinter.Open()
            If StampaOrdine_CustomKubeRete = False Then
                While rispostaConnessione = True And StampaOrdine_CustomKubeRete = False
                    If lControlloCarta = False Then

                        rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante. Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        If rispostaConnessione Then
                            StampaOrdine_CustomKubeRete = oPrinter.Open()
                        Else
                            If ClassiInterfaccia.BoxMsgBox.Message("Proseguire comunque senza stampante ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                oClientPc.SetProprieta("STAMPANTE_SPENTA_" & oClientPc.ClientID.ToString, "VERO")
                                rispostaConnessione = False
                                StampaOrdine_CustomKubeRete = True
                                lAbilitaStampanteSeSpenta = False
                            End If
                        End If
                    Else
                        rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante. Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                        If rispostaConnessione Then
                            StampaOrdine_CustomKubeRete = oPrinter.Open()
                        End If
                    End If

                End While
            End If
        End If
        oProgress.Value = 2
        oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Controllo stampante...")
        If StampaOrdine_CustomKubeRete = True And lAbilitaStampanteSeSpenta Then
            ' The status counts as good only with ControllaStatoStampante True and an empty
            ' ErrorMessage; a retry tests the first only.
            StampaOrdine_CustomKubeRete = oPrinter.ControllaStatoStampante
            If StampaOrdine_CustomKubeRete Then
                StampaOrdine_CustomKubeRete = oPrinter.ErrorMessage.Trim = ""
            End If
            If StampaOrdine_CustomKubeRete = False Then
                While rispostaConnessione = True And StampaOrdine_CustomKubeRete = False
                    rispostaConnessione = ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & " Riprovare ?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
                    If rispostaConnessione = True Then
                        StampaOrdine_CustomKubeRete = oPrinter.ControllaStatoStampante
                    End If
                End While
            End If
        End If
        oProgress.Value = 3
        ' Declining on low paper closes the port and ends the routine with False, as the print
        ' block below is skipped.
        If StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta AndAlso oPrinter.ControlloQuasiFineCarta Then
            StampaOrdine_CustomKubeRete = ClassiInterfaccia.BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            If Not StampaOrdine_CustomKubeRete Then oPrinter.Close()
        End If
        If StampaOrdine_CustomKubeRete Then
            oPrinter.Sound()
            oPrinter.Sound()
            oProgress.Value = 4
            oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Stampa...")
            System.Windows.Forms.Application.DoEvents()
            If lAbilitaStampanteSeSpenta Then
                oPrinter.ResetDefaultSettings()
            End If

            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.AvanzaLinea(1)
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.AvanzaLinea(1)
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
            End If
            If lPreConto Then
                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("N O N    F I S C A L E"), 42))
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("ORDINE") & " " & oDocumento.IdDoc.ToString, 42))
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(oDocumento.DataIns.ToShortDateString & " " & oDocumento.DataIns.ToShortTimeString, 42))
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete Then
                If lAbilitaStampanteSeSpenta Then
                    If oOperatore IsNot Nothing Then
                        StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Cameriere") & ": " & oOperatore.Descrizione, 42))
                        If Not StampaOrdine_CustomKubeRete Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
            End If
            If StampaOrdine_CustomKubeRete Then
                If lAbilitaStampanteSeSpenta Then
                    If oPostazione IsNot Nothing Then
                        StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Postazione") & ": " & oPostazione.Descr, 42))
                        If Not StampaOrdine_CustomKubeRete Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
            End If
            If StampaOrdine_CustomKubeRete AndAlso oRigaCoperto IsNot Nothing Then
                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(oRigaCoperto.Articolo.Descr & " " & oRigaCoperto.Qta.ToString, 42))
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If


            '==============================================================================================================================================
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
            End If
            'STAMPA PORTATE RETE==========================================================================================================================
            'TAVOLO
            If StampaOrdine_CustomKubeRete Then
                ' Location names print in negative; the reset comes with the feed after this
                ' block.
                oPrinter.FontNegativeEnable()

                ' Both branches print each location name centred on its own line.
                If UbicazioniInVendita.Count > 1 Then


                    If StampaOrdine_CustomKubeRete Then
                        For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                            StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(oUbiInVend.Ubicazione.Nome, 42))
                            If Not StampaOrdine_CustomKubeRete Then
                                ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                Exit For
                            End If
                        Next
                    Else
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If

                Else
                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                        StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(oUbiInVend.Ubicazione.Nome, 42))
                        If Not StampaOrdine_CustomKubeRete Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                End If
            End If
            '============================================================================================
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                ' The feed after the locations also switches negative printing off.
                StampaOrdine_CustomKubeRete = oPrinter.AvanzaLinea(1) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0) AndAlso oPrinter.FontNegativeDisable
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If


            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Prodotti Ordinati"), 42))
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                StampaOrdine_CustomKubeRete = oPrinter.AvanzaLinea(1) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_CustomKubeRete Then
                Dim StringaInLavorazione As String = ""
                Dim oGruppoStampato As Long = 0
                ' Reset before the row loop; a line in 21 sets it again, which opens the drawer a
                ' second time at the end.
                lSbloccatoCassetto = False
                'questa variabile serve per stampare uninizio e fine addizioni
                Dim lAddizioniDaEliminare As Boolean = False
                For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare
                    For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                        If StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta Then
                            ' Each line starts from the plain font.
                            StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                        End If
                        If oRigaDocumento.SubRiga = 0 Then
                            If oRigaDocumento.StatoAvanzamento IsNot Nothing AndAlso oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                                StampaOrdine_CustomKubeRete = oPrinter.PrintLine("Eliminare:")
                                lAddizioniDaEliminare = True
                                lSbloccatoCassetto = True
                            Else
                                If lAddizioniDaEliminare Then
                                    oPrinter.PrintLine("_".PadRight(42, CChar("_")))
                                    oPrinter.PrintLine("Aggiungere:")
                                    lAddizioniDaEliminare = False
                                End If
                                ' Totals add main lines not in 21; sub-line amounts are left out.
                                nTotImp = nTotImp + oRigaDocumento.ImportoScontato
                                nTotPezzi = nTotPezzi + oRigaDocumento.Qta
                            End If
                        End If
                        Dim lStampaPortata As Boolean = True
                        If oItem.InviaSoloNumeroPortata Then
                            lStampaPortata = False
                            If oGruppoStampato <> oRigaDocumento.IdGruppo Then
                                oGruppoStampato = oRigaDocumento.IdGruppo
                                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(PadCenter("PREPARARE Portata " & oRigaDocumento.IdGruppo.ToString.Trim, 42))
                            End If
                        Else
                            If oGruppoStampato <> oRigaDocumento.IdGruppo Then
                                oGruppoStampato = oRigaDocumento.IdGruppo
                                ' The group heading is padded on the left with "-" to 42; there is
                                ' no "AGGIUNTA" form of the heading on this ticket.
                                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(("Portata " & oRigaDocumento.IdGruppo.ToString.Trim).PadLeft(42, CChar("-")))
                            End If
                        End If
                        StringaInLavorazione = ""
                        If oRigaDocumento.SubRiga > 0 Then
                            StringaInLavorazione = "".PadRight(6)
                            ' The sign comes from the sub-line's quantity: "+ " above 0, "- "
                            ' otherwise.
                            If oRigaDocumento.Qta > 0 Then
                                StringaInLavorazione &= "+ "
                            Else
                                StringaInLavorazione &= "- "
                            End If
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        Else
                            StringaInLavorazione = ""
                            If oRigaDocumento.ScalaUdm.Sigla = "NR" Then
                                If oRigaDocumento.Articolo.Decimali > 0 Then
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(5) & " "
                                Else
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "###0").Trim.PadLeft(5) & " "
                                End If
                            Else
                                If oRigaDocumento.Articolo.Decimali > 0 Then
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(5)
                                Else
                                    StringaInLavorazione &= Format(oRigaDocumento.Qta, "###0").Trim.PadLeft(5)
                                End If
                                StringaInLavorazione &= " " & oRigaDocumento.ScalaUdm.Sigla.Replace("NR", "  ") & " "
                            End If
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        End If
                        If lPreConto Then
                            If StringaInLavorazione.Length > 31 Then
                                StringaInLavorazione = StringaInLavorazione.Substring(0, 31) & " "
                            Else
                                StringaInLavorazione = StringaInLavorazione.PadRight(31) & " "
                            End If
                            ' The pre-bill amount is the line's ImportoScontato, right-aligned in
                            ' 10 after a 31-column text and a space.
                            StringaInLavorazione &= oRigaDocumento.ImportoScontato.ToString("#,##0.00").Trim.PadLeft(10)
                        End If
                        If lStampaPortata Then
                            If lAbilitaStampanteSeSpenta Then
                                If lPreConto Then
                                    If StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta Then
                                        StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0) AndAlso oPrinter.FontReverseDisable
                                    End If
                                ElseIf StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta Then
                                    If oRigaDocumento.SubRiga > 0 Then
                                        ' On order tickets sub-lines print bold in negative and
                                        ' main lines bold without negative.
                                        StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeEnable
                                    Else
                                        StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1) AndAlso oPrinter.FontNegativeDisable
                                    End If
                                End If
                                StampaOrdine_CustomKubeRete = oPrinter.PrintLine(StringaInLavorazione)
                            End If
                        End If
                        oPrinter.FontNegativeDisable()
                        If StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta Then
                            StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                        End If

                        If Not StampaOrdine_CustomKubeRete Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile portare a termine la stampa dell'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                        ' Line states change for every ticket printed here, since this routine has
                        ' no lCambiaStatoRighe switch. A line in 14 keeps its state and gets a
                        ' print status instead.
                        If oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                            StampaOrdine_CustomKubeRete = oRigaDocumento.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                        ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                            StampaOrdine_CustomKubeRete = oRigaDocumento.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                        ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InSospeso Then
                            StampaOrdine_CustomKubeRete = ClassiArticolo.ClassiArticoli.clsStatoStampaRigaOrdine.SetStatoStampaRigaOrdine(oRigaDocumento.IdVend, oRigaDocumento.Connection, 1)
                        End If
                        If Not StampaOrdine_CustomKubeRete Then
                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile aggiornare la riga per metterla in produzione." & vbCrLf & oRigaDocumento.Qta.ToString & " " & oRigaDocumento.Articolo.Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Next

                If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                    StampaOrdine_CustomKubeRete = oPrinter.AvanzaLinea(2)
                End If
                If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                    StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(1)
                End If
                If lPreConto Then
                    If StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                        Dim StringaTotPezzi As String = "Tot.Pz. " & nTotPezzi.ToString.Trim
                        ' Example: with "Tot.Pz. 3" (9 characters) the "TOTALE" part is padded on
                        ' the left to 33, so the line is 42 wide.
                        StampaOrdine_CustomKubeRete = oPrinter.PrintLine(StringaTotPezzi & ("TOTALE " & nTotImp.ToString("#,##0.00").Trim.PadLeft(10)).PadLeft(42 - StringaTotPezzi.Length))
                    End If
                ElseIf StampaOrdine_CustomKubeRete AndAlso lAbilitaStampanteSeSpenta Then
                    StampaOrdine_CustomKubeRete = oPrinter.PrintLine("Tot.Pz. " & nTotPezzi.ToString.Trim)
                End If
            End If


            oProgress.InfoText = ClassiInterfaccia.clsCulturMessages.Translate("Chiusura comunicazione...")
            oProgress.Value = 5
            If StampaOrdine_CustomKubeRete And lAbilitaStampanteSeSpenta Then
                oPrinter.AvanzaLinea(10)
                If Not StampaOrdine_CustomKubeRete Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Else
                    ' After the feed the ticket is cut and the drawer opened, twice when a line in
                    ' 21 printed.
                    StampaOrdine_CustomKubeRete = oPrinter.TaglioParziale
                    If Not StampaOrdine_CustomKubeRete Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If
                    If StampaOrdine_CustomKubeRete Then
                        StampaOrdine_CustomKubeRete = oPrinter.AperturaCassetto
                        If lSbloccatoCassetto Then
                            StampaOrdine_CustomKubeRete = oPrinter.AperturaCassetto
                        End If
                        If Not StampaOrdine_CustomKubeRete Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        End If
                    End If
                End If
            End If
            Try


                If lAbilitaStampanteSeSpenta Then
                    ' Fonts are reset before the close, so the printer is left in the normal font.
                    StampaOrdine_CustomKubeRete = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(0)
                End If
                If lAbilitaStampanteSeSpenta Then
                    oPrinter.Close()
                End If


            Catch ex As Exception
            End Try
            oPrinter = Nothing
        End If

        oProgress.Value = 6
        oProgress.Close()

    End Function

    ''' <summary>
    ''' Screen printer with the same layout as StampaOrdine_CustomKubeSeriale. Lines in 15 and 21
    ''' are advanced as they print.
    ''' </summary>
    Private Function StampaOrdine_DemoNonFiscale(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento, ByVal oItem As clsIdPrintRiga, ByVal oRigaCoperto As ClassiArticolo.ClassiArticoli.clsRigaDocumento, ByVal NomeStampante As String, ByVal lPreConto As Boolean) As Boolean
        StampaOrdine_DemoNonFiscale = True
        Dim oPrinter As New Printers.clsPrinterNonFiscaleVideo
        StampaOrdine_DemoNonFiscale = Not oPrinter Is Nothing
        If Not StampaOrdine_DemoNonFiscale Then
            ClassiInterfaccia.BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If
        If StampaOrdine_DemoNonFiscale Then
            If oPrinter.ControlloQuasiFineCarta Then
                StampaOrdine_DemoNonFiscale = ClassiInterfaccia.BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            End If
        End If
        If StampaOrdine_DemoNonFiscale Then
            StampaOrdine_DemoNonFiscale = oPrinter.ErrorMessage.Trim = ""
            If Not StampaOrdine_DemoNonFiscale Then
                ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If
        If StampaOrdine_DemoNonFiscale Then
            ' There is no Open or Close here; the screen printer is used directly.
            oPrinter.ResetDefaultSettings()
            If StampaOrdine_DemoNonFiscale Then
                StampaOrdine_DemoNonFiscale = oPrinter.AvanzaLinea(5)
                If Not StampaOrdine_DemoNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_DemoNonFiscale Then
                StampaOrdine_DemoNonFiscale = oPrinter.FontNumber(0) AndAlso oPrinter.FontBoldEnable AndAlso oPrinter.FontSize(101)
            End If
            If StampaOrdine_DemoNonFiscale Then
                StampaOrdine_DemoNonFiscale = oPrinter.PrintLine(oItem.Printer.Nome)
                If Not StampaOrdine_DemoNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_DemoNonFiscale Then
                StampaOrdine_DemoNonFiscale = oPrinter.PrintLine("ORDINE")
                If Not StampaOrdine_DemoNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_DemoNonFiscale Then
                StampaOrdine_DemoNonFiscale = oPrinter.PrintLine("DATA/ORA " & Format(oDocumento.DataIns, "dd-MM-yyyy HH.mm"))
            End If
            If StampaOrdine_DemoNonFiscale AndAlso UbicazioniInVendita.Count > 1 Then
                StampaOrdine_DemoNonFiscale = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavoli") & ":")
                If StampaOrdine_DemoNonFiscale Then
                    For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                        StampaOrdine_DemoNonFiscale = oPrinter.PrintLine("   " & oUbiInVend.Ubicazione.Nome)
                        If Not StampaOrdine_DemoNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Else
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            ElseIf StampaOrdine_DemoNonFiscale Then
                For Each oUbiInVend As ClassiGestionePosti.clsUbicazioneInVendita In UbicazioniInVendita
                    StampaOrdine_DemoNonFiscale = oPrinter.PrintLine(ClassiInterfaccia.clsCulturMessages.Translate("Tavolo") & " " & oUbiInVend.Ubicazione.Nome)
                    If Not StampaOrdine_DemoNonFiscale Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                        Exit For
                    End If
                Next
            End If
            If StampaOrdine_DemoNonFiscale AndAlso oRigaCoperto IsNot Nothing Then
                StampaOrdine_DemoNonFiscale = oPrinter.PrintLine(oRigaCoperto.Qta.ToString & " " & oRigaCoperto.Articolo.Descr)
                If Not StampaOrdine_DemoNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            If StampaOrdine_DemoNonFiscale Then
                StampaOrdine_DemoNonFiscale = oPrinter.AvanzaLinea(2) AndAlso oPrinter.FontBoldDisable AndAlso oPrinter.FontSize(1)
                If Not StampaOrdine_DemoNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile stampare l'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If
            End If
            Dim StringaInLavorazione As String = ""
            If StampaOrdine_DemoNonFiscale Then

                Dim oGruppoStampato As Long = 0
                For Each oRigaDocumento1 As ClassiArticolo.ClassiArticoli.clsRigaDocumento In oItem.RigheDaStampare
                    For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.GetRigheGruppoNumRiga(oRigaDocumento1.IdGruppo, oRigaDocumento1.NumRiga, False)
                        If oGruppoStampato <> oRigaDocumento.IdGruppo Then
                            oGruppoStampato = oRigaDocumento.IdGruppo
                            StampaOrdine_DemoNonFiscale = oPrinter.PrintLine("Gruppo " & oRigaDocumento.IdGruppo.ToString.Trim)

                        End If
                        StringaInLavorazione = ""
                        If oRigaDocumento.SubRiga > 0 Then
                            StringaInLavorazione = "".PadRight(8)
                            If oRigaDocumento1.Articolo.Varianti.Contains(oRigaDocumento.Articolo.IdArticolo.ToString) Then
                                If CType(oRigaDocumento1.Articolo.Varianti(oRigaDocumento.Articolo.IdArticolo.ToString), ClassiArticolo.ClassiArticoli.clsVarianteArticolo).TipoVariante = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                    StringaInLavorazione &= "+"
                                Else
                                    StringaInLavorazione &= "-"
                                End If
                            End If
                            If oRigaDocumento.Articolo.Decimali > 0 Then
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(7)
                            Else
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "#0").Trim.PadLeft(7)
                            End If
                            StringaInLavorazione &= " " & oRigaDocumento.ScalaUdm.Sigla.Replace("NR", "") & " "
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        Else
                            StringaInLavorazione = ""
                            If oRigaDocumento.Articolo.Decimali > 0 Then
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "##0.00").Trim.PadLeft(7)
                            Else
                                StringaInLavorazione &= Format(oRigaDocumento.Qta, "###0").Trim.PadLeft(7)
                            End If
                            StringaInLavorazione &= " " & oRigaDocumento.ScalaUdm.Sigla.Replace("NR", "  ") & " "
                            StringaInLavorazione &= oRigaDocumento.Articolo.Descr
                        End If

                        StampaOrdine_DemoNonFiscale = oPrinter.PrintLine(StringaInLavorazione)
                        If Not StampaOrdine_DemoNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage & vbCrLf & "Impossibile portare a termine la stampa dell'ordine.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If

                        If oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.InOrdine Then
                            StampaOrdine_DemoNonFiscale = oRigaDocumento.UpdateStatoAvanzamento(nStatoRigaSeOrdinato)
                        ElseIf oRigaDocumento.StatoAvanzamento.IdStato = DefStatiAvanzamentoRigaOrdine.Eliminato Then
                            StampaOrdine_DemoNonFiscale = oRigaDocumento.UpdateStatoAvanzamento(DefStatiAvanzamentoRigaOrdine.Eliminato)
                        End If
                        If Not StampaOrdine_DemoNonFiscale Then
                            ClassiInterfaccia.BoxMsgBox.Message("Impossibile aggiornare la riga per metterla in produzione." & vbCrLf & oRigaDocumento.Qta.ToString & " " & oRigaDocumento.Articolo.Descr, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            Exit For
                        End If
                    Next
                Next
            End If
            If StampaOrdine_DemoNonFiscale Then
                ' Ends with a feed of 10 and a partial cut, as on the serial ticket.
                StampaOrdine_DemoNonFiscale = oPrinter.AvanzaLinea(10)
                If Not StampaOrdine_DemoNonFiscale Then
                    ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Else
                    StampaOrdine_DemoNonFiscale = oPrinter.TaglioParziale
                    If Not StampaOrdine_DemoNonFiscale Then
                        ClassiInterfaccia.BoxMsgBox.Message(oPrinter.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                    End If
                End If
            End If
            oPrinter = Nothing
        End If
    End Function

    ''' <summary>
    ''' Parses NAME=VALUE entries separated by ";" into serial settings. A string without ";" gives
    ''' Nothing, and so does any exception. Missing entries stay at 0, with one stop bit, unlike the
    ''' fiscal defaults of 9600 baud and 8 data bits.
    ''' </summary>
    Private Function InitStampanteOrdineCustomKube(ByVal Parametri As String) As Printers.clsCustomKubeCOM
        InitStampanteOrdineCustomKube = Nothing
        Try
            ' A string with no ";" returns Nothing, even when it holds a single valid entry such
            ' as "COM=3".
            If Parametri.Contains(";") Then
                Dim s() As String = Parametri.Split(CChar(";"))
                Dim strTmpNomePropriet As String = ""
                Dim strTmpValorePropriet As String = ""

                Dim strTmp As String = ""
                ' Defaults: port, baud rate and data bits 0, no parity, one stop bit; any entry
                ' not given keeps its default.
                Dim Porta As Integer = 0
                Dim nBaudRate As Integer = 0
                Dim nParityNumero As System.IO.Ports.Parity = System.IO.Ports.Parity.None
                Dim nDataBits As Integer = 0
                Dim nStopBits As System.IO.Ports.StopBits = IO.Ports.StopBits.One
                For Each strTmp In s
                    If strTmp.Contains("=") Then
                        Dim sTmp() As String = strTmp.Split(CChar("="))
                        strTmpNomePropriet = sTmp(0)
                        strTmpValorePropriet = sTmp(1)
                        Select Case strTmpNomePropriet
                            Case "COM"
                                ' Val reads leading digits, so "COM4" gives 4 and text with no
                                ' leading number gives 0. The value is uppercased first, so
                                ' "com4" also gives 4.
                                Porta = Math.Round(Val(strTmpValorePropriet.ToUpper.Replace("COM", "")))
                            Case "BAUDRATE"
                                ' Val reads leading digits, so "9600" and "9600 bps" both give
                                ' 9600.
                                nBaudRate = Math.Round(Val(strTmpValorePropriet))
                            Case "PARITY"
                                ' Parity must match the enum name exactly, such as "Even"; StopBits
                                ' also takes its number, such as "2". Other spellings keep the default.
                                For Each parit As System.IO.Ports.Parity In [Enum].GetValues(GetType(System.IO.Ports.Parity))
                                    If parit.ToString = strTmpValorePropriet Then
                                        nParityNumero = parit
                                        Exit For
                                    End If
                                Next
                            Case "DATABITS"
                                nDataBits = Math.Round(Val(strTmpValorePropriet))
                            Case "STOPBITS"
                                For Each stpbits As System.IO.Ports.StopBits In [Enum].GetValues(GetType(System.IO.Ports.StopBits))
                                    If stpbits.ToString = strTmpValorePropriet OrElse CInt(stpbits).ToString = strTmpValorePropriet Then
                                        nStopBits = stpbits
                                        Exit For
                                    End If
                                Next
                        End Select
                    End If
                Next
                ' The object is built even when no COM entry was read, in which case its port is
                ' 0.
                InitStampanteOrdineCustomKube = New Printers.clsCustomKubeCOM(Porta, nBaudRate, nParityNumero, nDataBits, nStopBits)
            End If
        Catch ex As Exception
            InitStampanteOrdineCustomKube = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same parsing rules as InitStampanteOrdineCustomKube.
    ''' </summary>
    Private Function InitStampanteOrdineEpsonImpatto(ByVal Parametri As String) As Printers.clsEpsonImpattoCOM
        InitStampanteOrdineEpsonImpatto = Nothing
        Try
            ' A string with no ";" returns Nothing, and the caller reports an initialisation
            ' failure.
            If Parametri.Contains(";") Then
                Dim s() As String = Parametri.Split(CChar(";"))
                Dim strTmpNomePropriet As String = ""
                Dim strTmpValorePropriet As String = ""

                Dim strTmp As String = ""
                Dim Porta As Integer = 0
                Dim nBaudRate As Integer = 0
                Dim nParityNumero As System.IO.Ports.Parity = System.IO.Ports.Parity.None
                Dim nDataBits As Integer = 0
                Dim nStopBits As System.IO.Ports.StopBits = IO.Ports.StopBits.One
                For Each strTmp In s
                    If strTmp.Contains("=") Then
                        Dim sTmp() As String = strTmp.Split(CChar("="))
                        strTmpNomePropriet = sTmp(0)
                        strTmpValorePropriet = sTmp(1)
                        Select Case strTmpNomePropriet
                            Case "COM"
                                Porta = Math.Round(Val(strTmpValorePropriet.ToUpper.Replace("COM", "")))
                            Case "BAUDRATE"
                                nBaudRate = Math.Round(Val(strTmpValorePropriet))
                            Case "PARITY"
                                For Each parit As System.IO.Ports.Parity In [Enum].GetValues(GetType(System.IO.Ports.Parity))
                                    If parit.ToString = strTmpValorePropriet Then
                                        nParityNumero = parit
                                        Exit For
                                    End If
                                Next
                            Case "DATABITS"
                                nDataBits = Math.Round(Val(strTmpValorePropriet))
                            Case "STOPBITS"
                                For Each stpbits As System.IO.Ports.StopBits In [Enum].GetValues(GetType(System.IO.Ports.StopBits))
                                    If stpbits.ToString = strTmpValorePropriet OrElse CInt(stpbits).ToString = strTmpValorePropriet Then
                                        nStopBits = stpbits
                                        Exit For
                                    End If
                                Next
                        End Select
                    End If
                Next
                InitStampanteOrdineEpsonImpatto = New Printers.clsEpsonImpattoCOM(Porta, nBaudRate, nParityNumero, nDataBits, nStopBits)
            End If
        Catch ex As Exception
            InitStampanteOrdineEpsonImpatto = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the network address of a printer from Parametri. Entries other than IP are ignored,
    ''' and any exception, such as one raised for a Nothing string, gives Nothing.
    ''' </summary>
    Private Function InitStampanteOrdineCustomKubeEth(ByVal Parametri As String) As Printers.clsCustomKubeEth
        InitStampanteOrdineCustomKubeEth = Nothing
        Try
            ' Appending ";" makes this test always true, so a lone "IP=host:port" entry without a
            ' separator is parsed too.
            If (Parametri & ";").Contains(";") Then
                Dim s() As String = Parametri.Split(CChar(";"))
                Dim strTmpNomePropriet As String = ""
                Dim strTmpValorePropriet As String = ""
                Dim Indirizzo As String = ""
                Dim Porta As Integer = 0
                Dim strTmp As String = ""
                For Each strTmp In s
                    If strTmp.Contains("=") Then
                        Dim sTmp() As String = strTmp.Split(CChar("="))
                        strTmpNomePropriet = sTmp(0)
                        strTmpValorePropriet = sTmp(1)
                        Select Case strTmpNomePropriet
                            Case "IP"
                                ' Host and port are split at the first ":". Without a colon, the
                                ' printer is built with an empty address and port 0. Example:
                                ' "IP=printer1:9100" gives "printer1" and 9100.
                                If strTmpValorePropriet.Contains(":") Then
                                    Indirizzo = strTmpValorePropriet.Split(CChar(":"))(0)
                                    ' Val reads the port's leading digits; text after a second ":"
                                    ' is ignored.
                                    Porta = Math.Round(Val(strTmpValorePropriet.Split(CChar(":"))(1)))
                                End If
                        End Select
                    End If
                Next
                InitStampanteOrdineCustomKubeEth = New Printers.clsCustomKubeEth(Indirizzo, Porta)
            End If
        Catch ex As Exception
            InitStampanteOrdineCustomKubeEth = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Integer-width overload, used by every call that passes the literal 42. The gap is split with
    ''' the smaller half at the start. Example: "ORDINE 12" (9 characters) in 42 gets 16 spaces
    ''' before it and 17 after.
    ''' </summary>
    Private Function PadCenter(ByVal Text As String, ByVal Lenght As Integer) As String
        PadCenter = Text.Trim
        Dim nDaAggiungereInizio As Integer = 0
        Dim nDaAggiungereInFine As Integer = 0
        ' Text longer than the width is cut to its first Lenght characters; text of exactly that
        ' width is returned trimmed and unchanged.
        If PadCenter.Length > Lenght Then
            PadCenter = PadCenter.Substring(0, Lenght)
        ElseIf PadCenter.Length <> Lenght Then
            ' Math.Truncate keeps the smaller half for the start. Example: a gap of 5 gives 2
            ' spaces before the text and 3 after.
            nDaAggiungereInizio = Math.Truncate(((Lenght - PadCenter.Length) / 2))
            nDaAggiungereInFine = Lenght - PadCenter.Length - nDaAggiungereInizio
            If nDaAggiungereInizio > 0 Then
                PadCenter = Space(nDaAggiungereInizio) & PadCenter
            End If
            If nDaAggiungereInFine > 0 Then
                PadCenter = PadCenter & Space(nDaAggiungereInFine)
            End If

        End If
    End Function

End Class
End Namespace
