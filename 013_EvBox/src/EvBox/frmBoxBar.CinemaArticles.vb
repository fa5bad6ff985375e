' Loads the cinema article mappings from the local database into keyed lists, points a file
' watcher at the cinema receipt request file, and builds the detail rows for cinema tickets and
' subscriptions. InitArticoliCinema fills aIdArticoloCinema and oNcrBseArticoliCinema and sets the
' lRichiestaCinema flags. UpdateListaDettagli and AnnulloListaDettagli read those flags, so the
' load must run before either of them. AddTransactionTickets reads the other sales of the same
' cinema transaction and merges each one into a detail list through UpdateListaDettagli. The
' remaining helpers adjust the button image, the printer port, the window state and the keyboard
' screen size.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo
Imports ClassiInterfaccia
Imports Priradex.Data
Imports System.IO

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits frmBase
#Region "Dich Variabili"

#End Region

#Region "inizializzazione maschera e chiusura"
    ''' <summary>
    ''' Minimizes the form through the same handler the iconize button uses, and skips the call when
    ''' the form is already minimized.
    ''' </summary>
    Private Sub BorsellinoCaptureIconizeEvBox()
        If Me.WindowState <> FormWindowState.Minimized Then
            btnIconize_Click(btnIconize, New System.EventArgs)
        End If
    End Sub

#End Region

