' Connects the till form to a cinema system: it shows the sale total on a serial customer display,
' reacts to request files dropped into a watched folder, and records each sale in the cinema
' database tables EVO_TRANSACTION and EVO_TRANS_REPARTI. The display model and port are read once
' from PROPERTY_CASSE and then cached in form fields between calls. A new request file raises
' FileSystemWatcherCINEMA_Created, which passes it to RichiestaCinema unless
' lRichiestaCinemaInCorso shows a request still running. The two writers take the transaction id
' from oRichiestaCinema, IdTransactionUnita, nIdTransactionPagamentoBorsellino or SEQ_TRANSACTION,
' clearing the one-use fields as they go, and copy the id to MM_SESSIONI_DOCUMENTI after their
' commit. Most errors are swallowed without being reported to the caller.
Imports ClassiInterfaccia

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Scrittura su visore non fiscale GarmeRio"

   ''' <summary>
   ''' Adds up Valore over every entry and passes the sum to the Decimal overload, so an empty list
   ''' sends 0; for example, details worth 7.50 and 4.00 send 11.50.
   ''' </summary>
   Private Sub SendTotaleSuVisoreNonFiscaleCINEMA(ByVal Dettagli As SortedList)
      Dim nTotalePerVisoreNonFiscale As Decimal = 0D
      For Each oItem As DictionaryEntry In Dettagli
         ' Each value must be a clsItemDettaglioEmissioneCinema; a value of another type makes
         ' this cast throw, and this overload has no handler of its own.
         Dim oItemDettaglio As clsItemDettaglioEmissioneCinema = oItem.Value
         nTotalePerVisoreNonFiscale += oItemDettaglio.Valore
      Next oItem
      SendTotaleSuVisoreNonFiscaleCINEMA(nTotalePerVisoreNonFiscale)
   End Sub
   ''' <summary>
   ''' The cached fields cComPortDisplayNonFiscale and cModelloDisplayNonFiscale drive this method:
   ''' "-1" in both means not yet read, so only then are they loaded from PROPERTY_CASSE, and later
   ''' calls reuse what was stored. Any exception ends the method silently.
   ''' </summary>
   Private Sub SendTotaleSuVisoreNonFiscaleCINEMA(ByVal nTotalePerVisoreNonFiscale As Decimal)
      Try
         ' Tills without a positive cinema id skip the display entirely.
         If ClientPC.ClientIdCinema > 0 Then

            If Me.cComPortDisplayNonFiscale.Trim = "-1" AndAlso Me.cModelloDisplayNonFiscale = "-1" Then
               Dim cSql As String = ""
               Dim oRs As Priradex.Data.IRecordSet = Nothing
               Dim cError As String = ""
               Dim oConn As Priradex.Data.IConnection = GetConnessioneCinema(cError, cConnectionName)


               ' nvl turns a NULL VALUE into an empty string, so a missing setting leaves the
               ' model blank and the port query is skipped.
               cSql = "select nvl(VALUE,'') as VALUE" & _
                                       " from PROPERTY_CASSE" & _
                                       " where " & _
                                       "PROPERTY = 'CUSTOMER_DISPLAY_TYPE' and " & _
                                       "IDCASSA = " & ClientPC.ClientIdCinema.ToString

               oRs = oConn.ExecuteQuery(cSql)
               Me.cModelloDisplayNonFiscale = oRs.Fields("value").Value.ToString
               oRs.Close()

               ' The port is looked up only for a non-blank model; with a blank model the port
               ' keeps "-1", but the blank model alone already stops the write below.
               If Not Me.cModelloDisplayNonFiscale.Trim = "" Then
                  cSql = "select nvl(VALUE,'') as VALUE" & _
                                          " from PROPERTY_CASSE" & _
                                          " where " & _
                                          "PROPERTY = 'DISPLAY_USB_COM_PORT' and " & _
                                          "IDCASSA = " & ClientPC.ClientIdCinema.ToString

                  oRs = oConn.ExecuteQuery(cSql)
                  Me.cComPortDisplayNonFiscale = oRs.Fields("value").Value.ToString
                  oRs.Close()
               End If

            End If

            ' Both settings must be non-blank before anything is sent.
            If Not (Me.cModelloDisplayNonFiscale.Trim = "" OrElse Me.cComPortDisplayNonFiscale.Trim = "") Then
               ' Only the model CUSTOM_KUBE_DL is driven, and the port must be numeric once "COM"
               ' is removed; ToUpper runs first, so "com3" becomes "3" and passes, while "USB1"
               ' stays "USB1" and fails.
               If Me.cModelloDisplayNonFiscale.Trim = "CUSTOM_KUBE_DL" AndAlso IsNumeric(Me.cComPortDisplayNonFiscale.ToUpper.Replace("COM", "")) Then
                  Dim oSerial As System.IO.Ports.SerialPort = Nothing
                  Try
                     ' The port is opened and closed on every call, at 9600 baud, 8 data bits, no
                     ' parity and one stop bit.
                     oSerial = New System.IO.Ports.SerialPort(Me.cComPortDisplayNonFiscale)
                     oSerial.BaudRate = 9600
                     oSerial.Parity = IO.Ports.Parity.None
                     oSerial.DataBits = 8
                     oSerial.StopBits = IO.Ports.StopBits.One
                     oSerial.Open()
                     ' Chr(12) is written before the text, on the same open port.
                     oSerial.Write(Chr(12))
                     ' The format uses the current culture's separators, so 1234.5 is sent as
                     ' "1,234.50 Euro" under en-US and as "1.234,50 Euro" under it-IT.
                     oSerial.Write(nTotalePerVisoreNonFiscale.ToString("###,##0.00") & " Euro")
                     oSerial.Close()
                  Catch ex As Exception
                     ' Clearing both settings to "" means they match neither the "-1" reload test
                     ' nor the non-blank test, so later calls neither reload nor write while the
                     ' fields stay empty.
                     If Not oSerial Is Nothing Then oSerial.Dispose()
                     Me.cComPortDisplayNonFiscale = ""
                     Me.cModelloDisplayNonFiscale = ""
                  End Try

               End If
            End If
         End If


      Catch ex As Exception
      End Try
   End Sub
#End Region

#Region "Richiesta Cinema"

   ''' <summary>
   ''' Outside an ATM request the message goes to a top-most box. During one it is appended to
   ''' ESITO_SCONTRINO.TXT in the application folder, and lErrorCinemaATM latches on the first
   ''' message that is not "OK" (spaces and case ignored): that message is still written, and every
   ''' later one is dropped until the flag is reset.
   ''' </summary>
   Private Sub MessageBoxRichiestaCinema(Message As String, oStyle As MsgBoxStyle)
      If Not lRichiestaCinemaATM Then
         ClassiInterfaccia.BoxMsgBox.TopMostMessage(Message, oStyle, ContentAlignment.MiddleCenter)
      Else
         If Not lErrorCinemaATM Then
            lErrorCinemaATM = Message.Trim.ToUpper <> "OK"
            Dim cFile As String = My.Application.Info.DirectoryPath & "\" & "ESITO_SCONTRINO.TXT"
            Dim n As Long = 0
            ' Up to 10 attempts with no pause between them; after 10 failures the message is lost
            ' without notice.
            While n < 10
               Try
                  ' AppendAllText adds no line break, so successive messages run together in the
                  ' file.
                  IO.File.AppendAllText(cFile, Message)
               Catch
                  n += 1
                  Continue While
               End Try
               Exit While
            End While
         End If
      End If
   End Sub

   ''' <summary>
   ''' Keeps LastLocationTotaleDaPagareGarmeRio equal to oFrmTotale's position as it moves; with no
   ''' Handles clause it fires only where it is attached with AddHandler.
   ''' </summary>
   Private Sub CaptureFormTotaleDaPagareGarmeRio_LocationChanged(sender As Object, e As EventArgs)
      If Not oFrmTotale Is Nothing Then LastLocationTotaleDaPagareGarmeRio = oFrmTotale.Location
   End Sub

   ''' <summary>
   ''' A new file in the watched folder starts a cinema request. The handler pauses one second, then
   ''' calls RichiestaCinema with the file's full path, or only logs the event if a request is
   ''' already running or the change type is not Created.
   ''' </summary>
   Private Sub FileSystemWatcherCINEMA_Created(sender As Object, e As System.IO.FileSystemEventArgs) Handles FileSystemWatcherCINEMA.Created
      'Richiesta Cinema
      Try
         If e.ChangeType = IO.WatcherChangeTypes.Created Then
            ' Sleep blocks whichever thread raised the event for the whole second.
            Threading.Thread.Sleep(1000)
            DeleteEvoRicScontrino()
            ' lRichiestaCinemaInCorso blocks re-entry: a file created while a request runs is
            ' never processed, only recorded in LOG_RICHIESTE_CINEMA and RichiestaCinema.log.
            If Not lRichiestaCinemaInCorso Then
               RichiestaCinema(e.FullPath)
            Else
               LogRichiestaCinema("CREATED Ma ancora richiesta in corso")
               ' Each file log line holds the text, the path, the short date and time in the
               ' current culture, and the change type.
               IO.File.AppendAllText(My.Application.Info.DirectoryPath & "\" & "RichiestaCinema.log", "CREATED Ma ancora richiesta in corso " & e.FullPath & " " & Now.ToShortDateString & " " & Now.ToShortTimeString & " " & e.ChangeType.ToString & vbNewLine)
            End If
         Else
            LogRichiestaCinema("CREATED e.ChangeType DIVERSO ")
            IO.File.AppendAllText(My.Application.Info.DirectoryPath & "\" & "RichiestaCinema.log", "CREATED e.ChangeType DIVERSO " & e.FullPath & " " & Now.ToShortDateString & " " & Now.ToShortTimeString & " " & e.ChangeType.ToString & vbNewLine)
         End If
      Catch ex As Exception
         ' Errors go to both logs, tagged in the file as phase 2 together with the full exception
         ' text.
         LogRichiestaCinema("ECCEZIONE " & ex.ToString)
         IO.File.AppendAllText(My.Application.Info.DirectoryPath & "\" & "RichiestaCinema.log", "CREATED ERROR FASE 2 " & e.FullPath & " " & Now.ToShortDateString & " " & Now.ToShortTimeString & ex.ToString & vbNewLine)
      End Try
   End Sub

   ''' <summary>
   ''' Inserts one LOG_RICHIESTE_CINEMA row through the form's Connection with bound parameters and
   ''' the server's SYSDATE. Station and operator fall back to 0 when oClientPc or oOperatore is
   ''' Nothing, and any failure is ignored, so logging cannot interrupt the caller.
   ''' </summary>
   Private Sub LogRichiestaCinema(Message As String)
      Try
         Dim cSql As String = "insert into LOG_RICHIESTE_CINEMA (DATA_INS, IDPOSTAZIONE, IDOPERATORE, MESSAGE)" & _
            " values (SYSDATE, :pIDPOSTAZIONE, :pIDOPERATORE, :pMESSAGE)"

         Dim oParameters As New Priradex.Data.clsParameters
         oParameters.Add(":pIDPOSTAZIONE", If(Not oClientPc Is Nothing, ClientPC.ClientID, 0))
         oParameters.Add(":pIDOPERATORE", If(Not oOperatore Is Nothing, oOperatore.IdOperatore, 0))
         oParameters.Add(":pMESSAGE", Message)

         Connection.ExecuteNonQuery(cSql, oParameters, False)
      Catch ex As Exception

      End Try
   End Sub

   Private Sub DeleteEvoRicScontrino()

   End Sub

   Private Sub FileSystemWatcherCINEMA_Deleted(sender As Object, e As System.IO.FileSystemEventArgs) Handles FileSystemWatcherCINEMA.Deleted

   End Sub

   Private Sub FileSystemWatcherCINEMA_Disposed(sender As Object, e As System.EventArgs) Handles FileSystemWatcherCINEMA.Disposed

   End Sub

   Private Sub FileSystemWatcherCINEMA_Error(sender As Object, e As System.IO.ErrorEventArgs) Handles FileSystemWatcherCINEMA.Error

   End Sub

   Private Sub FileSystemWatcherCINEMA_Renamed(sender As Object, e As System.IO.RenamedEventArgs) Handles FileSystemWatcherCINEMA.Renamed

   End Sub

   ''' <summary>
   ''' Closes a cinema issue: Operatore is cleared and set back to oOperatoreOriginal only if one
   ''' was saved. CallPausa runs only when the client property PAUSA_AUTOMATICA_EXTERN reads
   ''' "ABILITATO", and it is treated as "DISABILITATO" when unset.
   ''' </summary>
   Private Sub FineEmissioneCinema()
      Operatore = Nothing
      If Not oOperatoreOriginal Is Nothing Then
         Operatore = oOperatoreOriginal
      End If
      If oClientPc.GetProprieta("PAUSA_AUTOMATICA_EXTERN", "DISABILITATO") = "ABILITATO" Then
         CallPausa()
      End If
      Me.TopMost = False
      WindowState = FormWindowState.Minimized 'l'aggiunta del minimize serve ad evitare che il form venga capito  risposto durante il ciclo che gestisce form topmost e handle
   End Sub

   ''' <summary>
   ''' Lines of the document are grouped by clsItemWriteOnCinema.Key and totalled. Inside one
   ''' transaction on the cinema connection this writes or increments one EVO_TRANSACTION row and
   ''' one EVO_TRANS_REPARTI row per group. Nothing happens when the document is missing, has IdDoc
   ''' 0, has no lines, or no line has an article with a category.
   ''' </summary>
   Private Sub WriteEvoTransOnCinema()
      Try
         If Not Me.Documento Is Nothing AndAlso Documento.IdDoc > 0 AndAlso Documento.Righe.Count > 0 Then
            Dim oListItems As New SortedList
            For Each oRigaDocumento As ClassiArticolo.ClassiArticoli.clsRigaDocumento In Documento.Righe
               If Not oRigaDocumento.Articolo Is Nothing AndAlso Not oRigaDocumento.Articolo.Categoria Is Nothing Then
                  Dim nIva As Decimal = 0
                  Dim nPercIva As Decimal = 0
                  Dim nImponibile As Decimal = oRigaDocumento.ImponibileScontato
                  Dim nImporto As Decimal = oRigaDocumento.ImportoScontato
                  ' The document's percentage discount is applied on top of each line's own
                  ' discount and rounded to 2 decimals with Decimal's default to-even rounding;
                  ' for example, ImportoScontato 10.00 at 15% gives 10.00 - 1.50 = 8.50.
                  If Not Documento.PercSconto = 0 Then
                     nImponibile -= Math.Round(((nImponibile / 100D) * Documento.PercSconto), 2)
                     nImporto -= Math.Round(((nImporto / 100D) * Documento.PercSconto), 2)
                  End If
                  If Not oRigaDocumento.Iva Is Nothing Then
                     ' VAT is computed on the taxable amount after the document discount, and
                     ' lines without Iva carry 0 VAT at rate 0.
                     nIva = oRigaDocumento.Iva.CalcIva(nImponibile)
                     nPercIva = oRigaDocumento.Iva.Perc
                  End If
                  Dim oItemDettaglio As New clsItemWriteOnCinema(oRigaDocumento.Articolo.Categoria.CodStatistico, nImporto, nIva, nPercIva)
                  ' When a key repeats, the new item absorbs the stored item's Value and Iva and
                  ' replaces it; for example, 5.00/0.45 followed by 3.00/0.27 ends as a single
                  ' 8.00/0.72 entry.
                  If Not oListItems.ContainsKey(oItemDettaglio.Key) Then
                     oListItems.Add(oItemDettaglio.Key, oItemDettaglio)
                  Else
                     Dim oItemCumulo As clsItemWriteOnCinema = oListItems(oItemDettaglio.Key)
                     oItemDettaglio.Value += oItemCumulo.Value
                     oItemDettaglio.Iva += oItemCumulo.Iva
                     oListItems.Remove(oItemDettaglio.Key)
                     oListItems.Add(oItemDettaglio.Key, oItemDettaglio)
                  End If
               End If
            Next oRigaDocumento
            If oListItems.Count > 0 Then
               Dim cError As String = ""
               ' Every cinema-side write from here up to EndTransaction shares this connection's
               ' transaction.
               Dim oConn As Priradex.Data.IConnection = GetConnessioneCinema(cError, cConnectionName)
               oConn.BeginTransaction()
               Try
                  Dim cSql As String = ""
                  Dim oRs As Priradex.Data.IRecordSet = Nothing
                  Dim nIdTransact As Long = 0
                  Dim nNewIdOperaz As Long = 0
                  Dim nValore As Decimal = 0
                  Dim lInsert As Boolean = True
                  Dim lModPagCS As Boolean = True
                  Dim cCodiceEstModPag As String = ""
                  ' lModPagCS stays True only while every scadenza has a Pagamenti list and every
                  ' payment with a ModPag carries the same CodiceEsterno, and that code then
                  ' becomes MOD_PAG. Codes "BC","BC" give "BC"; "BC","CC", missing Scadenze or
                  ' only blank codes give "CS".
                  If Not Documento.Scadenze Is Nothing Then
                     For Each oScad As ClassiArticolo.ClassiArticoli.clsScadenza In Documento.Scadenze
                        If Not oScad.Pagamenti Is Nothing Then
                           For Each oPag As ClassiArticolo.ClassiArticoli.clsPagamento In oScad.Pagamenti
                              If Not oPag.ModPag Is Nothing Then
                                 If cCodiceEstModPag = "" Then
                                    cCodiceEstModPag = oPag.ModPag.CodiceEsterno
                                    lModPagCS = True
                                 Else
                                    If cCodiceEstModPag <> oPag.ModPag.CodiceEsterno Then
                                       lModPagCS = False
                                    End If
                                 End If
                              End If
                              If Not lModPagCS Then
                                 Exit For
                              End If
                           Next oPag
                        Else
                           lModPagCS = False
                        End If
                        If Not lModPagCS Then
                           Exit For
                        End If
                     Next oScad
                     If lModPagCS Then
                        lModPagCS = Not cCodiceEstModPag.Trim = ""
                     End If
                  Else
                     lModPagCS = False
                  End If
                  If Not lModPagCS Then
                     cCodiceEstModPag = "CS"
                  End If
                  ' The transaction id comes from the first source that applies: the cinema
                  ' request, then IdTransactionUnita, then a new sequence value.
                  ' IdTransactionUnita is reset to 0 as soon as it is taken, so it serves one
                  ' write only. When a row with the same IDTRANSACTION and the MOD_PAG code
                  ' computed above already exists, its VALORE is increased instead of a new row
                  ' being inserted.
                  If lRichiestaCinemaInCorso Then
                     If Not oRichiestaCinema Is Nothing Then
                        nIdTransact = oRichiestaCinema.IdTransactionVenditaCinema
                        ' An existing row is matched on both IDTRANSACTION and MOD_PAG, and only
                        ' the IDOPERAZ of the first row returned is used.
                        cSql = "select IDOPERAZ, IDTRANSACTION from EVO_TRANSACTION where IDTRANSACTION = " & nIdTransact.ToString & " AND MOD_PAG = :pMOD_PAG"
                        oRs = oConn.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pMOD_PAG", cCodiceEstModPag))
                        lInsert = oRs.EOF
                        If Not lInsert Then
                           nNewIdOperaz = Long.Parse(oRs.Fields("idoperaz").Value.ToString)
                        End If
                        oRs.Close()
                     Else
                        If Me.IdTransactionUnita > 0 Then
                           nIdTransact = Me.IdTransactionUnita
                           Me.IdTransactionUnita = 0
                           cSql = "select IDOPERAZ, IDTRANSACTION from EVO_TRANSACTION where IDTRANSACTION = " & nIdTransact.ToString & " AND MOD_PAG = :pMOD_PAG"
                           oRs = oConn.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pMOD_PAG", cCodiceEstModPag))
                           lInsert = oRs.EOF
                           If Not lInsert Then
                              nNewIdOperaz = Long.Parse(oRs.Fields("idoperaz").Value.ToString)
                           End If
                           oRs.Close()
                        Else
                           ' GetNewIdTransactionCinema returns 0 on failure, and in that case the
                           ' row is inserted with IDTRANSACTION 0.
                           nIdTransact = GetNewIdTransactionCinema()
                           lInsert = True
                        End If

                     End If
                  Else
                     'qui ci sono 2 casi, uno se il pagamento deve essere fatto con il borsellino, l'altro è tutto il resto
                     If nIdTransactionPagamentoBorsellino > 0 Then
                        ' Outside a request a positive nIdTransactionPagamentoBorsellino is tried
                        ' before IdTransactionUnita, and like the others it reuses an existing row
                        ' that has the same MOD_PAG.
                        nIdTransact = nIdTransactionPagamentoBorsellino
                        cSql = "select IDOPERAZ, IDTRANSACTION from EVO_TRANSACTION where IDTRANSACTION = " & nIdTransact.ToString & " AND MOD_PAG = :pMOD_PAG"
                        oRs = oConn.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pMOD_PAG", cCodiceEstModPag))
                        lInsert = oRs.EOF
                        If Not lInsert Then
                           nNewIdOperaz = Long.Parse(oRs.Fields("idoperaz").Value.ToString)
                        End If
                        oRs.Close()
                     Else
                        If Me.IdTransactionUnita > 0 Then
                           nIdTransact = Me.IdTransactionUnita
                           Me.IdTransactionUnita = 0
                           cSql = "select IDOPERAZ, IDTRANSACTION from EVO_TRANSACTION where IDTRANSACTION = " & nIdTransact.ToString & " AND MOD_PAG = :pMOD_PAG"
                           oRs = oConn.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pMOD_PAG", cCodiceEstModPag))
                           lInsert = oRs.EOF
                           If Not lInsert Then
                              nNewIdOperaz = Long.Parse(oRs.Fields("idoperaz").Value.ToString)
                           End If
                           oRs.Close()
                        Else
                           nIdTransact = GetNewIdTransactionCinema()
                           lInsert = True
                        End If
                     End If
                     ' Cleared after every non-request write, whichever id source was used.
                     nIdTransactionPagamentoBorsellino = 0
                  End If

                  ' nValore is the sum of all grouped amounts, which is the document total after
                  ' the document discount.
                  For Each oItemDettaglio As DictionaryEntry In oListItems
                     Dim oItemWriteOnCinema As clsItemWriteOnCinema = oItemDettaglio.Value
                     nValore += oItemWriteOnCinema.Value
                  Next oItemDettaglio
                  If lInsert Then
                     cSql = "insert into EVO_TRANSACTION "
                     cSql &= " ("
                     cSql &= " IDSESSIONE, IDTRANSACTION, MOD_PAG, VALORE, DATA_TRANS, ATOMIC)"
                     cSql &= " values "
                     cSql &= " ("
                     cSql &= ClientPC.Sessione.IdSessione.ToString & ","
                     cSql &= nIdTransact.ToString & ","
                     cSql &= " '" & cCodiceEstModPag.Replace("'", "''") & "',"
                     ' Decimal.ToString follows the current culture, so a comma is replaced with a
                     ' dot to form the SQL number; 12,50 becomes 12.50.
                     cSql &= nValore.ToString.Replace(",", ".") & ","
                     cSql &= " sysdate,"
                     cSql &= " 0"
                     cSql &= " )"
                     ' The call returns the new row's IDOPERAZ, and that id is then used as the
                     ' key for every department row below.
                     Dim newOp = oConn.ExecuteNonQuery(cSql, "IDOPERAZ", False)
                     nNewIdOperaz = Long.Parse(newOp.ToString)
                  Else
                     cSql = "update EVO_TRANSACTION "
                     ' The amount is added to the stored VALORE rather than replacing it, so
                     ' repeated writes for the same transaction and payment code accumulate.
                     cSql &= " set VALORE = VALORE + " & nValore.ToString.Replace(",", ".")
                     cSql &= " where IDOPERAZ = " & nNewIdOperaz.ToString
                     oConn.ExecuteNonQuery(cSql, False)
                  End If
                  ' nLastIdOperazDetailsCinema keeps the IDOPERAZ just inserted or updated.
                  nLastIdOperazDetailsCinema = nNewIdOperaz
                  ' Each group is matched on IDOPERAZ, REPARTO (its Codice) and PERC_IVA. A match
                  ' has VALORE and IVA incremented, otherwise a new row is inserted; the statement
                  ' is built, the lookup closed, and only then executed.
                  For Each oItemDettaglio As DictionaryEntry In oListItems
                     Dim oItemWriteOnCinema As clsItemWriteOnCinema = oItemDettaglio.Value
                     cSql = "select "
                     cSql &= " IDOPERAZ "
                     cSql &= " from "
                     cSql &= " EVO_TRANS_REPARTI "
                     cSql &= " where"
                     cSql &= " IDOPERAZ = " & nNewIdOperaz
                     cSql &= " and"
                     cSql &= " REPARTO = '" & oItemWriteOnCinema.Codice.Replace("'", "''") & "'"
                     cSql &= " and"
                     cSql &= " PERC_IVA = " & oItemWriteOnCinema.PercIva.ToString.Replace(",", ".")
                     oRs = oConn.ExecuteQuery(cSql)
                     If oRs.EOF Then
                        cSql = "insert into EVO_TRANS_REPARTI "
                        cSql &= " ("
                        cSql &= " IDOPERAZ, IDSESSIONE, IDTRANSACTION, MOD_PAG, VALORE, DATA_TRANS, ATOMIC, REPARTO, IVA, PERC_IVA)"
                        cSql &= " values "
                        cSql &= " ("
                        cSql &= nNewIdOperaz.ToString & ","
                        cSql &= ClientPC.Sessione.IdSessione.ToString & ","
                        cSql &= nIdTransact.ToString & ","
                        cSql &= " '" & cCodiceEstModPag.Replace("'", "''") & "',"
                        cSql &= oItemWriteOnCinema.Value.ToString.Replace(",", ".") & ","
                        cSql &= " sysdate,"
                        cSql &= " 0,"
                        cSql &= " '" & oItemWriteOnCinema.Codice.Replace("'", "''") & "',"
                        cSql &= oItemWriteOnCinema.Iva.ToString.Replace(",", ".") & ","
                        cSql &= oItemWriteOnCinema.PercIva.ToString.Replace(",", ".")
                        cSql &= " )"
                     Else
                        cSql = "update EVO_TRANS_REPARTI "
                        cSql &= " set VALORE = VALORE + " & oItemWriteOnCinema.Value.ToString.Replace(",", ".") & ","
                        cSql &= " IVA = IVA + " & oItemWriteOnCinema.Iva.ToString.Replace(",", ".")
                        cSql &= " where "
                        cSql &= " IDOPERAZ = " & nNewIdOperaz.ToString
                        cSql &= " and"
                        cSql &= " REPARTO = '" & oItemWriteOnCinema.Codice.Replace("'", "''") & "'"
                        cSql &= " and"
                        cSql &= " PERC_IVA = " & oItemWriteOnCinema.PercIva.ToString.Replace(",", ".")
                     End If
                     oRs.Close()
                     oConn.ExecuteNonQuery(cSql, False)
                  Next oItemDettaglio
                  ' Ends the transaction opened on oConn, whose RollBack is the alternative in the
                  ' handler below.
                  oConn.EndTransaction()
                  ' This update goes through Connection, not oConn, so it runs only after the
                  ' commit; its errors are ignored here, not rolled back on oConn.
                  Try
                     Me.Documento.IdTransaction = nIdTransact
                     cSql = "update MM_SESSIONI_DOCUMENTI set IDTRANSACTION = " & nIdTransact.ToString & " where IDDOC = " & Documento.IdDoc.ToString
                     Connection.ExecuteNonQuery(cSql, False)
                  Catch ex As Exception

                  End Try
               Catch ex As Exception
                  ' Any error between the id lookup and EndTransaction rolls back and is not
                  ' reported. Fields already reset, such as IdTransactionUnita, stay at 0
                  ' afterwards.
                  oConn.RollBack()
               End Try
            End If
         End If

      Catch ex As Exception
      End Try
   End Sub

   'Si caratterizza perché non inserisce righe in EVO_TRANS_REPARTI, né aggancia le sessioni, mi serve per quando si va in pagamento in area tenuta, 
   Private Sub WriteEvoTransOnCinemaNoSessione()
      ' Only the EVO_TRANSACTION row is written, with Documento.ImportoScontato as its value and
      ' no grouping or extra discount step. MOD_PAG is taken from the CODICE_ESTERNO of a chosen
      ' MOD_PAG entry instead of from the document's payments. After the commit the transaction id
      ' is still copied to the document and to MM_SESSIONI_DOCUMENTI.
      Try
         If Not Me.Documento Is Nothing AndAlso Documento.IdDoc > 0 AndAlso Documento.Righe.Count > 0 Then
            Dim cError As String = ""
            Dim oConn As Priradex.Data.IConnection = GetConnessioneCinema(cError, cConnectionName)
            oConn.BeginTransaction()
            Try
               Dim cSql As String = ""
               Dim oRs As Priradex.Data.IRecordSet = Nothing
               Dim nIdTransact As Long = 0
               Dim nNewIdOperaz As Long = 0
               ' Documento is already known to be set here, so this always takes ImportoScontato.
               Dim nValore As Decimal = IIf(Not Documento Is Nothing, Documento.ImportoScontato, 0)
               Dim lInsert As Boolean = True
               Dim cCodiceEstMod_Pag As String = ""
               Dim nidmodpag As Long = 0

               ' During a request an existing row is matched on IDTRANSACTION alone, with no
               ' MOD_PAG filter. IdTransactionUnita is not consulted, so without oRichiestaCinema
               ' a new sequence id is used.
               If lRichiestaCinemaInCorso Then
                  If Not oRichiestaCinema Is Nothing Then
                     nIdTransact = oRichiestaCinema.IdTransactionVenditaCinema
                     cSql = "select IDOPERAZ, IDTRANSACTION from EVO_TRANSACTION where IDTRANSACTION = " & nIdTransact.ToString
                     oRs = oConn.ExecuteQuery(cSql)
                     lInsert = oRs.EOF
                     If Not lInsert Then
                        nNewIdOperaz = Long.Parse(oRs.Fields("idoperaz").Value.ToString)
                     End If
                     oRs.Close()
                  Else
                     nIdTransact = GetNewIdTransactionCinema()
                     lInsert = True
                  End If

                  If Me.nIdModPagRichiestaCinema > 0 Then nidmodpag = Me.nIdModPagRichiestaCinema

               Else
                  'qui ci sono 2 casi, uno se il pagamento deve essere fatto con il borsellino, l'altro è tutto il resto
                  If nIdTransactionPagamentoBorsellino > 0 Then
                     ' The borsellino payment mode is the lowest IDMOD_PAG with BORSELLINO = 1,
                     ' read through Connection and so outside the oConn transaction.
                     nIdTransact = nIdTransactionPagamentoBorsellino
                     cSql = "select MIN(IDMOD_PAG) AS IDMOD_PAG from MOD_PAG WHERE BORSELLINO = 1"
                     oRs = Me.Connection.ExecuteQuery(cSql)
                     If (Not oRs.EOF) AndAlso (oRs.Fields("idmod_pag").IsNull = False) Then nidmodpag = oRs.Fields("idmod_pag").Value
                     oRs.Close()
                  Else
                     nIdTransact = GetNewIdTransactionCinema()
                  End If
                  nIdTransactionPagamentoBorsellino = 0
                  ' Outside a request a new row is always inserted, even when the borsellino id is
                  ' reused.
                  lInsert = True
               End If

               ' Fallback is the lowest IDMOD_PAG with TIPO 'C'; if none exists, nidmodpag stays 0
               ' and MOD_PAG is written as an empty string.
               If nidmodpag = 0 Then
                  cSql = "select MIN(IDMOD_PAG) AS IDMOD_PAG from MOD_PAG WHERE TIPO = 'C'"
                  oRs = Me.Connection.ExecuteQuery(cSql)
                  If (Not oRs.EOF) AndAlso (oRs.Fields("idmod_pag").IsNull = False) Then nidmodpag = oRs.Fields("idmod_pag").Value
                  oRs.Close()
               End If

               If nidmodpag > 0 Then
                  ' Only a non-null CODICE_ESTERNO is taken; otherwise cCodiceEstMod_Pag stays
                  ' empty.
                  cSql = "select CODICE_ESTERNO from MOD_PAG WHERE IDMOD_PAG = :pIDMOD_PAG AND CODICE_ESTERNO IS NOT NULL"
                  oRs = Me.Connection.ExecuteQuery(cSql, New Priradex.Data.clsParameters(":pIDMOD_PAG", nidmodpag))
                  If (Not oRs.EOF) AndAlso (oRs.Fields("codice_esterno").IsNull = False) Then cCodiceEstMod_Pag = oRs.Fields("codice_esterno").Value.ToString()
                  oRs.Close()
               End If

               If lInsert Then
                  cSql = "insert into EVO_TRANSACTION "
                  cSql &= " (IDSESSIONE, IDTRANSACTION, MOD_PAG, VALORE, DATA_TRANS, ATOMIC)"
                  cSql &= " values "
                  cSql &= " (:pIDSESSIONE, :pIDTRANSACTION, :pMOD_PAG, :pVALORE, sysdate, 0)"

                  Dim oParameters As New Priradex.Data.clsParameters
                  ' The session falls back to 0 when ClientPC.Sessione is Nothing, and all values
                  ' go in as bound parameters.
                  oParameters.Add(":pIDSESSIONE", If(Not ClientPC.Sessione Is Nothing, ClientPC.Sessione.IdSessione, 0))
                  oParameters.Add(":pIDTRANSACTION", nIdTransact)
                  oParameters.Add(":pMOD_PAG", cCodiceEstMod_Pag)
                  oParameters.Add(":pVALORE", nValore)

                  ' The returned IDOPERAZ is parsed, but unlike the other writer it is not kept in
                  ' nLastIdOperazDetailsCinema.
                  Dim newOp = oConn.ExecuteNonQuery(cSql, "IDOPERAZ", oParameters, False)
                  nNewIdOperaz = Long.Parse(newOp.ToString)
               Else
                  cSql = "update EVO_TRANSACTION set VALORE = VALORE + :pVALORE where IDOPERAZ = :pIDOPERAZ"

                  Dim oParameters As New Priradex.Data.clsParameters
                  oParameters.Add(":pVALORE", nValore)
                  oParameters.Add(":pIDOPERAZ", nNewIdOperaz)

                  oConn.ExecuteNonQuery(cSql, oParameters, False)
               End If
               oConn.EndTransaction()
               ' Errors here are ignored, and the update runs on Connection, only after the oConn
               ' commit.
               Try
                  Me.Documento.IdTransaction = nIdTransact
                  cSql = "update MM_SESSIONI_DOCUMENTI set IDTRANSACTION = " & nIdTransact.ToString & " where IDDOC = " & Documento.IdDoc.ToString
                  Me.Connection.ExecuteNonQuery(cSql, False)
               Catch ex As Exception

               End Try
            Catch ex As Exception
               ' Any error up to EndTransaction rolls back without being reported, and
               ' nIdTransactionPagamentoBorsellino is not restored.
               oConn.RollBack()
            End Try
         End If

      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' Takes the next SEQ_TRANSACTION value from the cinema database. No row, a null value or any
   ''' error gives 0 instead of an exception, so callers must treat 0 as no id.
   ''' </summary>
   Private Function GetNewIdTransactionCinema() As Long
      Dim nNewTransactionId As Long = 0
      Try
         Dim cSql As String = "select SEQ_TRANSACTION.NEXTVAL as NUMERO from DUAL"
         Dim cError As String = ""
         Dim oConn = GetConnessioneCinema(cError, cConnectionName)
         Dim oRs As Priradex.Data.IRecordSet = oConn.ExecuteQuery(cSql)
         If Not oRs.EOF AndAlso oRs.Fields("numero").IsNull = False Then
            nNewTransactionId = Long.Parse(oRs.Fields("numero").Value.ToString)
         End If
         oRs.Close()

      Catch ex As Exception

      End Try
      Return nNewTransactionId
   End Function
#End Region

#Region "Gestione Enable Button Ordini"
   ''' <summary>
   ''' Called from the keyboard loading threads, so off the UI thread it re-enters itself through a
   ''' synchronous Invoke before touching btnOrdini.
   ''' </summary>
   Public Sub SetOrdiniEnabled(ByVal value As Boolean)
      If Me.InvokeRequired Then
         Dim d As New OrdiniEnableDelegate(AddressOf SetOrdiniEnabled)
         Me.Invoke(d, New Object() {value})
      Else
         Me.btnOrdini.Enabled = value
      End If
   End Sub

   Private Sub CaptureNodesLoaded()
      ' Both callbacks test the same pair of flags, so the button becomes enabled only at a
      ' callback where nodes and images both report finished.
      SetOrdiniEnabled(usrTastieraBox.ThreadLoadingNodesTastieraEnded AndAlso usrTastieraBox.ThreadLoadingImagesTastieraEnded)
   End Sub

   Private Sub CaptureNodeImagesLoaded()
      SetOrdiniEnabled(usrTastieraBox.ThreadLoadingNodesTastieraEnded AndAlso usrTastieraBox.ThreadLoadingImagesTastieraEnded)
   End Sub
#End Region
End Class
End Namespace
