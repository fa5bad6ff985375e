' Loads and saves per-item data for clsArticolo through its Connection: price lists,
' DECODE_ARTICOLI codes, the assigned printer, the linked MODELLI_SCONTRINI_CORTESIA models, the
' articoli_da_pesare flag and discount percentages. The loaders fill instance state
' (ListiniArticolo, oListaDecodeArticolo, IdPrint, oListaModScontriniCortesia, FlagBilancia) that
' other members read later. Both GetCreateIDPrezzo methods search ListiniArticolo, so
' LoadListiniArticolo should run before them. They find or insert a listini_articoli row for the
' list type and currency, then find or insert a LISTINO price row and return it as a clsListino.
' Most methods catch their own exceptions and report failure through a return value or a default.
Imports Priradex.Data
Namespace ClassiArticoli
Partial Public Class clsArticolo
#Region " Declare "
#End Region

#Region " Properties "
    ''' <summary>
    ''' Replaces oDistintaBase with a clsDistintaBase built from this item's Connection, IdArticolo
    ''' and IdSeriale, passing HandlerLoad to its constructor unchanged; returns True when that
    ''' construction succeeds.
    ''' </summary>
    Public Function LoadDistintaBase(ByVal HandlerLoad As System.EventHandler) As Boolean
        Dim lRet As Boolean = True
        Try
            ' If the constructor throws, oDistintaBase keeps its previous value, and the function
            ' returns False.
            oDistintaBase = New clsDistintaBase(Connection, IdArticolo, IdSeriale, HandlerLoad)

        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    ''' <summary>
    ''' Rebuilds oListaDecodeArticolo from the DECODE_ARTICOLI rows for this item. The list is reset
    ''' before the query, so on a query error it stays empty or holds the rows read so far, and the
    ''' function still returns True. It is declared without a return type, so its result is an
    ''' Object holding True.
    ''' </summary>
    Public Function LoadDecodeArticolo()
        oListaDecodeArticolo = New System.Collections.SortedList
        Try
            Dim cSql As New System.Text.StringBuilder
            cSql.Append("SELECT ")
            cSql.Append(" IDARTICOLO,IDANAGRAFICA,COD_EXTERN,COD_CATALOGO,BAR_CODE")
            cSql.Append(" FROM DECODE_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO")
            Dim oDatas As IRecordSet = Connection.ExecuteQuery(cSql.ToString, New clsParameters(":pIDARTICOLO", nIdArticolo))

            While Not oDatas.EOF
                ' Null columns fall back to 0 or an empty string, so each row yields a
                ' clsDecodeArticolo even when only some of its codes are set.
                Dim nIdAnagrafica As Long = 0
                Dim cCodExtern As String = ""
                Dim cCodCatalogo As String = ""
                Dim cBarCode As String = ""
                If Not oDatas.Fields("idanagrafica").IsNull Then
                    nIdAnagrafica = oDatas.Fields("idanagrafica").Value
                End If
                If Not oDatas.Fields("cod_extern").IsNull Then
                    cCodExtern = oDatas.Fields("cod_extern").Value.ToString
                End If
                If Not oDatas.Fields("cod_catalogo").IsNull Then
                    cCodCatalogo = oDatas.Fields("cod_catalogo").Value.ToString
                End If
                If Not oDatas.Fields("bar_code").IsNull Then
                    cBarCode = oDatas.Fields("bar_code").Value.ToString
                End If
                Dim oDecodeArticolo As New clsDecodeArticolo(IdArticolo, nIdAnagrafica, cCodExtern, cCodCatalogo, cBarCode)
                ' Keys are consecutive integers starting at 1 in read order; for example, three
                ' rows get keys 1, 2 and 3, so the SortedList keeps the order the database
                ' returned.
                oListaDecodeArticolo.Add(oListaDecodeArticolo.Count + 1, oDecodeArticolo)

                oDatas.MoveNext()
            End While
            oDatas.Close()
        Catch ex As Exception
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Caricamento listini acquisto e vendita
    ''' </summary>
    Public Function LoadListiniArticolo(Optional ByVal lAncheListiniDiAcquisto As Boolean = False) As Boolean
        ' Returns True once the list query has been read in full. Any exception after
        ' ListiniArticolo.Clear returns False and leaves whatever entries were already added.
        Dim lRet As Boolean = False

        ListiniArticolo.Clear()

        Dim cSql As String
        Dim oDatas As IRecordSet

        Try
            cSql = ""
            ' Without lAncheListiniDiAcquisto only list types with tl.tipo = 0 are read; with it,
            ' every list whose type joins to tipo_listino is loaded.
            If lAncheListiniDiAcquisto = False Then

                cSql = "select la.IDLISTINO from listini_articoli la, tipo_listino tl"
                cSql &= " where la.idarticolo = :pIDARTICOLO"
                cSql &= " and tl.tipo = 0" 'LISTINO TIPO VENDITA
                cSql &= " and la.idtipo_listino = tl.idtipo_listino"
            Else
                cSql = "select la.IDLISTINO from listini_articoli la, tipo_listino tl"
                cSql &= " where la.idarticolo = :pIDARTICOLO"
                cSql &= " and la.idtipo_listino = tl.idtipo_listino"
            End If
            oDatas = Connection.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pIDARTICOLO", IdArticolo))

            While oDatas.EOF = False
                ' Each row builds a clsListinoArticolo from its IDLISTINO and the connection.
                ListiniArticolo.Add(New clsListinoArticolo(CLng(oDatas.Fields("idlistino").Value), Connection))
                oDatas.MoveNext()
            End While

            oDatas.Close()
            lRet = True

            ' For an item with a variable price, Iva is replaced only when every clsListino under
            ' every loaded list shares one IdIva. Example: rates 5, 5, 5 set Iva to rate 5, while
            ' rates 5 then 7 set the marker to -1 and leave Iva untouched.
            If lRet AndAlso PrezzoVariabile AndAlso ListiniArticolo.Count > 0 Then
                'ricerco FLAG iva applicata al prezzo variabile
                Dim nIdIvaPrezzoVariabile As Long = 0
                For Each oListinoArticolo As clsListinoArticolo In ListiniArticolo
                    For Each oListino As clsListino In oListinoArticolo.Listini
                        ' Zero means no rate has been seen yet, so a listino whose IdIva is 0 does
                        ' not fix the value; -1 marks a conflict.
                        If nIdIvaPrezzoVariabile = 0 Then
                            nIdIvaPrezzoVariabile = oListino.Iva.IdIva
                        ElseIf nIdIvaPrezzoVariabile <> oListino.Iva.IdIva Then
                            nIdIvaPrezzoVariabile = -1
                            Exit For
                        End If
                    Next
                    ' The inner Exit For leaves only the Listini loop, so this check is needed to
                    ' stop the outer loop as well.
                    If nIdIvaPrezzoVariabile = -1 Then
                        Exit For
                    End If
                Next
                If nIdIvaPrezzoVariabile > 0 Then
                    Iva = New clsIVA(nIdIvaPrezzoVariabile, Connection, False)
                End If
            End If
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
    ''' <summary>
    ''' Finds or creates a price of Valore (gross when lLordo is set, otherwise net) for this item,
    ''' in the list with type IdTipoListino and currency IdValuta. It first matches in memory, then
    ''' looks in LISTINO, then inserts. Any exception returns Nothing, including the case where no
    ''' Iva is available for the calculation. Inside this method the Connection parameter hides the
    ''' class property, so only oCon, clsTipoListino and clsValuta use it, and every query goes
    ''' through Me.Connection.
    ''' </summary>
    Public Function GetCreateIDPrezzoLIBERO_CHIUSO_DISABILITATO(ByVal Valore As Decimal, ByVal lLordo As Boolean, ByVal IdTipoListino As Long, ByVal IdValuta As String, ByVal Connection As IConnection) As clsListino
        Dim oListino As clsListino = Nothing
        'Prima cerco se l'articolo possiede i listini, Vendita o Acquisto che sia
        Dim cSql As String = ""
        Try

            Dim oTmpListinoArticolo As clsListinoArticolo = Nothing
            Dim oListinoArticolo As clsListinoArticolo = Nothing

            'Controllo se esiste il listinoArticolo...
            For Each oTmpListinoArticolo In ListiniArticolo
                ' And evaluates both sides, so a list without a TipoListino or Valuta raises an
                ' exception and the method returns Nothing. The first matching list wins.
                If oTmpListinoArticolo.TipoListino.IdTipoListino = IdTipoListino And _
                    oTmpListinoArticolo.Valuta.IdValuta = IdValuta Then
                    'Trovato...
                    oListinoArticolo = oTmpListinoArticolo
                    Exit For
                End If
            Next

            If oCon Is Nothing Then
                oCon = Connection
            End If

            ' When no list exists for this type and currency, a listini_articoli row is inserted
            ' with anagrafica and variante set to 0. It is also added to ListiniArticolo, so later
            ' calls find it in memory.
            If IsNothing(oListinoArticolo) Then
                oListinoArticolo = New clsListinoArticolo(0, IdTipoListino, 0, 0, IdValuta, Me.Connection)
                ' GetNewIDLISTINO reads the current maximum id, so the id must be taken right
                ' before the insert below.
                oListinoArticolo.IdListino = GetNewIDLISTINO()

                cSql = "insert into listini_articoli"
                cSql &= " ("
                cSql &= " idlistino,"
                cSql &= " idarticolo,"
                cSql &= " idanagrafica,"
                cSql &= " idtipo_listino,"
                cSql &= " idvariante,"
                cSql &= " idvaluta"
                cSql &= " )"
                cSql &= " values"
                cSql &= " ("
                cSql &= " " & oListinoArticolo.IdListino.ToString & ","
                cSql &= " " & IdArticolo.ToString & ","
                cSql &= " " & oListinoArticolo.IdAnagrafica.ToString & ","
                cSql &= " " & oListinoArticolo.TipoListino.IdTipoListino.ToString & ","
                cSql &= " " & oListinoArticolo.IdVariante.ToString & ","
                ' The currency code is written as a string literal, with single quotes doubled so
                ' the value stays a single SQL string.
                cSql &= " '" & oListinoArticolo.Valuta.IdValuta.Replace("'", "''") & "'"
                cSql &= " )"

                ' A logging failure is ignored, so it cannot stop the insert.
                Try
                    'VARIAZIONE_PREZZO
                    Call clsListino.LogCambioListino(Me.Connection, "GetCreateIDPrezzoLIBERO_CHIUSO_DISABILITATO (LISTINI_ARTICOLI) cSQ = " & cSql, Nothing)
                Catch ex_log As Exception

                End Try

                Me.Connection.ExecuteNonQuery(cSql, False)
                'La aggiungo...
                ListiniArticolo.Add(oListinoArticolo)
            End If

            Dim oTmpListino As clsListino = Nothing
            Dim oListinoTrovato As clsListino = Nothing

            'Controllo se esiste il listino...
            For Each oTmpListino In oListinoArticolo.Listini
                ' Iva is filled from the first existing price that has a rate; the insert branch
                ' below uses it to split Valore.
                If Iva Is Nothing AndAlso Not oTmpListino.Iva Is Nothing Then
                    Iva = New clsIVA(oTmpListino.Iva.IdIva, oCon, False)
                End If
                If lLordo Then
                    If oTmpListino.Lordo = Valore Then
                        'Trovato...
                        oListinoTrovato = oTmpListino
                        Exit For
                    End If
                Else
                    If oTmpListino.Netto = Valore Then
                        'Trovato...
                        oListinoTrovato = oTmpListino
                        Exit For
                    End If
                End If
            Next

            ' The database lookup matches IMPORTO for a gross value and IMPONIBILE for a net one.
            ' It accepts either IDSTATO=1, PREZZO_VARIABILE=1 with FINE_IDPREZZO set, or
            ' IDSTATO=0, PREZZO_VARIABILE=0 with FINE_IDPREZZO null. Only the first returned row
            ' is used.
            If IsNothing(oListinoTrovato) Then
                Dim oParams As New clsParameters
                oParams.Add(":pIDLISTINO", oListinoArticolo.IdListino)
                oParams.Add(":pVALORE", Valore)

                If lLordo Then
                    cSql = "SELECT IDPREZZO FROM LISTINO WHERE IDLISTINO = :pIDLISTINO AND IMPORTO = :pVALORE AND IDSTATO=1 AND PREZZO_VARIABILE=1 AND FINE_IDPREZZO IS NOT NULL UNION ALL SELECT IDPREZZO FROM LISTINO WHERE IDLISTINO = :pIDLISTINO AND IMPORTO = :pVALORE AND IDSTATO=0 AND PREZZO_VARIABILE=0 AND FINE_IDPREZZO IS NULL"
                Else
                    cSql = "SELECT IDPREZZO FROM LISTINO WHERE IDLISTINO = :pIDLISTINO AND IMPONIBILE = :pVALORE AND IDSTATO=1 AND PREZZO_VARIABILE=1 AND FINE_IDPREZZO IS NOT NULL UNION ALL SELECT IDPREZZO FROM LISTINO WHERE IDLISTINO = :pIDLISTINO AND IMPONIBILE = :pVALORE AND IDSTATO=0 AND PREZZO_VARIABILE=0 AND FINE_IDPREZZO IS NULL"
                End If

                Dim orec As IRecordSet = Me.Connection.ExecuteQuery(cSql, oParams)
                If Not orec.EOF Then
                    oListinoTrovato = New clsListino(Long.Parse(orec.Fields("idprezzo").Value.ToString), Me.Connection)
                End If
                orec.Close()
            End If

            If oListinoTrovato Is Nothing Then
                If lLordo Then
                    ' For gross input, Valore becomes Lordo, while Netto and ValIva come from
                    ' Iva.CalcImponibile and Iva.ScorporoIva.
                    oListinoTrovato = New clsListino(Iva.CalcImponibile(Valore, -1), Iva.IdIva, Valore, Iva.ScorporoIva(Valore, -1), Me.Connection)
                Else
                    ' For net input, Valore becomes Netto, the gross amount comes from
                    ' Iva.CalcImporto, and ValIva comes from Iva.CalcIva.
                    Dim infr As Decimal = Iva.CalcImporto(Valore, -1)
                    oListinoTrovato = New clsListino(Valore, Iva.IdIva, infr, Iva.CalcIva(Valore, -1), Me.Connection)
                End If

                oListinoTrovato.PrezzoVariabile = True
                oListinoTrovato.QtaUni = 1
                If oListinoTrovato.TipoListino Is Nothing Then
                    oListinoTrovato.TipoListino = New clsTipoListino(IdTipoListino, Connection)
                    oListinoTrovato.TipoListino.IdValuta = IdValuta
                End If
                If oListinoTrovato.Valuta Is Nothing Then
                    oListinoTrovato.Valuta = New clsValuta(IdValuta, Connection)
                End If

                ' The row is inserted with idstato 1, prezzo_variabile 1, and both inizio_idprezzo
                ' and fine_idprezzo set to the database's current time. That is the first
                ' combination the lookup above accepts, so a later call finds the row there.
                cSql = "insert into listino "
                cSql &= " ("
                cSql &= " idstato,"
                cSql &= " idlistino,"
                cSql &= " imponibile,"
                cSql &= " idiva,"
                cSql &= " importo,"
                cSql &= " val_iva,"
                cSql &= " qta_min,"
                cSql &= " qta_max,"
                cSql &= " qta_uni,"
                cSql &= " prezzo_variabile,"
                cSql &= " inizio_idprezzo,"
                cSql &= " fine_idprezzo"
                cSql &= " )"
                cSql &= " values"
                cSql &= " ("
                cSql &= " 1,"
                cSql &= " " & oListinoArticolo.IdListino.ToString & ","
                ' Decimal.ToString follows the current culture, and swapping the comma for a dot
                ' gives an SQL numeric literal; for example, 12,5 becomes 12.5.
                cSql &= " " & oListinoTrovato.Netto.ToString.Replace(",", ".") & ","
                cSql &= " " & oListinoTrovato.Iva.IdIva.ToString & ","
                cSql &= " " & oListinoTrovato.Lordo.ToString.Replace(",", ".") & ","
                cSql &= " " & oListinoTrovato.ValIva.ToString.Replace(",", ".") & ","
                cSql &= " null,"
                cSql &= " null,"
                cSql &= " " & oListinoTrovato.QtaUni.ToString.Replace(",", ".") & ","
                cSql &= " " & IIf(oListinoTrovato.PrezzoVariabile, "1", "0") & ","
                cSql &= " sysdate,"
                cSql &= " sysdate"
                cSql &= " )"


                ' This ExecuteNonQuery overload returns the generated IDPREZZO, which is stored on
                ' the new clsListino. Unlike in GetCreateIDPrezzoVariabile, the new price is not
                ' added to oListinoArticolo.Listini here.
                oListinoTrovato.IdPrezzo = Convert.ToInt64(Me.Connection.ExecuteNonQuery(cSql, "IDPREZZO", False))
                Try
                    'VARIAZIONE_PREZZO
                    Call clsListino.LogCambioListino(Me.Connection, "GetCreateIDPrezzoLIBERO_CHIUSO_DISABILITATO (LISTINO) cSQ = " & cSql, oListinoTrovato)
                Catch ex_log As Exception

                End Try

            End If
            oListino = oListinoTrovato

        Catch ex As Exception
            oListino = Nothing
        End Try
        Return oListino
    End Function
    ''' <summary>
    ''' Performs the same find-or-create as GetCreateIDPrezzoLIBERO_CHIUSO_DISABILITATO, with three
    ''' differences. The price is always gross, matching checks only the in-memory Listini with no
    ''' database lookup, and the new row is added to Listini. Any exception returns Nothing.
    ''' </summary>
    Public Function GetCreateIDPrezzoVariabile(ByVal PrezzoLordo As Decimal, ByVal IdTipoListino As Long, ByVal IdValuta As String, ByVal Connection As IConnection) As clsListino
        Dim oListino As clsListino = Nothing
        'Prima cerco se l'articolo possiede i listini, Vendita o Acquisto che sia
        Dim cSql As String = ""
        Try

            Dim oTmpListinoArticolo As clsListinoArticolo = Nothing
            Dim oListinoArticolo As clsListinoArticolo = Nothing

            'Controllo se esiste il listinoArticolo...
            For Each oTmpListinoArticolo In ListiniArticolo
                If oTmpListinoArticolo.TipoListino.IdTipoListino = IdTipoListino And _
                    oTmpListinoArticolo.Valuta.IdValuta = IdValuta Then
                    'Trovato...
                    oListinoArticolo = oTmpListinoArticolo
                    Exit For
                End If
            Next

            If oCon Is Nothing Then
                oCon = Connection
            End If

            If IsNothing(oListinoArticolo) Then
                oListinoArticolo = New clsListinoArticolo(0, IdTipoListino, 0, 0, IdValuta, Me.Connection)
                oListinoArticolo.IdListino = GetNewIDLISTINO()

                cSql = "insert into listini_articoli"
                cSql &= " ("
                cSql &= " idlistino,"
                cSql &= " idarticolo,"
                cSql &= " idanagrafica,"
                cSql &= " idtipo_listino,"
                cSql &= " idvariante,"
                cSql &= " idvaluta"
                cSql &= " )"
                cSql &= " values"
                cSql &= " ("
                cSql &= " " & oListinoArticolo.IdListino.ToString & ","
                cSql &= " " & IdArticolo.ToString & ","
                cSql &= " " & oListinoArticolo.IdAnagrafica.ToString & ","
                cSql &= " " & oListinoArticolo.TipoListino.IdTipoListino.ToString & ","
                cSql &= " " & oListinoArticolo.IdVariante.ToString & ","
                cSql &= " '" & oListinoArticolo.Valuta.IdValuta.Replace("'", "''") & "'"
                cSql &= " )"
                Try
                    'VARIAZIONE_PREZZO
                    Call clsListino.LogCambioListino(Me.Connection, "GetCreateIDPrezzoVariabile (LISTINI_ARTICOLI) cSQ = " & cSql, Nothing)
                Catch ex_log As Exception

                End Try

                Me.Connection.ExecuteNonQuery(cSql, False)
                'La aggiungo...
                ListiniArticolo.Add(oListinoArticolo)
            End If

            Dim oTmpListino As clsListino = Nothing
            Dim oListinoTrovato As clsListino = Nothing

            'Controllo se esiste il listino...
            For Each oTmpListino In oListinoArticolo.Listini
                If Iva Is Nothing AndAlso Not oTmpListino.Iva Is Nothing Then
                    Iva = New clsIVA(oTmpListino.Iva.IdIva, oCon, False)
                End If
                ' Decimal equality ignores trailing zeros, so 10.00 matches 10 but 10.001 does
                ' not.
                If oTmpListino.Lordo = PrezzoLordo Then
                    'Trovato...
                    oListinoTrovato = oTmpListino
                    Exit For
                End If
            Next

            If IsNothing(oListinoTrovato) Then
                oListinoTrovato = New clsListino(Iva.CalcImponibile(PrezzoLordo, -1), Iva.IdIva, PrezzoLordo, Iva.ScorporoIva(PrezzoLordo, -1), Me.Connection)
                oListinoTrovato.PrezzoVariabile = True
                oListinoTrovato.QtaUni = 1
                If oListinoTrovato.TipoListino Is Nothing Then
                    oListinoTrovato.TipoListino = New clsTipoListino(IdTipoListino, Connection)
                    oListinoTrovato.TipoListino.IdValuta = IdValuta
                End If
                If oListinoTrovato.Valuta Is Nothing Then
                    oListinoTrovato.Valuta = New clsValuta(IdValuta, Connection)
                End If

                cSql = "insert into listino "
                cSql &= " ("
                cSql &= " idstato,"
                cSql &= " idlistino,"
                cSql &= " imponibile,"
                cSql &= " idiva,"
                cSql &= " importo,"
                cSql &= " val_iva,"
                cSql &= " qta_min,"
                cSql &= " qta_max,"
                cSql &= " qta_uni,"
                cSql &= " prezzo_variabile,"
                cSql &= " inizio_idprezzo,"
                cSql &= " fine_idprezzo"
                cSql &= " )"
                cSql &= " values"
                cSql &= " ("
                ' This row gets idstato 0, prezzo_variabile 1 and a null fine_idprezzo, unlike the
                ' row created by GetCreateIDPrezzoLIBERO_CHIUSO_DISABILITATO.
                cSql &= " 0,"
                cSql &= " " & oListinoArticolo.IdListino.ToString & ","
                cSql &= " " & oListinoTrovato.Netto.ToString.Replace(",", ".") & ","
                cSql &= " " & oListinoTrovato.Iva.IdIva.ToString & ","
                cSql &= " " & PrezzoLordo.ToString.Replace(",", ".") & ","
                ' val_iva is recomputed from PrezzoLordo through the new listino's own Iva rather
                ' than read from its ValIva property.
                cSql &= " " & oListinoTrovato.Iva.ScorporoIva(PrezzoLordo, -1).ToString.Replace(",", ".") & ","
                cSql &= " null,"
                cSql &= " null,"
                cSql &= " " & oListinoTrovato.QtaUni.ToString.Replace(",", ".") & ","
                cSql &= " " & IIf(oListinoTrovato.PrezzoVariabile, "1", "0") & ","
                cSql &= " sysdate,"
                cSql &= " null"
                cSql &= " )"

                oListinoTrovato.IdPrezzo = Convert.ToInt64(Me.Connection.ExecuteNonQuery(cSql, "IDPREZZO", False))
                Try
                    'VARIAZIONE_PREZZO
                    Call clsListino.LogCambioListino(Me.Connection, "GetCreateIDPrezzoVariabile (LISTINO) cSQ = " & cSql, oListinoTrovato)
                Catch ex_log As Exception

                End Try

                ' Adding the price here means a later call with the same gross amount finds it
                ' instead of inserting a duplicate.
                oListinoArticolo.Listini.Add(oListinoTrovato)
            End If

            oListino = oListinoTrovato

        Catch ex As Exception
            oListino = Nothing
        End Try
        Return oListino
    End Function

#Region " Funzioni esterne/interne "
    ''' <summary>
    ''' The next list id is the table maximum plus one. With ids up to 41 it returns 42, and on an
    ''' empty table nvl yields 0, so the result is 1. On an error it returns 0.
    ''' </summary>
    Private Function GetNewIDLISTINO() As Long
        Dim nIDLISTINO As Long = 0
        Try
            Dim cSql As String = "select nvl(max(idlistino),0) as idlistino from listini_articoli"
            Dim oDatas As IRecordSet = Connection.ExecuteQuery(cSql)
            If oDatas.EOF = False Then
                If oDatas.Fields("idlistino").IsNull = False Then
                    nIDLISTINO = oDatas.Fields("idlistino").Value + 1
                Else
                    nIDLISTINO = 1
                End If
            Else
                nIDLISTINO = 1
            End If
            oDatas.Close()

        Catch ex As Exception
        End Try

        Return nIDLISTINO
    End Function
    ''' <summary>
    ''' Sets IdPrint from stampanti_articoli. No row gives 0, a row with a null idprint leaves
    ''' IdPrint unchanged, and an error gives 0.
    ''' </summary>
    Public Sub LoadIdPrint()
        Try
            Dim cSql As String = "select idprint from stampanti_articoli where idarticolo = " & IdArticolo.ToString
            Dim oDatas As IRecordSet = Connection.ExecuteQuery(cSql)
            If oDatas.EOF = False Then
                If oDatas.Fields("idprint").IsNull = False Then
                    IdPrint = oDatas.Fields("idprint").Value
                End If
            Else
                IdPrint = 0
            End If
            oDatas.Close()
        Catch ex As Exception
            IdPrint = 0
        End Try
    End Sub

    ''' <summary>
    ''' oListaModScontriniCortesia stays Nothing when the item has no linked enabled model or the
    ''' query fails. Otherwise it holds one clsModelloScontrinoCortesia per linked model, ordered by
    ''' IDCORTESIA.
    ''' </summary>
    Public Sub LoadScontriniCortesia()
        oListaModScontriniCortesia = Nothing
        Try
            Dim cSql As String = "SELECT MODELLI_SCONTRINI_CORTESIA.IDCORTESIA, MODELLI_SCONTRINI_CORTESIA.DESCR, MODELLI_SCONTRINI_CORTESIA.TESTO FROM MODELLI_SCONTRINI_CORTESIA, ARTICOLI_SCONTRINI_CORTESIA WHERE MODELLI_SCONTRINI_CORTESIA.ENABLED = 1 AND ARTICOLI_SCONTRINI_CORTESIA.IDARTICOLO = :pIDARTICOLO AND MODELLI_SCONTRINI_CORTESIA.IDCORTESIA = ARTICOLI_SCONTRINI_CORTESIA.IDCORTESIA ORDER BY MODELLI_SCONTRINI_CORTESIA.IDCORTESIA"

            Dim orec As IRecordSet = Connection.ExecuteQuery(cSql, New clsParameters(":pIDARTICOLO", IdArticolo))
            If Not orec.EOF Then
                oListaModScontriniCortesia = New List(Of ClassiArticolo.ClassiArticoli.FunzioniArticoli.clsModelloScontrinoCortesia)

                While Not orec.EOF
                    Dim oModScontriniCortesia As New ClassiArticolo.ClassiArticoli.FunzioniArticoli.clsModelloScontrinoCortesia(CLng(orec.Fields("idcortesia").Value), orec.Fields("descr").Value.ToString, orec.Fields("testo").Value.ToString)
                    oListaModScontriniCortesia.Add(oModScontriniCortesia)
                    orec.MoveNext()
                End While
            End If
            orec.Close()
        Catch ex As Exception
            oListaModScontriniCortesia = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes nIdPrint to stampanti_articoli. An existing row with a positive id is updated, and an
    ''' existing row with an id of 0 or less is deleted. With no row, a positive id is inserted and
    ''' any other id does nothing. Errors are ignored.
    ''' </summary>
    Public Sub SaveIdPrint()
        Try
            Dim cSql As String = "select idprint from stampanti_articoli where idarticolo = " & IdArticolo.ToString
            Dim oDatas As IRecordSet = Connection.ExecuteQuery(cSql)
            If oDatas.EOF = False Then
                If nIdPrint > 0 Then
                    cSql = "update stampanti_articoli "
                    cSql &= " set idprint = " & nIdPrint.ToString
                    cSql &= " where idarticolo = " & IdArticolo.ToString
                    Connection.ExecuteNonQuery(cSql, False)
                Else
                    cSql = "delete from stampanti_articoli where idarticolo = " & IdArticolo.ToString
                    Connection.ExecuteNonQuery(cSql, False)
                End If
            Else
                If nIdPrint > 0 Then
                    cSql = "insert into stampanti_articoli (idarticolo, idprint)"
                    cSql &= " values"
                    cSql &= " (" & IdArticolo.ToString & "," & nIdPrint.ToString & ")"
                    Connection.ExecuteNonQuery(cSql, False)
                End If
            End If
            oDatas.Close()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' FlagBilancia becomes True when articoli_da_pesare has any row for this item; on an error it
    ''' keeps its previous value.
    ''' </summary>
    Public Sub GetFlagBilancia()
        Try
            Dim cSql As String = "select * from articoli_da_pesare where idarticolo = " & IdArticolo.ToString
            Dim oDatas As IRecordSet = Connection.ExecuteQuery(cSql)
            FlagBilancia = Not oDatas.EOF
            oDatas.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up IdSconto among the CodiciSconto entries and returns that clsCodiceScontoArticolo's
    ''' PercMaxApplicabile. It returns 0 when CodiciSconto is Nothing or no key matches.
    ''' </summary>
    Public Function GetPercMaxIdSconto(ByVal IdSconto As Long) As Decimal
        Dim nRet As Decimal = 0
        Try
            If Not IsNothing(CodiciSconto) Then
                For Each oEntry As DictionaryEntry In CodiciSconto
                    ' An exception on one entry, such as a failed cast, skips that entry and the
                    ' search goes on.
                    Try
                        If oEntry.Key = IdSconto Then
                            nRet = CType(oEntry.Value, clsCodiceScontoArticolo).PercMaxApplicabile
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception
        End Try
        Return nRet
    End Function

    ''' <summary>
    ''' Uses the same lookup as GetPercMaxIdSconto but returns the Perc of the matching entry's
    ''' CodiceSconto.
    ''' </summary>
    Public Function GetPercIdSconto(ByVal IdSconto As Long) As Decimal
        Dim nRet As Decimal = 0
        Try
            If Not IsNothing(CodiciSconto) Then
                For Each oEntry As DictionaryEntry In CodiciSconto
                    Try
                        If oEntry.Key = IdSconto Then
                            nRet = CType(oEntry.Value, clsCodiceScontoArticolo).CodiceSconto.Perc
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception
        End Try
        Return nRet
    End Function

    ''' <summary>
    ''' Uses the same lookup again, returning the matching entry's PercMax, or 0 when nothing
    ''' matches.
    ''' </summary>
    Public Function GetPercFlagIdSconto(ByVal IdSconto As Long) As Decimal
        Dim nRet As Decimal = 0
        Try
            If Not IsNothing(CodiciSconto) Then
                For Each oEntry As DictionaryEntry In CodiciSconto
                    Try
                        If oEntry.Key = IdSconto Then
                            nRet = CType(oEntry.Value, clsCodiceScontoArticolo).PercMax
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next
            End If
        Catch ex As Exception
        End Try
        Return nRet
    End Function

#End Region


#End Region
End Class
End Namespace