#Region "Evento stampa comande su scontrino "
    ''' <summary>
    ''' Acts only when the workstation property GENERA_COMANDE_SCONTRINO is ABILITATO. A missing
    ''' property defaults to DISABILITATO, which leaves the image unchanged. The volatile station
    ''' value EVBOX_PRINT_COMANDE then selects image 2 when it is DISABILITATO and image 1 for any
    ''' other value.
    ''' </summary>
    Private Sub RefreshImagePrintComandeOnScontrino()
        If Not ClientPC Is Nothing AndAlso ClientPC.GetProprieta("GENERA_COMANDE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
            If clsPostazioneProprietaVolatile.GetValore(Connection, ClientPC.ClientID, "EVBOX_PRINT_COMANDE") = "DISABILITATO" Then
                btnEMETTI.ViewImageComande = 2
            Else
                btnEMETTI.ViewImageComande = 1
            End If
        End If
    End Sub

#End Region

#Region "Connection cinema status change"
    ''' <summary>
    ''' Only the exact, case-sensitive string "TRUE" closes the printer COM port, and only when the
    ''' port is open; any other value does nothing.
    ''' </summary>
    Private Sub CaptureTesseraPresentChange(ByVal Present As String)
        If Present = "TRUE" Then
            If Not Me.Printer Is Nothing Then
                If Me.Printer.IsOpen Then
                    Me.Printer.CloseComPort()
                End If
            End If
        End If
    End Sub
#End Region


#Region " Dimensionamento tatiera "

    ''' <summary>
    ''' Reads the screen width, height and mode of a keyboard from tastiere, with nvl turning null
    ''' columns into 0. A missing row and any exception both give a 0x0 size and mode 0, so callers
    ''' cannot tell a missing row from a failed query.
    ''' </summary>
    Private Sub GetModeSizeTastiera(ByVal IdTastiera As Long, ByRef ScreenSize As Size, ByRef ScreenMode As clsTastiera.DefScreenMode)
        Try
            Dim cSql As String = "select nvl(screen_width,0) as screen_width, nvl(screen_height,0) as screen_height, nvl(screen_mode,0) as screen_mode from tastiere where idtastiera = " & IdTastiera.ToString
            Dim rs As IRecordSet = oConnection.ExecuteQuery(cSql)
            If Not rs.EOF Then
                ScreenSize = New Size(CInt(rs.Fields("screen_width").Value), CInt(rs.Fields("screen_height").Value))
                ScreenMode = 0

                ' The mode is taken only when the stored number equals a defined enum member. For
                ' example, a stored 7 with no member of value 7 leaves the mode at 0.
                For Each s As clsTastiera.DefScreenMode In System.Enum.GetValues(GetType(clsTastiera.DefScreenMode))
                    If s = rs.Fields("screen_mode").Value Then
                        ScreenMode = s
                    End If
                Next
            Else
                ScreenSize = New Size(0, 0)
                ScreenMode = 0
            End If
        Catch ex As Exception
            ScreenSize = New Size(0, 0)
            ScreenMode = 0
        End Try
    End Sub

#End Region

#Region "Gestione Articoli Cinema"
    ''' <summary>
    ''' Each cinema table is first looked up in user_tables. A missing table is skipped silently
    ''' instead of making the select fail.
    ''' </summary>
    Private Sub InitArticoliCinema()
        Try
            Dim cSql As String
            Dim rs As IRecordSet
            cSql = "select table_name from user_tables where table_name = 'ARTICOLI_CINEMA'"
            rs = Connection.ExecuteQuery(cSql)
            Dim CinemaExists As Boolean = Not rs.EOF
            rs.Close()

            Dim LongValue As Long = 0
            Dim StringValue As String = ""

            If CinemaExists Then
                cSql = "select * from ARTICOLI_CINEMA"
                rs = Connection.ExecuteQuery(cSql)
                While Not rs.EOF
                    ' Set as soon as one row is read from either table and never cleared here. It
                    ' gates the parameter and watcher setup further down.
                    lArticoliCinema = True
                    LongValue = CLng(rs.Fields("idarticolo").Value)
                    StringValue = rs.Fields("codice_cinema").Value.ToString
                    ' Each codice_cinema maps to a SortedList keyed by idarticolo, so one cinema
                    ' code can carry several articles. Repeating the same code and article pair
                    ' makes SortedList.Add throw, which aborts the whole load and ends in the
                    ' generic message.
                    If Not aIdArticoloCinema.ContainsKey(StringValue) Then
                        Dim aSubList As New SortedList
                        Dim oArticolo As clsArticolo = New clsArticolo(LongValue, Connection)
                        aSubList.Add(LongValue, oArticolo)
                        aIdArticoloCinema.Add(StringValue, aSubList)
                    Else
                        ' Linear search for the existing code; after the article is added to that
                        ' code's sublist, the loop stops.
                        For Each oEntry As DictionaryEntry In aIdArticoloCinema
                            If oEntry.Key = StringValue Then
                                Dim oArticolo As clsArticolo = New clsArticolo(LongValue, Connection)
                                DirectCast(oEntry.Value, SortedList).Add(LongValue, oArticolo)
                                Exit For
                            End If
                        Next
                    End If
                    rs.MoveNext()
                End While
                rs.Close()

                'Articoli cinema BSE non ufficiali NCR.
                cSql = "select table_name from user_tables where table_name = 'ARTICOLI_CINEMA_BSE'"
                ' Optional second table filled in the same shape as the first, into
                ' oNcrBseArticoliCinema.
                rs = Connection.ExecuteQuery(cSql)
                Dim CinemaBseExists As Boolean = Not rs.EOF
                rs.Close()

                If CinemaBseExists Then
                    cSql = "select * from ARTICOLI_CINEMA_BSE"
                    rs = Connection.ExecuteQuery(cSql)
                    While Not rs.EOF
                        lArticoliCinema = True
                        LongValue = CLng(rs.Fields("idarticolo").Value)
                        StringValue = rs.Fields("codice_cinema").Value.ToString
                        If Not oNcrBseArticoliCinema.ContainsKey(StringValue) Then
                            Dim aSubList As New SortedList
                            Dim oArticolo As clsArticolo = New clsArticolo(LongValue, Connection)
                            aSubList.Add(LongValue, oArticolo)
                            oNcrBseArticoliCinema.Add(StringValue, aSubList)
                        Else
                            ' Keys in the collection are unique, so at most one entry matches even
                            ' without an early exit.
                            For Each oEntry As DictionaryEntry In oNcrBseArticoliCinema
                                If oEntry.Key = StringValue Then
                                    Dim oArticolo As clsArticolo = New clsArticolo(LongValue, Connection)
                                    DirectCast(oEntry.Value, SortedList).Add(LongValue, oArticolo)
                                End If
                            Next
                        End If
                        rs.MoveNext()
                    End While
                    rs.Close()
                End If

                ' The parameters and the watcher are configured only when at least one cinema
                ' article row was found.
                If lArticoliCinema Then

                    cSql = "select table_name from user_tables where table_name = 'ARTICOLI_CINEMA_PARAMS'"
                    rs = Connection.ExecuteQuery(cSql)
                    Dim CinemaParamsExists As Boolean = Not rs.EOF
                    rs.Close()

                    ' When the parameters table is missing, both flags default to True. When it
                    ' exists, the per-ticket receipt flag is True only with an ABILITATO row for
                    ' UNO_SCONTRINO_PER_BIGLIETTO, and the event info flag can be True only when
                    ' that flag is.
                    If CinemaParamsExists Then


                        cSql = "select * from ARTICOLI_CINEMA_PARAMS where PROPERTY = 'UNO_SCONTRINO_PER_BIGLIETTO' and VALUE = 'ABILITATO'"
                        rs = Connection.ExecuteQuery(cSql)
                        lRichiestaCinemaUnaVenditaUnoScontrino = Not rs.EOF
                        rs.Close()


                        If lRichiestaCinemaUnaVenditaUnoScontrino = False Then
                            lRichiestaCinemaStampaDatiEvento = False
                        Else

                            cSql = "select * from ARTICOLI_CINEMA_PARAMS where PROPERTY = 'INFO_BIGLIETTO_SU_SCONTRINO' and VALUE = 'ABILITATO'"
                            rs = Connection.ExecuteQuery(cSql)
                            lRichiestaCinemaStampaDatiEvento = Not rs.EOF
                            rs.Close()

                        End If

                    Else

                        lRichiestaCinemaUnaVenditaUnoScontrino = True
                        lRichiestaCinemaStampaDatiEvento = True

                    End If

                    ' cNomeFile holds the query text that is sent to the cinema connection.
                    Dim cNomeFile As Object = ""
                    Dim rsCinema As IRecordSet
                    Dim cErrMsgCinema As String
                    Try
                        cNomeFile = "select nvl(value,'') as value from PROPERTY_CASSE where PROPERTY = 'EVO_NEW_FILE_NAME'" & _
                                    " and IDCASSA = " & Me.ClientPC.ClientIdCinema.ToString
                        cErrMsgCinema = ""
                        ' The watcher filter is read for this cassa, matched by ClientIdCinema, on
                        ' the cinema connection. A missing row, a null value or any failure falls
                        ' back to RICHIESTA_SCONTRINO.TXT. Oracle's nvl with an empty string still
                        ' yields null, so the IsNull check remains necessary.
                        rsCinema = GetConnessioneCinema(cErrMsgCinema, cConnectionName).ExecuteQuery(cNomeFile)
                        If Not rsCinema.EOF AndAlso Not rsCinema.Fields("value").IsNull Then
                            Me.FileSystemWatcherCINEMA.Filter = rsCinema.Fields("value").Value.ToString
                        Else
                            Me.FileSystemWatcherCINEMA.Filter = "RICHIESTA_SCONTRINO.TXT"
                        End If
                        rsCinema.Close()
                    Catch ex2 As Exception
                        Me.FileSystemWatcherCINEMA.Filter = "RICHIESTA_SCONTRINO.TXT"
                    End Try

                    Try
                        ' Same lookup for the watched folder, falling back to the application
                        ' directory.
                        cNomeFile = "select nvl(value,'') as value from PROPERTY_CASSE where PROPERTY = 'EVO_NEW_FILE_ROUTE'" & _
                                    " and IDCASSA = " & Me.ClientPC.ClientIdCinema.ToString
                        cErrMsgCinema = ""
                        rsCinema = GetConnessioneCinema(cErrMsgCinema, cConnectionName).ExecuteQuery(cNomeFile)
                        If Not rsCinema.EOF AndAlso Not rsCinema.Fields("value").IsNull Then
                            Me.FileSystemWatcherCINEMA.Path = rsCinema.Fields("value").Value.ToString
                        Else
                            Me.FileSystemWatcherCINEMA.Path = My.Application.Info.DirectoryPath
                        End If
                        rsCinema.Close()
                    Catch ex2 As Exception
                        Me.FileSystemWatcherCINEMA.Path = My.Application.Info.DirectoryPath
                    End Try

                    ' Raising events is switched on only after both Filter and Path have been
                    ' assigned.
                    Me.FileSystemWatcherCINEMA.EnableRaisingEvents = True

                End If
            End If
        Catch ex As Exception
            ' Any error above ends here, including a duplicate key or a non-numeric idarticolo.
            ' Whatever was loaded before the error stays in the lists.
            BoxMsgBox.TopMostMessage("Errore GENERICO di inizializazione Articoli Cinema.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try
    End Sub
#End Region

#Region "Gestione write details on cinema"
    ''' <summary>
    ''' The flag is reset to False first, so a failed connection or query leaves it False. It turns
    ''' True only when EVO_TRANSACTION exists on the cinema connection, and errors are swallowed.
    ''' </summary>
    Private Sub InitWriteDetailsOnCinema()
        lWriteDetailsOnCinema = False
        Dim cErr As String = ""
        Dim cSql As String
        Dim rs As IRecordSet
        Try
            cSql = "select TABLE_NAME from USER_TABLES where TABLE_NAME = 'EVO_TRANSACTION'"
            rs = GetConnessioneCinema(cErr, cConnectionName).ExecuteQuery(cSql)
            lWriteDetailsOnCinema = Not rs.EOF
            rs.Close()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Gestione dettagli cinema"
    ''' <summary>
    ''' Sums quantity and discounted amount over every document row of the article, skipping rows
    ''' without an article. It returns False only when there is no Documento, with both totals at 0.
    ''' For example, rows of 1 at 5.00 and 2 at 9.00 give nQta 3 and nTot 14.00.
    ''' </summary>
    Private Function GetTotalePerArticoloInDocumento(ByVal IdArticolo As Long, ByRef nQta As Decimal, ByRef nTot As Decimal) As Boolean
        Dim lRet As Boolean = False
        nQta = 0
        nTot = 0
        If Not Documento Is Nothing Then
            lRet = True
            For Each oRiga As clsRigaDocumento In Documento.Righe
                If Not oRiga.Articolo Is Nothing AndAlso oRiga.Articolo.IdArticolo = IdArticolo Then
                    nQta = nQta + oRiga.Qta
                    nTot = nTot + oRiga.ImportoScontato
                End If
            Next
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Merges a detail into a list keyed by TipoRiga, an underscore and Descrizione. BIGLIETTO
    ''' entries always accumulate. Other types accumulate only when
    ''' lRichiestaCinemaUnaVenditaUnoScontrino is set, and otherwise take the incoming values. For
    ''' example, an existing BIGLIETTO with Qta 1 and Valore 8 plus a new one with Qta 1 and Valore
    ''' 8 becomes Qta 2 and Valore 16. The return value is always False.
    ''' </summary>
    Private Function UpdateListaDettagli(ByRef Dettagli As SortedList, ByVal oDettaglio As clsItemDettaglioEmissioneCinema) As Boolean
        Dim lRet As Boolean = False
        Dim lTrovato As Boolean = False
        Dim oItem As clsItemDettaglioEmissioneCinema = Nothing
        For Each oEntry As DictionaryEntry In Dettagli
            oItem = DirectCast(oEntry.Value, clsItemDettaglioEmissioneCinema)
            If oItem.TipoRiga = oDettaglio.TipoRiga AndAlso oItem.Descrizione = oDettaglio.Descrizione Then
                lTrovato = True
                Exit For
            End If
        Next
        If lTrovato AndAlso Not oItem Is Nothing Then
            If oDettaglio.TipoRiga = "BIGLIETTO" Then
                ' The existing entry is removed before it is added again under the same key,
                ' because SortedList.Add would throw on a duplicate key.
                Dettagli.RemoveAt(Dettagli.IndexOfValue(oItem))
                oItem.Qta += oDettaglio.Qta
                oItem.Valore += oDettaglio.Valore
                Dettagli.Add(oItem.TipoRiga & "_" & oItem.Descrizione, oItem)
            Else
                Dettagli.RemoveAt(Dettagli.IndexOfValue(oItem))
                If lRichiestaCinemaUnaVenditaUnoScontrino Then
                    oItem.Qta += oDettaglio.Qta
                    oItem.Valore += oDettaglio.Valore
                Else
                    oItem.Qta = oDettaglio.Qta
                    oItem.Valore = oDettaglio.Valore
                End If
                Dettagli.Add(oItem.TipoRiga & "_" & oItem.Descrizione, oItem)
            End If
        Else
            ' No matching entry exists, so the incoming object itself is stored and later merges
            ' modify it in place.
            Dettagli.Add(oDettaglio.TipoRiga & "_" & oDettaglio.Descrizione, oDettaglio)
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Reverses UpdateListaDettagli by subtracting the cancelled amounts, and drops the entry
    ''' unless both Qta and Valore stay above zero. For example, Qta 2 and Valore 16 minus Qta 1 and
    ''' Valore 8 keeps Qta 1 and Valore 8, while a second cancellation removes the entry. Because a
    ''' zero Valore fails the check, a zero-valued ticket is dropped after any cancellation. The
    ''' SortedList is passed by value, but it is a reference, so the caller sees the changes. The
    ''' return value is always False.
    ''' </summary>
    Private Function AnnulloListaDettagli(ByVal Dettagli As SortedList, ByVal oDettaglio As clsItemDettaglioEmissioneCinema) As Boolean
        Dim lRet As Boolean = False
        Try
            Dim lTrovato As Boolean = False
            Dim oItem As clsItemDettaglioEmissioneCinema = Nothing
            For Each oEntry As DictionaryEntry In Dettagli
                oItem = DirectCast(oEntry.Value, clsItemDettaglioEmissioneCinema)
                If oItem.TipoRiga = oDettaglio.TipoRiga AndAlso oItem.Descrizione = oDettaglio.Descrizione Then
                    lTrovato = True
                    Exit For
                End If
            Next
            If lTrovato AndAlso Not oItem Is Nothing Then
                If oDettaglio.TipoRiga = "BIGLIETTO" Then
                    Dettagli.RemoveAt(Dettagli.IndexOfValue(oItem))
                    oItem.Qta -= oDettaglio.Qta
                    oItem.Valore -= oDettaglio.Valore
                    If oItem.Qta > 0 AndAlso oItem.Valore > 0 Then
                        Dettagli.Add(oItem.TipoRiga & "_" & oItem.Descrizione, oItem)
                    End If
                Else
                    Dettagli.RemoveAt(Dettagli.IndexOfValue(oItem))
                    If lRichiestaCinemaUnaVenditaUnoScontrino Then
                        oItem.Qta -= oDettaglio.Qta
                        oItem.Valore -= oDettaglio.Valore
                    Else
                        ' Without the per-ticket receipt flag, the entry takes the cancellation's
                        ' own values. It is then kept only when those values are positive.
                        oItem.Qta = oDettaglio.Qta
                        oItem.Valore = oDettaglio.Valore
                    End If
                    If oItem.Qta > 0 AndAlso oItem.Valore > 0 Then
                        Dettagli.Add(oItem.TipoRiga & "_" & oItem.Descrizione, oItem)
                    End If
                End If
            End If
        Catch ex As Exception
            lRet = False
        End Try
        Return lRet
    End Function
#End Region

#Region "Gestione transazioni"
    ''' <summary>
    ''' Finds the cinema transaction of the first sale in ListIdVend, then adds a detail for every
    ''' other sale of that transaction whose idvend is not already a key of ListIdVend. This runs
    ''' only when PARAMETRI_CASSA enables ABILITAZIONE_TRANSAZIONI. Errors are swallowed, so
    ''' Dettagli may be only partly updated.
    ''' </summary>
    Private Sub AddTransactionTickets(ByVal ListIdVend As SortedList, ByRef Dettagli As SortedList)
        Dim cSql As String = ""
        Dim rs As IRecordSet = Nothing
        Dim oDevice As IConnection
        Dim cCompositeIdVend As String = ""
        Dim lIdTransaction As Long = 0
        Dim cDescrizione As String = ""
        Dim nPrice As Decimal = 0

        Try
            Dim mTmpMsgError As String = ""
            oDevice = GetConnessioneCinema(mTmpMsgError, Me.cConnectionName)
            cSql = "select * from PARAMETRI_CASSA where PROPERTY_NAME = 'ABILITAZIONE_TRANSAZIONI' and PROPERTY_VALUE = 'ABILITATO'"
            rs = oDevice.ExecuteQuery(cSql)
            Dim lTransazioniAbilitate As Boolean = Not rs.EOF
            rs.Close()


            If lTransazioniAbilitate AndAlso ListIdVend.Count > 0 Then

                ' Only the value of the first entry, in sorted key order, is used to locate the
                ' transaction.
                For Each oEntry As DictionaryEntry In ListIdVend
                    cCompositeIdVend = oEntry.Value.ToString
                    Exit For
                Next

                If cCompositeIdVend.Trim() <> "" Then
                    ' CLng throws on a non-numeric value. The outer handler catches it and nothing
                    ' is added.
                    cSql = "select IDTRANSACTION from TRANSACTION where IDVEND = " & CLng(cCompositeIdVend).ToString
                    rs = oDevice.ExecuteQuery(cSql)
                    If Not rs.EOF AndAlso Not rs.Fields("idtransaction").IsNull Then
                        lIdTransaction = CLng(rs.Fields("idtransaction").Value)
                    End If
                    rs.Close()
                End If

                ' lIdTransaction stays 0 when no row or a null id is found, and then no details
                ' are added.
                If lIdTransaction > 0 Then
                    cCompositeIdVend = ""
                    nPrice = 0
                    cSql = "select IDVEND from TRANSACTION where IDTRANSACTION = " & lIdTransaction.ToString & " order by IDVEND"
                    rs = oDevice.ExecuteQuery(cSql)
                    While Not rs.EOF
                        ' Sales already listed by the caller are skipped, so only the other sales
                        ' of the transaction are added.
                        If Not ListIdVend.ContainsKey(rs.Fields("idvend").Value.ToString) Then
                            Dim lConsideraQta As Boolean = False
                            Dim lValorizzata As Boolean = False
                            ' lRichiestaAbbonamento chooses between the ticket lookup and the
                            ' subscription lookup. Each sale found counts as quantity 1 at its
                            ' price.
                            If lRichiestaAbbonamento = False Then
                                If clsRichiestaCinema.GetDescriptionPriceIdVend(oDevice, rs.Fields("idvend").Value, cDescrizione, nPrice, lConsideraQta, lValorizzata) Then
                                    Dim oDettaglio As clsItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("BIGLIETTO", cDescrizione, 1, nPrice)
                                    ' When the quantity is not to be considered but the sale is
                                    ' flagged as valued, the row keeps its quantity but loses its
                                    ' value. For example, a sale priced 8 becomes Qta 1 with
                                    ' Valore 0.
                                    If lConsideraQta = False Then
                                        If lValorizzata = True Then
                                            oDettaglio.Valore = 0
                                        End If
                                    End If
                                    UpdateListaDettagli(Dettagli, oDettaglio)
                                End If
                            Else
                                If clsRichiestaCinema.GetDescriptionPriceIdVendAbbonamento(oDevice, rs.Fields("idvend").Value, cDescrizione, nPrice) Then
                                    Dim oDettaglio As clsItemDettaglioEmissioneCinema = New clsItemDettaglioEmissioneCinema("ABBONAMENTO", cDescrizione, 1, nPrice)
                                    UpdateListaDettagli(Dettagli, oDettaglio)
                                End If
                            End If
                        End If
                        rs.MoveNext()
                    End While
                    rs.Close()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
End Namespace
