' Turns short text function codes into keyboard-function descriptors (group, code, description,
' image) and numeric ids. It covers a fixed built-in set plus any functions registered in
' ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules. GetFunzioneTastiera and
' GetIdFunzione each try their own Select Case first and scan the external modules only when the
' code is not built in. GetListaFunzioni lists every known code, built-in first and external
' after, and GetCodiceFunzioneFromId reverses GetIdFunzione by walking that list. The two Select
' Case blocks and the array must stay in step: a code added to one must be added to the others.
Imports System.Drawing

Public Class clsCatalogoFunzioniEvBox
  ''' <summary>
  ''' Returns a descriptor for the given code and never returns Nothing. An unknown code still
  ''' yields a descriptor that carries the code, with an empty group and description and no image.
  ''' </summary>
  Public Shared Function GetFunzioneTastiera(ByVal Codice As String) As clsFunzioneTastiera
    Dim CurrentFnz As clsFunzioneTastiera = New clsFunzioneTastiera("", Codice, "", Nothing)
    ' Each Case sets this, so the external-module scan below runs only for codes that the built-in
    ' table does not know.
    Dim IsFunzione As Boolean = False
    Select Case Codice
     Case "LAYOUT_SX_DX" : CurrentFnz = New clsFunzioneTastiera("Tastiera", Codice, "Layout Sinistra/Destra", My.Resources.LAYOUT_SX_DX) : IsFunzione = True
     Case "FNZ_TASTIERA_BACK" : CurrentFnz = New clsFunzioneTastiera("Tastiera", Codice, "Menù Precedente", My.Resources.FNZ_TASTIERA_BACK) : IsFunzione = True
     Case "FNZ_TASTIERA_HOME" : CurrentFnz = New clsFunzioneTastiera("Tastiera", Codice, "Menù Principale", My.Resources.FNZ_TASTIERA_HOME) : IsFunzione = True
     Case "FNZ_EXIT" : CurrentFnz = New clsFunzioneTastiera("Applicazione", Codice, "Uscita", My.Resources.FNZ_EXIT) : IsFunzione = True
     Case "FNZ_ICONIZE" : CurrentFnz = New clsFunzioneTastiera("Applicazione", Codice, "Iconizza", My.Resources.FNZ_ICONIZE) : IsFunzione = True
     Case "FNZ_PAUSE" : CurrentFnz = New clsFunzioneTastiera("Applicazione", Codice, "Pausa", My.Resources.FNZ_PAUSE) : IsFunzione = True
     Case "FNZ_UNDO" : CurrentFnz = New clsFunzioneTastiera("Scontrino", Codice, "Annulla tutto", My.Resources.FNZ_UNDO) : IsFunzione = True
     Case "FNZ_STORNI_RESI" : CurrentFnz = New clsFunzioneTastiera("Scontrino", Codice, "Storni/Resi", My.Resources.FNZ_STORNI_RESI) : IsFunzione = True
     Case "FNZ_SCONTO" : CurrentFnz = New clsFunzioneTastiera("Scontrino", Codice, "Sconti", My.Resources.FNZ_SCONTO) : IsFunzione = True
     Case "FNZ_VENDITORE" : CurrentFnz = New clsFunzioneTastiera("Scontrino", Codice, "Venditore", My.Resources.FNZ_VENDITORE) : IsFunzione = True
     Case "FNZ_SERVICES" : CurrentFnz = New clsFunzioneTastiera("Servizi", Codice, "Funzioni di servizio", My.Resources.FNZ_SERVICES) : IsFunzione = True
     Case "FNZ_CASH_DRAWER" : CurrentFnz = New clsFunzioneTastiera("Periferiche", Codice, "Cassetto", My.Resources.FNZ_CASH_DRAWER) : IsFunzione = True
     Case "FNZ_BAR_CODE" : CurrentFnz = New clsFunzioneTastiera("Ricerca", Codice, "BarCode", My.Resources.FNZ_BAR_CODE) : IsFunzione = True
     Case "FNZ_SEARCH_1" : CurrentFnz = New clsFunzioneTastiera("Ricerca", Codice, "Ricerca su lista", My.Resources.FNZ_SEARCH_1) : IsFunzione = True
     Case "FNZ_SEARCH_2" : CurrentFnz = New clsFunzioneTastiera("Ricerca", Codice, "Ricerca su tutto", My.Resources.FNZ_SEARCH_2) : IsFunzione = True
     Case "FNZ_CARDS" : CurrentFnz = New clsFunzioneTastiera("Carte e Coupon", Codice, "Carte e Coupon", My.Resources.FNZ_CARDS) : IsFunzione = True
     Case "FNZ_LETTURA_REPARTI" : CurrentFnz = New clsFunzioneTastiera("Stampante Fiscale", Codice, "Lettura Reparti", My.Resources.FNZ_LETTURA_REPARTI) : IsFunzione = True
     Case "FNZ_CHIUSURA_GIORNATA" : CurrentFnz = New clsFunzioneTastiera("Stampante Fiscale", Codice, "Chiusura Giornata", My.Resources.FNZ_CHIUSURA_GIORNATA) : IsFunzione = True
     Case "FNZ_GIORNALE_DI_FONDO" : CurrentFnz = New clsFunzioneTastiera("Stampante Fiscale", Codice, "Giornale di Fondo", My.Resources.FNZ_GIORNALE_DI_FONDO) : IsFunzione = True
     Case "FNZ_DATA_ORA_STAMPANTE" : CurrentFnz = New clsFunzioneTastiera("Stampante Fiscale", Codice, "Data e Ora Stampante", My.Resources.FNZ_DATA_ORA_STAMPANTE) : IsFunzione = True
     Case "FNZ_RISTAMPA_CHIUSURA" : CurrentFnz = New clsFunzioneTastiera("Stampante Fiscale", Codice, "Ristampa Chiusura", My.Resources.FNZ_RISTAMPA_CHIUSURA) : IsFunzione = True
     Case "FNZ_RICEVUTE_FATTURE" : CurrentFnz = New clsFunzioneTastiera("Stampante Fiscale", Codice, "Funzioni per Ricevute/Fatture", My.Resources.FNZ_RICEVUTE_FATTURE) : IsFunzione = True
     Case "FNZ_LISTINO_PREZZI" : CurrentFnz = New clsFunzioneTastiera("Reports", Codice, "Listino Prezzi", My.Resources.FNZ_LISTINO_PREZZI) : IsFunzione = True
     Case "FNZ_INCASSO_OPERATORE" : CurrentFnz = New clsFunzioneTastiera("Reports", Codice, "Incasso Operatore", My.Resources.FNZ_INCASSO_OPERATORE) : IsFunzione = True
     Case "FNZ_ALTRI_REPORTS" : CurrentFnz = New clsFunzioneTastiera("Reports", Codice, "Altri Reports", My.Resources.FNZ_ALTRI_REPORTS) : IsFunzione = True
     Case "FNZ_ORDINI" : CurrentFnz = New clsFunzioneTastiera("Ordini", Codice, "Gestione Ordini", My.Resources.FNZ_ORDINI) : IsFunzione = True
     Case "FNZ_RITIRO_ORDINI" : CurrentFnz = New clsFunzioneTastiera("Ordini", Codice, "Ritiro Ordini", My.Resources.FNZ_RITIRO_ORDINI) : IsFunzione = True
     Case "FNZ_CONSEGNA_ORDINI" : CurrentFnz = New clsFunzioneTastiera("Ordini", Codice, "Consegna Ordini", My.Resources.FNZ_CONSEGNA_ORDINI) : IsFunzione = True
     Case "FNZ_ORDINI_DA_FATTURARE" : CurrentFnz = New clsFunzioneTastiera("Ordini", Codice, "Ordini da Fatturare", My.Resources.FNZ_ORDINI_DA_FATTURARE) : IsFunzione = True
     Case "FNZ_ASSEGNA_ORDINE_A_OPERATORE" : CurrentFnz = New clsFunzioneTastiera("Ordini", Codice, "Assegna Ordine a Operatore", My.Resources.FNZ_ASSEGNA_ORDINE_A_OPERATORE) : IsFunzione = True
     Case "FNZ_INTEGRAZIONE" : CurrentFnz = New clsFunzioneTastiera("Fondo cassa", Codice, "Integrazione", My.Resources.FNZ_INTEGRAZIONE) : IsFunzione = True
     Case "FNZ_PRELIEVO_BANCOMAT" : CurrentFnz = New clsFunzioneTastiera("Fondo cassa", Codice, "Prelievo Bancomat", My.Resources.FNZ_PRELIEVO_BANCOMAT) : IsFunzione = True
     Case "FNZ_DROP" : CurrentFnz = New clsFunzioneTastiera("Fondo cassa", Codice, "Drop", My.Resources.FNZ_DROP) : IsFunzione = True
     Case "FNZ_GRATTA_VINCI" : CurrentFnz = New clsFunzioneTastiera("Fondo cassa", Codice, "Pagamento Gratta&Vinci Vincenti", My.Resources.FNZ_GRATTA_VINCI) : IsFunzione = True
     Case "FNZ_PREFERITI" : CurrentFnz = New clsFunzioneTastiera("Utility", Codice, "Preferiti", My.Resources.FNZ_PREFERITI) : IsFunzione = True
     ' Images are not unique per code. This entry uses the Unione_transazioni resource, the next
     ' one reuses the FNZ_SEARCH_1 image, and FNZ_VENDITA_AL_COSTO shares the
     ' handwrite_message_search_128 image with FNZ_SOSPESO_LOAD.
     Case "FNZ_TRANSAZIONE_UNITA" : CurrentFnz = New clsFunzioneTastiera("Utility", Codice, "Transazione Unica", My.Resources.Unione_transazioni) : IsFunzione = True
     Case "FNZ_TAXFREE_REISSUESEARCH" : CurrentFnz = New clsFunzioneTastiera("Utility", Codice, "Ri-emissione Transazione TaxFree", My.Resources.FNZ_SEARCH_1) : IsFunzione = True
     Case "FNZ_SOSPESO_SAVE" : CurrentFnz = New clsFunzioneTastiera("Utility", Codice, "Sospendi Scontrino", My.Resources.handwrite_message_save_128) : IsFunzione = True
     Case "FNZ_SOSPESO_LOAD" : CurrentFnz = New clsFunzioneTastiera("Utility", Codice, "Ricerca Scontrino sospeso", My.Resources.handwrite_message_search_128) : IsFunzione = True
     Case "FNZ_VENDITA_AL_COSTO" : CurrentFnz = New clsFunzioneTastiera("Utility", Codice, "Vendita al prezzo di costo più alto", My.Resources.handwrite_message_search_128) : IsFunzione = True
    End Select
    ' The Nothing and Count checks let the lookup work when no external modules have been loaded.
    ' Because AndAlso short-circuits, Count is never read on a Nothing collection.
    If Not IsFunzione AndAlso ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules IsNot Nothing AndAlso ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.Count > 0 Then
      For Each de As DictionaryEntry In ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules
        Dim fnz As ClassiArticoli.clsFunzioneTastieraExternalAssembly = de.Value
        If fnz.Codice = Codice Then
          Try
            ' An external function's descriptor comes from a fresh instance created by the module,
            ' and its group is always "Funzioni Esterne". If CreateInstance or the instance's
            ' members throw, the exception is swallowed and the placeholder descriptor built at
            ' the top is returned.
            Dim Instance As ClassiArticoli.IFunzioneTastieraExternal = fnz.CreateInstance()
            CurrentFnz = New clsFunzioneTastiera("Funzioni Esterne", Instance.Codice, Instance.Descrizione, Instance.Image)
          Catch ex As Exception

          End Try
          ' The scan stops at the first module with a matching code, even when building its
          ' instance failed, so a later module with the same code is never tried.
          Exit For
        End If
      Next
    End If

    Return (CurrentFnz)

  End Function

  ''' <summary>
  ''' Builds the full catalogue of codes as a SortedList keyed 1, 2, 3… in insertion order.
  ''' Enumerating it gives the 40 built-in codes in the array's order, followed by external codes in
  ''' the enumeration order of Modules.
  ''' </summary>
  Public Shared Function GetListaFunzioni() As SortedList
    Dim FunzioniCollection As New SortedList
    ' Position in this array is display order, not the id: FNZ_VENDITORE is tenth here, but
    ' GetIdFunzione gives it 35.
    Dim ListaFunzioni() = {"LAYOUT_SX_DX", _
                          "FNZ_TASTIERA_BACK", _
                          "FNZ_TASTIERA_HOME", _
                          "FNZ_EXIT", _
                          "FNZ_ICONIZE", _
                          "FNZ_PAUSE", _
                          "FNZ_UNDO", _
                          "FNZ_STORNI_RESI", _
                          "FNZ_SCONTO", _
                          "FNZ_VENDITORE", _
                          "FNZ_SERVICES", _
                          "FNZ_CASH_DRAWER", _
                          "FNZ_BAR_CODE", _
                          "FNZ_SEARCH_1", _
                          "FNZ_SEARCH_2", _
                          "FNZ_CARDS", _
                          "FNZ_LETTURA_REPARTI", _
                          "FNZ_CHIUSURA_GIORNATA", _
                          "FNZ_GIORNALE_DI_FONDO", _
                          "FNZ_DATA_ORA_STAMPANTE", _
                          "FNZ_RISTAMPA_CHIUSURA", _
                          "FNZ_RICEVUTE_FATTURE", _
                          "FNZ_LISTINO_PREZZI", _
                          "FNZ_INCASSO_OPERATORE", _
                          "FNZ_ALTRI_REPORTS", _
                          "FNZ_ORDINI", _
                          "FNZ_RITIRO_ORDINI", _
                          "FNZ_CONSEGNA_ORDINI", _
                          "FNZ_ORDINI_DA_FATTURARE", _
                          "FNZ_ASSEGNA_ORDINE_A_OPERATORE", _
                          "FNZ_INTEGRAZIONE", _
                          "FNZ_PRELIEVO_BANCOMAT", _
                          "FNZ_DROP", _
                          "FNZ_GRATTA_VINCI", _
                          "FNZ_PREFERITI", _
                          "FNZ_TRANSAZIONE_UNITA", _
                          "FNZ_TAXFREE_REISSUESEARCH", _
                          "FNZ_SOSPESO_SAVE", _
                          "FNZ_SOSPESO_LOAD", _
                          "FNZ_VENDITA_AL_COSTO"}

    If ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules IsNot Nothing AndAlso ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.Count > 0 Then
      For Each de As DictionaryEntry In ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules
        Dim fnz As ClassiArticoli.clsFunzioneTastieraExternalAssembly = de.Value
        ' The upper bound is set to the old length, so the array grows by exactly one slot on each
        ' pass. For example, 40 elements become 41 and the new code goes into index 40.
        ReDim Preserve ListaFunzioni(ListaFunzioni.Length)
        ListaFunzioni(ListaFunzioni.Length - 1) = fnz.Codice
      Next
    End If

    For Each Codice As String In ListaFunzioni
      ' Keys are Count + 1, so they run from 1 with no gaps and the SortedList's key order matches
      ' the order in which codes were added. With two external modules the keys are 1 to 42. Each
      ' entry is built from the code alone through the single-argument constructor.
      FunzioniCollection.Add(FunzioniCollection.Count + 1, New clsFunzioneTastiera(Codice))
    Next

    Return (FunzioniCollection)
  End Function
  ''' <summary>
  ''' Maps a code to its numeric id: 1 to 40 for built-in codes, the module's IdFunzione for an
  ''' external code, and 0 when the code is unknown and no module matches.
  ''' </summary>
  Public Shared Function GetIdFunzione(ByVal Codice As String) As Long
    Dim Id As Long = 0
    Select Case Codice
     Case "LAYOUT_SX_DX" : Id = 1
     Case "FNZ_TASTIERA_BACK" : Id = 2
     Case "FNZ_TASTIERA_HOME" : Id = 3
     Case "FNZ_EXIT" : Id = 4
     Case "FNZ_ICONIZE" : Id = 5
     Case "FNZ_PAUSE" : Id = 6
     Case "FNZ_UNDO" : Id = 7
     Case "FNZ_STORNI_RESI" : Id = 8
     Case "FNZ_SCONTO" : Id = 9
     Case "FNZ_SERVICES" : Id = 10
     Case "FNZ_CASH_DRAWER" : Id = 11
     Case "FNZ_BAR_CODE" : Id = 12
     Case "FNZ_SEARCH_1" : Id = 13
     Case "FNZ_SEARCH_2" : Id = 14
     Case "FNZ_CARDS" : Id = 15
     Case "FNZ_LETTURA_REPARTI" : Id = 16
     Case "FNZ_CHIUSURA_GIORNATA" : Id = 17
     Case "FNZ_GIORNALE_DI_FONDO" : Id = 18
     Case "FNZ_DATA_ORA_STAMPANTE" : Id = 19
     Case "FNZ_RISTAMPA_CHIUSURA" : Id = 20
     Case "FNZ_RICEVUTE_FATTURE" : Id = 21
     Case "FNZ_LISTINO_PREZZI" : Id = 22
     Case "FNZ_INCASSO_OPERATORE" : Id = 23
     Case "FNZ_ALTRI_REPORTS" : Id = 24
     Case "FNZ_ORDINI" : Id = 25
     Case "FNZ_RITIRO_ORDINI" : Id = 26
     Case "FNZ_CONSEGNA_ORDINI" : Id = 27
     Case "FNZ_ORDINI_DA_FATTURARE" : Id = 28
     Case "FNZ_ASSEGNA_ORDINE_A_OPERATORE" : Id = 29
     Case "FNZ_INTEGRAZIONE" : Id = 30
     Case "FNZ_PRELIEVO_BANCOMAT" : Id = 31
     Case "FNZ_DROP" : Id = 32
     Case "FNZ_GRATTA_VINCI" : Id = 33
     Case "FNZ_PREFERITI" : Id = 34
     ' Ids follow a different order from the array in GetListaFunzioni. FNZ_SCONTO is 9, then
     ' FNZ_SERVICES through FNZ_PREFERITI take 10 to 34, and FNZ_VENDITORE comes after them with
     ' 35.
     Case "FNZ_VENDITORE" : Id = 35
     Case "FNZ_TRANSAZIONE_UNITA" : Id = 36
     Case "FNZ_TAXFREE_REISSUESEARCH" : Id = 37
     Case "FNZ_SOSPESO_SAVE" : Id = 38
     Case "FNZ_SOSPESO_LOAD" : Id = 39
     Case "FNZ_VENDITA_AL_COSTO" : Id = 40
    End Select
    ' Zero doubles as the "not built in" signal, so the external scan runs only for codes that the
    ' Select Case did not match.
    If Id = 0 Then
      If ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules IsNot Nothing AndAlso ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules.Count > 0 Then
        For Each de As DictionaryEntry In ClassiArticoli.clsFunzioneTastieraExternalAssembly.Modules
          Dim fnz As ClassiArticoli.clsFunzioneTastieraExternalAssembly = de.Value
          If fnz.Codice = Codice Then
            ' The external id is used exactly as the module reports it. Nothing here checks it
            ' against the built-in range 1 to 40.
            Id = fnz.IdFunzione
            Exit For
          End If
        Next
      End If
    End If
    Return (Id)

  End Function
  ''' <summary>
  ''' Reverse lookup of GetIdFunzione. Every call rebuilds the whole catalogue and resolves each
  ''' code's id again, so the cost grows with the number of functions. Returns an empty string when
  ''' no code maps to the id.
  ''' </summary>
  Public Shared Function GetCodiceFunzioneFromId(ByVal Id As Long) As String
    Dim Codice As String = ""
    ' Enumerating the SortedList yields DictionaryEntry pairs in ascending key order, so the
    ' search follows catalogue order.
    For Each de As DictionaryEntry In GetListaFunzioni()
      Dim fnz As clsFunzioneTastiera = de.Value
      ' The first code in catalogue order whose id equals the argument wins. For example, Id 35
      ' passes the first nine built-ins and returns "FNZ_VENDITORE" at the tenth entry. An
      ' argument of 0 matches only a code whose id resolves to 0, which no built-in code does.
      If GetIdFunzione(fnz.Codice) = Id Then
        Codice = fnz.Codice
        Exit For
      End If
    Next
    Return (Codice)
  End Function
End Class
