' Picks, for an inventory, which purchase supplier and which purchase price list an article is
' valued with, and builds grid rows and the edit state for the inventory grid.
' SelezionaFornitoreArticolo gathers suppliers from the article's purchase price lists, resolves
' two or more by fixed rules, and otherwise asks the user through a frmBoxMenu.
' SelezionaListinoArticoloFornitore then takes that supplier id and returns the price list in
' force at the inventory date, asking for the VAT rate when several apply and passing the currency
' back through a ByRef parameter. Both read the form fields dDataInventario and Connection, and
' GetFornitoreArticolo instead queries the database directly with 3 as its fallback id. Assigning
' RowSelected shows or hides the quantity and cost editors.
Option Explicit On

Imports ClassiArticolo

Imports ClassiAnagrafica.ClassiAnagrafiche
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia.frmBoxMenu
Imports MelnoTiaEventi.clsEventiStandard


Imports libPrintDocuments.clsPrintDocumentBase.clsSortedListEstesa



Imports System.Math
Imports MelnoTia.Utilities
Imports Priradex.Data

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase

    'Gestione provvisoria articoli/fornitori


    'Seleziona il fornitore in base ai listini attivi valorizzati alla data dell'inventario
    Private Function SelezionaFornitoreArticolo(ByVal oArticolo As clsArticolo) As Long
        ' Zero means no supplier was chosen; it is returned when the article has no price lists,
        ' none qualifies, no supplier has a description, or the user makes no choice.
        Dim nRet As Long = 0

        ' Keyed and valued by supplier id, so it drops duplicates and enumerates suppliers in
        ' ascending id order; the later rules depend on that order (for example, "first key
        ' greater than 3").
        Dim dctFornitori As New SortedList

        If oArticolo.ListiniArticolo IsNot Nothing Then

            'Primo giro: cerchiamo i listini fornitore
            For Each oListinoArticolo As ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
                ' Only purchase price lists that belong to a real supplier (id greater than zero)
                ' count.
                If oListinoArticolo.TipoListino IsNot Nothing AndAlso oListinoArticolo.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoArticolo.IdAnagrafica > 0 Then
                    ' Fallback chain: active list at the inventory date, then active now, then any
                    ' current list at the inventory date, then any current list now; the first
                    ' that is not Nothing is used.
                    Dim oListino As ClassiArticoli.clsListino = oListinoArticolo.GetCurrentListinoATTIVO(dDataInventario)
                    If oListino Is Nothing Then
                        oListino = oListinoArticolo.GetCurrentListinoATTIVO(DateTime.Now)
                    End If
                    If oListino Is Nothing Then
                        oListino = oListinoArticolo.GetCurrentListino(dDataInventario)
                    End If
                    If oListino Is Nothing Then
                        oListino = oListinoArticolo.GetCurrentListino(DateTime.Now)
                    End If

                    ' Even a list found by the later fallbacks counts only if its state is Valido,
                    ' and each supplier is added once.
                    If oListino IsNot Nothing AndAlso oListino.IdStato = clsBaseDataWithStato.StatoValidoEnum.Valido AndAlso (Not dctFornitori.ContainsKey(oListinoArticolo.IdAnagrafica)) Then
                        dctFornitori.Add(oListinoArticolo.IdAnagrafica, oListinoArticolo.IdAnagrafica)
                    End If

                End If
            Next


            ' With no qualifying supplier nRet stays 0.
            If dctFornitori.Count > 0 Then
                ' A single supplier is returned straight away, with no prompt.
                If dctFornitori.Count = 1 Then
                    ' The loop only reads the first (and only) entry, then exits.
                    For Each oObject As Object In dctFornitori
                        Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)
                        nRet = CType(oItemList.Key, Long)
                        Exit For
                    Next
                Else
                    ' Stays True while the automatic rules below have not picked a supplier; True
                    ' leads to the selection menu.
                    Dim bDefault As Boolean = True
                    ' Exactly two suppliers: try the article's default supplier, then the rule
                    ' around id 3.
                    If dctFornitori.Count = 2 Then
                        ' Set when either the default supplier or id 3 is among the two; it only
                        ' allows the resolution step below and does not choose anything itself.
                        Dim bFlagUscitaMultipla As Boolean = False
                        'PROVA
                        'se ho due fornitori dò rilevanza a quello di default, se esiste, oppure
                        'in alternativa a quello della nuova Interfaccia (3) se esiste, altrimenti al primo (maggiore di 3) se esiste
                        'se ne trovo uno, allora la prenderà automaticamente e senza domandare altro
                        'E' USATO SOLO IN INVENTARIO

                        'verifico se ho glia fornitore di default
                        If oArticolo.IdFornitoreDefault > 0 Then
                            ' Looks for the article's default supplier among the candidates.
                            For Each oObject As Object In dctFornitori
                                Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)
                                If CType(oItemList.Key, Long) = oArticolo.IdFornitoreDefault Then
                                    bFlagUscitaMultipla = True
                                    Exit For
                                End If
                            Next
                        End If

                        'se non ho trovato quello di default
                        'verifico se ho l'interfaccia B2B
                        If bFlagUscitaMultipla = False Then
                            ' Reached only when the default was not found; checks whether id 3 is
                            ' one of the two candidates.
                            For Each oObject As Object In dctFornitori
                                Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)
                                If CType(oItemList.Key, Long) = 3 Then
                                    bFlagUscitaMultipla = True
                                    Exit For
                                End If
                            Next
                        End If

                        ' Trace: suppliers {3, 7} with no default gives flag True through id 3,
                        ' and the loop below picks 7. Suppliers {2, 3} set the flag but no key
                        ' exceeds 3, so the menu is still shown.
                        If bFlagUscitaMultipla Then
                            'VEDO CHI TRA QUELLO DI DEFAULT E L'INTERFACCIA B2B HO
                            Dim IdFornitoreUscita As Long = 0

                            ' When the default supplier is present it wins over the id-3 rule.
                            If oArticolo.IdFornitoreDefault > 0 Then
                                For Each oObject As Object In dctFornitori
                                    Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)
                                    If CType(oItemList.Key, Long) = oArticolo.IdFornitoreDefault Then
                                        IdFornitoreUscita = CType(oItemList.Key, Long)
                                        Exit For
                                    End If
                                Next
                            End If

                            ' No default found: take the first key greater than 3 in ascending
                            ' order. This is the other supplier, never id 3 itself.
                            If IdFornitoreUscita = 0 Then
                                For Each oObject As Object In dctFornitori
                                    Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)

                                    If CType(oItemList.Key, Long) > 3 Then
                                        IdFornitoreUscita = CType(oItemList.Key, Long)
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Only a positive id closes the choice; otherwise bDefault stays True
                            ' and the user is asked.
                            If IdFornitoreUscita > 0 Then
                                nRet = IdFornitoreUscita
                                bDefault = False
                            End If
                        End If

                        'FINE PROVA

                    Else
                        ' Three or more suppliers: only the article's default supplier can be
                        ' picked automatically, and the id-3 rule does not apply.
                        Dim bFlagUscitaMultipla As Boolean = False

                        'se ho più di due fornitori cerco se 
                        'verifico se ho glia fornitore di default
                        If oArticolo.IdFornitoreDefault > 0 Then
                            For Each oObject As Object In dctFornitori
                                Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)
                                If CType(oItemList.Key, Long) = oArticolo.IdFornitoreDefault Then
                                    bFlagUscitaMultipla = True
                                    Exit For
                                End If
                            Next
                        End If

                        ' Without a matching default, bDefault stays True and the menu below is
                        ' shown.
                        If bFlagUscitaMultipla Then
                            Dim IdFornitoreUscita As Long = 0

                            If oArticolo.IdFornitoreDefault > 0 Then
                                For Each oObject As Object In dctFornitori
                                    Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)
                                    If CType(oItemList.Key, Long) = oArticolo.IdFornitoreDefault Then
                                        IdFornitoreUscita = CType(oItemList.Key, Long)
                                        Exit For
                                    End If
                                Next
                            End If

                            ' Same closing step as the two-supplier case: return the default and
                            ' skip the menu.
                            If IdFornitoreUscita > 0 Then
                                nRet = IdFornitoreUscita
                                bDefault = False
                            End If
                        End If
                    End If

                    ' Builds the menu from every candidate. Each entry shows the supplier
                    ' description as its text and carries the supplier id as a string key.
                    If bDefault Then
                        Dim oListViewFornitori As New Collection

                        ' Remembers the last supplier actually added, so it can be returned
                        ' without a prompt when only one menu entry results.
                        Dim nLastIdAnagrafica As Long = 0
                        For Each oObject As Object In dctFornitori
                            Dim oItemList As DictionaryEntry = DirectCast(oObject, DictionaryEntry)

                            Dim sqlFornitore As String = "select DESCR from ANAGRAFICA where IDANAGRAFICA = :pIDANAGRAFICA"
                            ' One query per candidate. A supplier with no ANAGRAFICA row or a null
                            ' DESCR is left out of the menu, so the menu can end up with fewer
                            ' entries than dctFornitori.
                            Dim rsFornitore As IRecordSet = Connection.ExecuteQuery(sqlFornitore, New clsParameters(":pIDANAGRAFICA", CType(oItemList.Key, Long)))
                            If Not rsFornitore.EOF Then
                                If Not rsFornitore.Fields("descr").IsNull Then
                                    Dim DescrFornitore As Object = rsFornitore.Fields("descr").Value

                                    'Gestione provvisoria articoli/fornitori
                                    If ListaArticoliEFornitoriModificaProvvisorio.ContainsKey(oArticolo.IdArticolo) Then
                                        ' Prefixes "* " to the supplier recorded for this article
                                        ' in ListaArticoliEFornitoriModificaProvvisorio, to mark
                                        ' the provisional choice in the menu.
                                        If ListaArticoliEFornitoriModificaProvvisorio.Item(oArticolo.IdArticolo) = CType(oItemList.Key, Long) Then
                                            DescrFornitore = "* " & DescrFornitore
                                        End If

                                    End If

                                    ' Collection.Add with no key and no before/after position, so
                                    ' entries keep the ascending supplier order.
                                    oListViewFornitori.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(DescrFornitore, CType(oItemList.Key, Long).ToString), Nothing, Nothing, Nothing)
                                    nLastIdAnagrafica = CType(oItemList.Key, Long)
                                End If
                            End If
                        Next

                        ' If no supplier had a description, nothing is asked and 0 is returned.
                        If oListViewFornitori.Count > 0 Then
                            ' One describable supplier is returned without prompting, even if more
                            ' suppliers were collected.
                            If oListViewFornitori.Count = 1 Then
                                nRet = nLastIdAnagrafica
                            Else
                                ' TopMost keeps the menu above the inventory form. The form is
                                ' closed and disposed as soon as the choice string is read.
                                Dim oFrmBoxMenu As New ClassiInterfaccia.frmBoxMenu With {.TopMost = True}
                                Dim Scelta As String = oFrmBoxMenu.MsgBoxMenu(False, "Fornitore " & oArticolo.Descr, "Selezionare un fornitore", oListViewFornitori, False, Nothing, Nothing)
                                oFrmBoxMenu.Close()
                                oFrmBoxMenu.Dispose()
                                ' An empty choice leaves nRet at 0. A non-numeric choice also
                                ' gives 0, because Long.TryParse writes 0 on failure.
                                If Scelta.Trim <> "" Then
                                    Long.TryParse(Scelta, nRet)
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        End If

        Return nRet
    End Function


    ''' <summary>
    ''' Returns the purchase price list of nIdFornitore in force at the inventory date, or Nothing.
    ''' cIdValuta is written only when a list is returned and otherwise keeps the caller's value.
    ''' </summary>
    Private Function SelezionaListinoArticoloFornitore(ByVal oArticolo As clsArticolo, ByVal nIdFornitore As Long, ByRef cIdValuta As String) As clsListino
        Dim oListinoRitorno As clsListino = Nothing


        ' Maps each VAT rate id to the IdPrezzo of the first valid list found with that rate, in
        ' ListiniArticolo then Listini order; the number of keys decides between automatic choice
        ' and a prompt.
        Dim dctIva As New SortedList

        If oArticolo.ListiniArticolo IsNot Nothing Then

            'Primo giro: cerchiamo le aliquote Iva dell'articolo
            For Each oListinoArticolo As ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
                ' Same filter used in every pass below: purchase list type, the given supplier,
                ' and a non-null Listini collection.
                If oListinoArticolo.TipoListino IsNot Nothing AndAlso oListinoArticolo.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoArticolo.IdAnagrafica = nIdFornitore AndAlso oListinoArticolo.Listini IsNot Nothing Then
                    For Each oListino As ClassiArticoli.clsListino In oListinoArticolo.Listini
                        ' A list qualifies when it is Valido, has a VAT rate, starts on or before
                        ' the inventory date, and either has no end (Date.MinValue) or ends on or
                        ' after that date.
                        If oListino.IdStato = clsBaseDataWithStato.StatoValidoEnum.Valido AndAlso oListino.Iva IsNot Nothing AndAlso oListino.InizioIdPrezzo <= dDataInventario AndAlso _
                            (oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo >= dDataInventario) Then
                            ' Later lists with an already-seen rate are ignored, so each rate
                            ' keeps its first IdPrezzo.
                            If Not dctIva.ContainsKey(oListino.Iva.IdIva) Then
                                dctIva.Add(oListino.Iva.IdIva, oListino.IdPrezzo)
                            End If
                        End If
                    Next
                End If
            Next

            ' This pass can only succeed when there is exactly one rate; with several rates it
            ' finds nothing and the menu path below takes over.
            If dctIva.Count > 0 Then
                Dim IvaDatas As IDictionaryEnumerator = dctIva.GetEnumerator
                Dim oItemList As DictionaryEntry


                Dim nIdPrezzo As Long

                While IvaDatas.MoveNext
                    oItemList = CType(IvaDatas.Current, DictionaryEntry)
                    ' IdPrezzo recorded for the current rate; the scan below looks for the list
                    ' carrying it.
                    nIdPrezzo = CType(oItemList.Value, Long)

                    For Each oListinoArticolo As ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
                        If oListinoArticolo.TipoListino IsNot Nothing AndAlso oListinoArticolo.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoArticolo.IdAnagrafica = nIdFornitore AndAlso oListinoArticolo.Listini IsNot Nothing Then
                            For Each oListino As ClassiArticoli.clsListino In oListinoArticolo.Listini
                                If oListino.IdStato = clsBaseDataWithStato.StatoValidoEnum.Valido AndAlso oListino.Iva IsNot Nothing AndAlso oListino.InizioIdPrezzo <= dDataInventario AndAlso _
                                    (oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo >= dDataInventario) Then
                                    ' The dctIva.Count = 1 test means several rates never match
                                    ' here. With a single rate, the list whose IdPrezzo was
                                    ' recorded is returned.
                                    If oListino.IdPrezzo = nIdPrezzo AndAlso dctIva.Count = 1 Then
                                        oListinoRitorno = oListino
                                        ' Currency comes from the article price-list container;
                                        ' "EUR" is the fallback when it has none.
                                        If oListinoArticolo.Valuta IsNot Nothing Then
                                            cIdValuta = oListinoArticolo.Valuta.IdValuta
                                        Else
                                            cIdValuta = "EUR"
                                        End If
                                        ' Exit For leaves only the inner Listini loop; the checks
                                        ' below break out of the outer For Each and then the
                                        ' While.
                                        Exit For
                                    End If
                                End If
                            Next
                        End If

                        If oListinoRitorno IsNot Nothing Then
                            Exit For
                        End If
                    Next

                    If oListinoRitorno IsNot Nothing Then
                        Exit While
                    End If

                End While

            End If

            'Se non ho ancora selezionato il listino
            If oListinoRitorno Is Nothing AndAlso dctIva.Count > 1 Then
                ' Menu entries: the rate description followed by the gross price and currency of
                ' the first valid list with that rate; the key is the VAT id as a string.
                Dim oListViewIva As New Collection
                ' Last rate actually added to the menu, used when only one entry results.
                Dim nLastIdIva As Long = 0

                Dim IvaDatas As IDictionaryEnumerator = dctIva.GetEnumerator
                Dim oItemList As DictionaryEntry

                While IvaDatas.MoveNext
                    oItemList = CType(IvaDatas.Current, DictionaryEntry)
                    Dim sqlIva As String = "select DESCR from IVA where IDIVA = :pIDIVA"
                    ' One query per rate. A rate with no IVA row or a null DESCR is left out of
                    ' the menu.
                    Dim rsIva As IRecordSet = Connection.ExecuteQuery(sqlIva, New clsParameters(":pIDIVA", CType(oItemList.Key, Long)))
                    If Not rsIva.EOF Then
                        If Not rsIva.Fields("descr").IsNull Then
                            ' Text grows below with " " & Lordo and then either the currency
                            ' symbol or " EUR", e.g. description, a space, the gross amount, a
                            ' space, the symbol.
                            Dim sDescrAliquota As String = CStr(rsIva.Fields("descr").Value)

                            For Each oListinoArticolo As ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
                                If oListinoArticolo.TipoListino IsNot Nothing AndAlso oListinoArticolo.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoArticolo.IdAnagrafica = nIdFornitore AndAlso oListinoArticolo.Listini IsNot Nothing Then

                                    For Each oListino As ClassiArticoli.clsListino In oListinoArticolo.Listini
                                        If oListino.IdStato = clsBaseDataWithStato.StatoValidoEnum.Valido AndAlso oListino.Iva IsNot Nothing AndAlso oListino.InizioIdPrezzo <= dDataInventario AndAlso _
                                                                   (oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo >= dDataInventario) Then
                                            ' Only the first valid list with this rate contributes
                                            ' its price, because Exit For follows.
                                            If oListino.Iva.IdIva = CType(oItemList.Key, Long) Then
                                                sDescrAliquota &= " " & oListino.Lordo.ToString
                                                If oListinoArticolo.Valuta IsNot Nothing Then
                                                    sDescrAliquota &= " " & oListinoArticolo.Valuta.Simbolo
                                                Else
                                                    ' The fallback appends the literal code "EUR" where
                                                    ' the other branch appends Valuta.Simbolo.
                                                    sDescrAliquota &= " EUR"
                                                End If
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            Next

                            oListViewIva.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(sDescrAliquota, CType(oItemList.Key, Long).ToString), Nothing, Nothing, Nothing)
                            nLastIdIva = CType(oItemList.Key, Long)
                        End If
                    End If
                End While

                ' If no rate had a description, Nothing is returned and cIdValuta is untouched.
                If oListViewIva.Count > 0 Then
                    ' One describable rate: pick its first valid list without prompting, using the
                    ' same filter and scan order as the first pass.
                    If oListViewIva.Count = 1 Then
                        'aggiungo il prezzo del memento --> uso una specie di switch
                        'funziona anche così se c'è un solo listino
                        For Each oListinoArticolo As ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
                            If oListinoArticolo.TipoListino IsNot Nothing AndAlso oListinoArticolo.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoArticolo.IdAnagrafica = nIdFornitore AndAlso oListinoArticolo.Listini IsNot Nothing Then
                                For Each oListino As ClassiArticoli.clsListino In oListinoArticolo.Listini
                                    If oListino.IdStato = clsBaseDataWithStato.StatoValidoEnum.Valido AndAlso oListino.Iva IsNot Nothing AndAlso oListino.InizioIdPrezzo <= dDataInventario AndAlso _
                                        (oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo >= dDataInventario) Then
                                        ' nLastIdIva is the only rate that reached the menu.
                                        If oListino.Iva.IdIva = nLastIdIva Then
                                            oListinoRitorno = oListino
                                            If oListinoArticolo.Valuta IsNot Nothing Then
                                                cIdValuta = oListinoArticolo.Valuta.IdValuta
                                            Else
                                                cIdValuta = "EUR"
                                            End If
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' Stops the outer scan once a list has been found.
                            If oListinoRitorno IsNot Nothing Then
                                Exit For
                            End If
                        Next
                    Else
                        ' TopMost menu of rates; it is closed and disposed right after the choice
                        ' is read.
                        Dim oFrmBoxMenu As New ClassiInterfaccia.frmBoxMenu With {.TopMost = True}
                        Dim Scelta As String = oFrmBoxMenu.MsgBoxMenu(False, "Aliquota " & oArticolo.Descr, "Selezionare l'aliquota da utilizzare", oListViewIva, False, Nothing, Nothing)
                        oFrmBoxMenu.Close()
                        oFrmBoxMenu.Dispose()

                        ' An empty choice or a key that does not parse as Long leaves the result
                        ' Nothing.
                        If Scelta.Trim <> "" Then
                            Dim nIdIva As Long = 0
                            If Long.TryParse(Scelta, nIdIva) Then

                                ' Rescans with the same filter and order as the first pass, so the
                                ' first valid list with the chosen rate is the one whose IdPrezzo
                                ' was recorded in dctIva.
                                For Each oListinoArticolo As ClassiArticoli.clsListinoArticolo In oArticolo.ListiniArticolo
                                    If oListinoArticolo.TipoListino IsNot Nothing AndAlso oListinoArticolo.TipoListino.IdTipoListino = clsTipoListino.DefTipiListino.Listino_Acquisto AndAlso oListinoArticolo.IdAnagrafica = nIdFornitore AndAlso oListinoArticolo.Listini IsNot Nothing Then
                                        For Each oListino As ClassiArticoli.clsListino In oListinoArticolo.Listini
                                            If oListino.IdStato = clsBaseDataWithStato.StatoValidoEnum.Valido AndAlso oListino.Iva IsNot Nothing AndAlso oListino.InizioIdPrezzo <= dDataInventario AndAlso _
                                                                                   (oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo = Date.MinValue OrElse oListino.FineIdPrezzo >= dDataInventario) Then
                                                If oListino.Iva.IdIva = nIdIva Then
                                                    oListinoRitorno = oListino
                                                    If oListinoArticolo.Valuta IsNot Nothing Then
                                                        cIdValuta = oListinoArticolo.Valuta.IdValuta
                                                    Else
                                                        cIdValuta = "EUR"
                                                    End If
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If

                                    ' Breaks the outer loop after the inner loop has found the
                                    ' list.
                                    If oListinoRitorno IsNot Nothing Then
                                        Exit For
                                    End If
                                Next
                            End If

                        End If

                    End If
                End If
            End If
        End If

        Return oListinoRitorno
    End Function

    ''' <summary>
    ''' Looks up a supplier id for the article straight from the database, independently of the
    ''' price lists loaded on the article object.
    ''' </summary>
    Private Function GetFornitoreArticolo(IdArticolo As Long) As Long
        ' 3 is the fallback id, returned whenever no better supplier is found and also on any
        ' exception.
        Dim nRet As Long = 3

        Try

            ' Only links to suppliers with id greater than 3 are looked for, and only the first
            ' returned row is read.
            Dim sql As String = "select * from articoli_anagrafica where idarticolo = :pIDARTICOLO and idanagrafica > 3"
            Dim rs As IRecordSet = oConnection.ExecuteQuery(sql, New clsParameters(":pIDARTICOLO", IdArticolo))
            If Not rs.EOF AndAlso Not rs.Fields("idanagrafica").IsNull Then
                nRet = rs.Fields("idanagrafica").Value
            Else
                ' Closed before the variable is reused for the second query; the single Close at
                ' the end then closes whichever record set is current.
                rs.Close()

                ' NVL and MAX return exactly one row: the highest supplier id on any price list of
                ' the article, or 0 when there is none. Unlike the first query this one has no ">
                ' 3" filter, so ids below 3 can be returned.
                sql = "select nvl(max(IDANAGRAFICA),0) as IDANAGRAFICA from LISTINI_ARTICOLI where IDARTICOLO = :pIDARTICOLO"
                rs = oConnection.ExecuteQuery(sql, New clsParameters(":pIDARTICOLO", IdArticolo))
                If Not rs.EOF Then
                    If Not rs.Fields("idanagrafica").IsNull Then
                        nRet = rs.Fields("idanagrafica").Value
                        ' Trace: price lists with supplier ids 1 and 2 give max 2, which is
                        ' returned as is; no price lists give 0, which becomes 3.
                        If nRet = 0 Then
                            nRet = 3
                        End If
                    Else
                        nRet = 3
                    End If
                Else
                    nRet = 3
                End If
            End If

            rs.Close()

        Catch ex As Exception
            ' Any database or conversion error collapses to the fallback 3.
            nRet = 3
        End Try

        Return nRet
    End Function

    ''' <summary>
    ''' Builds a detached 22-cell row for a category: only the second cell holds text (the category
    ''' description), and the rest are Nothing, empty strings or zeros. The cell order has to match
    ''' the grid's column order when the row is added.
    ''' </summary>
    Private Function CreateRow(ByVal oCategoria As ClassiArticoli.clsCategoriaArticolo) As DataGridViewRow
        Dim oRow As New DataGridViewRow

        Dim oCell As DataGridViewCell

        ' First cell is left Nothing.
        oCell = New DataGridViewTextBoxCell
        oCell.Value = Nothing
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        ' Left-aligned category description in the second cell.
        oCell.Value = oCategoria.Descr
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        oRow.Cells.Add(oCell)

        ' Right-aligned cells with an empty Format keep the numeric columns aligned even though
        ' they are blank on a category row.
        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oCell.Style.Format = ""
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = Nothing
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oCell.Style.Format = ""
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oCell.Style.Format = ""
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oCell.Style.Format = ""
        oCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        ' From here the cells hold numeric zeros or empty strings.
        oCell = New DataGridViewTextBoxCell
        oCell.Value = 0
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = 0
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = 0
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = 0
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = 0
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        oCell = New DataGridViewTextBoxCell
        oCell.Value = ""
        oRow.Cells.Add(oCell)

        ' Red background marks the row as a category row rather than an article row.
        oRow.DefaultCellStyle.BackColor = Color.Red

        Return oRow
    End Function

    ''' <summary>
    ''' Assigning this property drives the editors: a row calls OpenEdit, Nothing calls CloseEdit.
    ''' Setting the backing field directly skips that step.
    ''' </summary>
    Private Property RowSelected As DataGridViewRow
        Get
            Return oRowSelected
        End Get
        Set(value As DataGridViewRow)
            oRowSelected = value
            ' Nothing is the signal to leave edit mode.
            If oRowSelected IsNot Nothing Then
                OpenEdit()
            Else
                CloseEdit()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Disables and hides both the quantity and cost boxes, so no stale value can be typed in while
    ''' no row is selected.
    ''' </summary>
    Private Sub CloseEdit()
        Me.txtQta.Enabled = False
        Me.txtQta.Visible = False
        Me.txtCosto.Enabled = False
        Me.txtCosto.Visible = False
    End Sub


End Class
