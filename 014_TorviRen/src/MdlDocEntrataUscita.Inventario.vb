' Runs the interactive inventory procedure, from checking which preview document types are enabled
' to printing, mailing and saving the finished inventory document. Inventario reads two general
' properties (editing of provisional inventories and a lock date) and chooses the document type
' and inventory date. It then unloads sales up to one second before that date through
' clsScaricoVendite, with automatic goods-in compensation for articles whose stock would go
' negative, and only then opens frmInventario. While an unloading runs, the module-level
' oFormWaitScaricoInventario points at the open wait form and is cleared afterwards, so the
' Capture* event handlers can update its text. AddhandlerScarico and RemovehandlerScarico are
' called in pairs around each clsScaricoVendite instance, and GetSysdate supplies the database
' clock for the lock-date checks.
Imports System.IO
Imports ClassiAnagrafica
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.Network.Filiali
Imports ClassiInterfaccia
Imports MelnoTia
Imports Priradex.Data

Partial Public Module MdlDocEntrataUscita

#Region "INVENTARIO"

    ''' <summary>
    ''' DaSede is only passed on to the document list form. ClientPc may be Nothing, because it is
    ''' used only in the negative-article goods-in branch, where it is checked first.
    ''' </summary>
    Public Sub Inventario(Connection As IConnection, ClientPc As ClientPC, Optional ByVal DaSede As Boolean = False)
        Dim oTipoDocumentoInventario As clsDocumento.DefTipiDocumento

        ' These three shared load flags are set to True before any dialog opens and are not reset
        ' anywhere in this method.
        clsLoadArticoloImage.LoadArticoloImage = True
        clsLoadCategoriaArticoloImage.LoadCategoriaArticoloImage = True
        clsLoadArticoloListinoArchive.LoadArticoloListinoArchive = True

        Dim GoOn As Boolean = True

        ' At least one preview document type must be enabled for the procedure to start at all.
        If Not clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.DocSottoscortaAnteprima, Connection) AndAlso Not clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.InventarioAnteprima, Connection) Then
            GoOn = False
            ' On this path nothing else runs, not even the property reads below.
            BoxMsgBox.Message("Nessun documento Inventario abilitato.", MsgBoxStyle.Information)
        End If

        If GoOn Then
            ' The list form is always opened on the DocSottoscortaAnteprima type. Both selected
            ' ids are read even after a cancel. IdDocSelectedEdit greater than zero means the user
            ' asked to edit an existing document, which the decision table below either allows or
            ' refuses.
            Dim frmDocumenti As New frmListaDocumentiMagazzino(Connection, clsDocumento.DefTipiDocumento.DocSottoscortaAnteprima, Nothing, DaSede, False, Nothing)
            GoOn = frmDocumenti.ShowDialog() = DialogResult.OK
            Dim IdDoc As Long = frmDocumenti.IdDocSelected
            Dim IdDocEdit As Long = frmDocumenti.IdDocSelectedEdit
            ' MinValue means no lock date is configured. UsaLock becomes True only on branches
            ' where the lock is enforced, so the date-dialog check further down applies only to
            ' them.
            Dim DataLockScarico As DateTime = DateTime.MinValue
            Dim UsaLock As Boolean = False
            frmDocumenti.Close()
            frmDocumenti.Dispose()
            frmDocumenti = Nothing

            Dim bModificaProvvisoriEnabled As Boolean = False
            ' Any failure in the query leaves the flag False, so editing provisional inventories
            ' is then treated as disabled.
            Try
                Try
                    ' The feature counts as enabled only when a row exists with the exact value
                    ' 'ABILITATO'. A missing row or any other value keeps it off.
                    Dim strSQL As String = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_EDIT_PROVVISORIO' AND VALORE = 'ABILITATO'"
                    Dim rs As IRecordSet = Connection.ExecuteQuery(strSQL)
                    bModificaProvvisoriEnabled = Not rs.EOF
                    rs.Close()
                Catch ex As Exception
                End Try
            Catch ex As Exception
            End Try
            Try
                ' A missing row, a null value, an unparsable value and a query error all leave
                ' DataLockScarico at MinValue, that is, with no lock.
                Dim strSQL As String = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK'"
                Dim rs As IRecordSet = Connection.ExecuteQuery(strSQL)
                If Not rs.EOF AndAlso Not rs.Fields("valore").IsNull AndAlso Not DateTime.TryParse(rs.Fields("valore").Value.ToString, DataLockScarico) Then
                    ' TryParse already writes its default on failure, but setting MinValue
                    ' explicitly keeps the "no lock" sentinel unambiguous for the comparisons
                    ' below.
                    DataLockScarico = DateTime.MinValue
                End If
                rs.Close()
            Catch ex As Exception
                DataLockScarico = DateTime.MinValue
            End Try

            ' Everything below runs inside one Try, so an exception that is not caught locally
            ' ends with the critical message at the bottom instead of escaping to the caller.
            If GoOn Then

                Try

                    Dim bModificaInventario As Boolean = False

                    Dim bInventarioAnteprimaAbilitato As Boolean = CBool(clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.InventarioAnteprima, Connection))
                    Dim bSottoscortaAnteprimaAbilitato As Boolean = CBool(clsTipoDocumento.TipoDocumentoAbilitato(clsDocumento.DefTipiDocumento.DocSottoscortaAnteprima, Connection))

                    ' Assigning Nothing to a Long gives 0. Zero means no provisional inventory is
                    ' open, and this value is passed as-is to frmInventario.
                    Dim IdDocVenditaModificaInventario As Long = Nothing
                    Dim DataScaricoInventario As DateTime = DateTime.MinValue
                    ' True means the user must pick a new date in frmDataInventario. False reuses
                    ' the date of the already-open provisional inventory and skips the dialog.
                    Dim NewDataScaricoInventario As Boolean = True
                    Dim VisualizzaDettaglioScarico As Boolean = False

                    Dim ListArticoliNegativi As New SortedList

                    ' When both types are enabled, the result depends on whether a provisional
                    ' inventory is open. With one open, editing it requires the property flag,
                    ' editing any other document is refused, and a new request continues that
                    ' provisional as DocSottoscortaAnteprima. With none open, editing is refused
                    ' and a new request starts InventarioAnteprima, subject to the lock date.
                    If bInventarioAnteprimaAbilitato AndAlso bSottoscortaAnteprimaAbilitato Then
                        IdDocVenditaModificaInventario = clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection)
                        If IdDocVenditaModificaInventario > 0 Then
                            If IdDocEdit = IdDocVenditaModificaInventario Then
                                ' Editing the open provisional asks for a fresh date but never
                                ' sets UsaLock, so the lock date is not enforced on this path.
                                bModificaInventario = bModificaProvvisoriEnabled
                                If bModificaInventario Then
                                    oTipoDocumentoInventario = clsDocumento.DefTipiDocumento.InventarioAnteprima
                                    NewDataScaricoInventario = True
                                Else
                                    BoxMsgBox.Message("Modifica Inventario Provvisorio non abilitata.", MsgBoxStyle.Information)
                                End If
                            Else
                                If IdDocEdit > 0 Then
                                    If bModificaProvvisoriEnabled Then
                                        BoxMsgBox.Message("E' possibile modificare solo l'ultimo inventario provvisorio.", MsgBoxStyle.Information)
                                    Else
                                        BoxMsgBox.Message("Modifica Inventario non abilitata.", MsgBoxStyle.Information)
                                    End If
                                Else
                                    ' This continues the open provisional: its own date is reused
                                    ' and neither the date dialog nor the lock check runs.
                                    oTipoDocumentoInventario = clsDocumento.DefTipiDocumento.DocSottoscortaAnteprima
                                    NewDataScaricoInventario = False
                                    DataScaricoInventario = GetDataDocInventarioProvvisorio(IdDocVenditaModificaInventario, Connection)
                                    bModificaInventario = True
                                End If
                            End If
                        Else
                            If IdDocEdit > 0 Then
                                If bModificaProvvisoriEnabled Then
                                    BoxMsgBox.Message("E' possibile modificare solo l'ultimo inventario provvisorio.", MsgBoxStyle.Information)
                                Else
                                    BoxMsgBox.Message("Modifica Inventario non abilitata.", MsgBoxStyle.Information)
                                End If
                            Else
                                oTipoDocumentoInventario = clsDocumento.DefTipiDocumento.InventarioAnteprima
                                NewDataScaricoInventario = True
                                bModificaInventario = True
                                ' bModificaInventario was just set True, so only the presence of a
                                ' lock date decides this check.
                                If bModificaInventario AndAlso DataLockScarico <> DateTime.MinValue Then
                                    ' The comparison uses the database clock from GetSysdate
                                    ' rather than the PC clock. If the server time is earlier than
                                    ' the lock date, the procedure stops here with the lock
                                    ' message.
                                    bModificaInventario = GetSysdate(Connection) >= DataLockScarico
                                    UsaLock = True
                                    If Not bModificaInventario Then
                                        BoxMsgBox.Message("Prossimo inventario fissato a partire dalla data" & vbNewLine & DataLockScarico.ToLongDateString, MsgBoxStyle.Information)
                                    End If
                                End If
                            End If
                        End If
                    ElseIf Not bInventarioAnteprimaAbilitato AndAlso Not bSottoscortaAnteprimaAbilitato Then
                        '******************************************************************************************************************
                        'entrambi disabilitati.
                        bModificaInventario = False
                        ' No later step runs, because bModificaInventario stays False.
                        BoxMsgBox.Message("Inventario disabilitato.", MsgBoxStyle.Information)
                    ElseIf bInventarioAnteprimaAbilitato AndAlso Not bSottoscortaAnteprimaAbilitato Then
                        ' With only the inventory preview enabled, a new inventory is blocked for
                        ' as long as any provisional inventory is still open.
                        oTipoDocumentoInventario = clsDocumento.DefTipiDocumento.InventarioAnteprima

                        IdDocVenditaModificaInventario = clsTipoDocumento.GetIdDocInventarioProvvosorioAperto(Connection)

                        NewDataScaricoInventario = True

                        bModificaInventario = IdDocVenditaModificaInventario = 0

                        If Not bModificaInventario Then
                            BoxMsgBox.Message("Inventario provvisorio ancora aperto.", MsgBoxStyle.Information)
                        End If

                        If bModificaInventario AndAlso DataLockScarico <> DateTime.MinValue Then
                            UsaLock = True
                            bModificaInventario = GetSysdate(Connection) >= DataLockScarico
                            If Not bModificaInventario Then
                                BoxMsgBox.Message("Prossimo inventario fissato a partire dalla data" & vbNewLine & DataLockScarico.ToLongDateString, MsgBoxStyle.Information)
                            End If
                        End If
                    ElseIf Not bInventarioAnteprimaAbilitato AndAlso bSottoscortaAnteprimaAbilitato Then
                        ' With only the sottoscorta preview enabled, no open provisional is looked
                        ' up, so IdDocVenditaModificaInventario stays 0 and a new date is always
                        ' requested.
                        oTipoDocumentoInventario = clsDocumento.DefTipiDocumento.DocSottoscortaAnteprima
                        NewDataScaricoInventario = True
                        bModificaInventario = True
                        If bModificaInventario AndAlso DataLockScarico <> DateTime.MinValue Then
                            UsaLock = True
                            bModificaInventario = GetSysdate(Connection) >= DataLockScarico
                            If Not bModificaInventario Then
                                BoxMsgBox.Message("Prossimo inventario fissato a partire dalla data" & vbNewLine & DataLockScarico.ToLongDateString, MsgBoxStyle.Information)
                            End If
                        End If
                    End If
                    '******************************************************************************************************************

                    If bModificaInventario Then
                        ' The date dialog runs only when a new date is needed. A cancel stops the
                        ' procedure.
                        If NewDataScaricoInventario Then
                            Dim frmDataInventario As New frmDataInventario(Connection, False)
                            bModificaInventario = frmDataInventario.ShowDialog() = DialogResult.OK
                            If bModificaInventario Then
                                DataScaricoInventario = frmDataInventario.DataInventario
                                ' This is the second lock check. Even after the server date has
                                ' passed the lock, the chosen inventory date itself must not be
                                ' earlier than the lock date.
                                If UsaLock AndAlso DataScaricoInventario < DataLockScarico Then
                                    bModificaInventario = False
                                    BoxMsgBox.Message("Prossimo inventario fissato a partire dalla data" & vbNewLine & DataLockScarico.ToLongDateString, MsgBoxStyle.Information)
                                End If
                            End If
                            frmDataInventario.Close()
                            frmDataInventario.Dispose()
                            frmDataInventario = Nothing
                        End If
                    End If
                    If bModificaInventario Then

                        Dim ExistVendite As Boolean = False

                        ' The wait form is shown and DoEvents is pumped so that it paints before
                        ' the possibly slow check blocks the UI thread.
                        Dim oWaitMessage As New frmWaitMessage
                        oWaitMessage.Title = "Controlli..."
                        oWaitMessage.Message = "Verifica scarico vendite..."
                        oWaitMessage.Show()
                        System.Windows.Forms.Application.DoEvents()

                        ' The cutoff is one second before the inventory date. For an inventory
                        ' dated at 00:00:00, sales up to 23:59:59 of the previous day are
                        ' considered.
                        Dim oScarico As New clsScaricoVendite(Connection, DataScaricoInventario.AddSeconds(-1))
                        ' Handlers are attached and the shared wait-form reference is set before
                        ' the first call, so progress events raised by the check can update this
                        ' form.
                        AddhandlerScarico(oScarico)
                        oFormWaitScaricoInventario = oWaitMessage

                        Try
                            If oScarico.ExistVenditeDaScaricare Then
                                ExistVendite = True
                            End If
                        Catch ex As Exception
                            ' An exception here aborts silently: no message is shown, and the
                            ' scarico is closed in the final Else branch.
                            bModificaInventario = False
                        End Try

                        oWaitMessage.Close()
                        oWaitMessage.Dispose()
                        oWaitMessage = Nothing
                        oFormWaitScaricoInventario = Nothing

                        If bModificaInventario Then
                            ' When there is nothing to unload, the flow skips to closing the
                            ' scarico with True and goes straight on to the inventory form.
                            If ExistVendite Then
                                oWaitMessage = New frmWaitMessage
                                oFormWaitScaricoInventario = oWaitMessage
                                oWaitMessage.Title = "Controlli..."
                                oWaitMessage.Message = "Inizializzazione Scarico vendite..."
                                oWaitMessage.Show()
                                System.Windows.Forms.Application.DoEvents()

                                Try
                                    ' A False result and an exception both stop the procedure with
                                    ' the same message.
                                    bModificaInventario = oScarico.CreateNewScarico
                                    If Not bModificaInventario Then
                                        BoxMsgBox.Message("Errore durante la creazione dello scarico vendite. Impossibile procedere.", MsgBoxStyle.Information)
                                    End If
                                Catch ex As Exception
                                    bModificaInventario = False
                                    BoxMsgBox.Message("Errore durante la creazione dello scarico vendite. Impossibile procedere.", MsgBoxStyle.Information)
                                End Try

                                If bModificaInventario Then
                                    ' InvalidGiacenza reports that the unloading would drive some
                                    ' articles' stock below zero. That case is either compensated
                                    ' automatically or reported to the user.
                                    bModificaInventario = Not oScarico.InvalidGiacenza
                                    '*****************************************************************************************
                                    If Not bModificaInventario Then
                                        If oScarico.IsAllInvalidGiacenzaEntrataAutomatica Then
                                            'true se tutti gli articoli devono essere cariati
                                            oWaitMessage.Message = "Compensaz. Articoli negativi..."
                                            System.Windows.Forms.Application.DoEvents()
                                            ' The automatic goods-in is dated one second before
                                            ' the inventory date, matching the unloading cutoff,
                                            ' so the compensating stock counts before the sales
                                            ' are unloaded.
                                            bModificaInventario = BollaEntrataMerceAutomatica(Connection, DataScaricoInventario.AddSeconds(-1), oScarico.ListArticoliInvalidGiacenza)
                                            If bModificaInventario Then
                                                Try
                                                    ' After a successful compensation, the first scarico
                                                    ' is closed with True and a fresh one is built,
                                                    ' because stock has changed. Its check and creation
                                                    ' are then repeated once.
                                                    oScarico.CloseScaricoVendite(True)
                                                    RemovehandlerScarico(oScarico)
                                                Catch ex As Exception

                                                End Try
                                                oScarico = New clsScaricoVendite(Connection, DataScaricoInventario.AddSeconds(-1))
                                                AddhandlerScarico(oScarico)

                                                Try
                                                    If oScarico.ExistVenditeDaScaricare Then
                                                        ExistVendite = True
                                                        Try
                                                            bModificaInventario = oScarico.CreateNewScarico
                                                            If Not bModificaInventario Then
                                                                BoxMsgBox.Message("Errore durante la creazione dello scarico vendite. Impossibile procedere.", MsgBoxStyle.Information)
                                                            Else
                                                                bModificaInventario = Not oScarico.InvalidGiacenza
                                                                If Not bModificaInventario Then
                                                                    ' If the recomputed unloading is still negative, no
                                                                    ' second compensation is attempted. The user is only
                                                                    ' offered the details.
                                                                    ListArticoliNegativi = oScarico.ListArticoliInvalidGiacenza
                                                                    VisualizzaDettaglioScarico = BoxMsgBox.Message("Alcuni articoli hanno giacenza inferiore a zero." & vbNewLine & "Impossibile procedere." & vbNewLine & "Visualizzare il dettaglio dello scarico vendite ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
                                                                End If
                                                            End If
                                                        Catch ex As Exception
                                                            bModificaInventario = False
                                                            BoxMsgBox.Message("Errore durante la creazione dello scarico vendite. Impossibile procedere.", MsgBoxStyle.Information)
                                                        End Try
                                                    Else
                                                        ' After compensation there may be no sales left to
                                                        ' unload, in which case the procedure continues.
                                                        ExistVendite = False
                                                        bModificaInventario = True
                                                    End If
                                                Catch ex As Exception
                                                    bModificaInventario = False
                                                End Try
                                            Else
                                                BoxMsgBox.Message("Errore durante la compensazione automatica per gli articoli in negativo. Impossibile procedere.", MsgBoxStyle.Information)
                                            End If
                                        Else
                                            '*****************************************************************************************
                                            ListArticoliNegativi = oScarico.ListArticoliInvalidGiacenza
                                            ' Without automatic compensation, the negative
                                            ' articles are kept for the optional goods-in
                                            ' documents offered after the wait form closes.
                                            VisualizzaDettaglioScarico = BoxMsgBox.Message("Alcuni articoli hanno giacenza inferiore a zero." & vbNewLine & "Impossibile procedere." & vbNewLine & "Visualizzare il dettaglio dello scarico vendite ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
                                        End If
                                    End If

                                End If

                                If bModificaInventario Then
                                    oWaitMessage.Message = "Scarico vendite..."
                                    System.Windows.Forms.Application.DoEvents()
                                    Try
                                        ' This is the actual stock unloading. An exception counts
                                        ' as failure.
                                        bModificaInventario = oScarico.ScaricoGiacenze()
                                    Catch ex As Exception
                                        bModificaInventario = False
                                    End Try
                                    If Not bModificaInventario Then
                                        BoxMsgBox.Message("Errore durante lo scarico delle vendite. Impossibile procedere.", MsgBoxStyle.Information)
                                    End If
                                    oWaitMessage.Message = "Termine Operazioni..."
                                    System.Windows.Forms.Application.DoEvents()
                                    If bModificaInventario Then
                                        Try
                                            ' False is passed only here, after a successful
                                            ' ScaricoGiacenze. Every other close of a scarico in
                                            ' this method passes True.
                                            oScarico.CloseScaricoVendite(False)
                                            RemovehandlerScarico(oScarico)
                                        Catch ex As Exception

                                        End Try
                                        '*************************************************************************************************************************************
                                    Else
                                        Try
                                            oScarico.CloseScaricoVendite(True)
                                            RemovehandlerScarico(oScarico)
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Else
                                    oWaitMessage.Message = "Termine Operazioni..."
                                    System.Windows.Forms.Application.DoEvents()
                                    Try
                                        oScarico.CloseScaricoVendite(True)
                                        RemovehandlerScarico(oScarico)
                                    Catch ex As Exception

                                    End Try
                                End If

                                ' Whatever the outcome of this branch, the wait form is closed and
                                ' the shared reference cleared before any other dialog is shown.
                                oWaitMessage.Close()
                                oWaitMessage.Dispose()
                                oWaitMessage = Nothing
                                oFormWaitScaricoInventario = Nothing

                                ' The details are shown only when the user answered Yes and the
                                ' procedure has stopped. bModificaInventario stays False, so the
                                ' inventory form is not opened afterwards.
                                If VisualizzaDettaglioScarico AndAlso Not bModificaInventario Then

                                    ScaricoVendite(Connection, False, DataScaricoInventario, False)
                                    If ListArticoliNegativi IsNot Nothing AndAlso ListArticoliNegativi.Count > 0 Then
                                        If BoxMsgBox.Message("Inserire le bolle per gli articoli in negativo ?.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                                            ' With ClientPc present and FLG_EDIT_CATGIACENZA equal
                                            ' to "ABILITATO", the negative articles go to
                                            ' EntrataMerce. Otherwise, including when ClientPc is
                                            ' Nothing, BollaDiEntrataMerce is used.
                                            If ClientPc IsNot Nothing AndAlso ClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO" Then
                                                mdlDocMovimentiMagazzino.EntrataMerce(Connection, ClientPc, 0, DataScaricoInventario, 0, ListArticoliNegativi)
                                            Else
                                                BollaDiEntrataMerce(Connection, ClientPc, ListArticoliNegativi, DataScaricoInventario, False)
                                            End If
                                        End If
                                    End If
                                End If

                            Else

                                Try
                                    ' This branch is reached when there were no sales to unload.
                                    ' The scarico is still closed and its handlers removed before
                                    ' the inventory form opens.
                                    oScarico.CloseScaricoVendite(True)
                                    RemovehandlerScarico(oScarico)
                                Catch ex As Exception

                                End Try

                            End If

                        Else

                            Try
                                ' This branch is reached when the first sales check threw an
                                ' exception.
                                oScarico.CloseScaricoVendite(True)
                                RemovehandlerScarico(oScarico)
                            Catch ex As Exception

                            End Try

                        End If

                    End If

                    If bModificaInventario Then
                        ' The form receives the chosen type, the open provisional id (0 if none)
                        ' and the inventory date. Only an OK result leads on to printing.
                        Dim frmInventario As MelnoTia.frmInventario = New MelnoTia.frmInventario(Connection, oTipoDocumentoInventario, IdDocVenditaModificaInventario, DataScaricoInventario)
                        bModificaInventario = frmInventario.ShowDialog() = DialogResult.OK
                        frmInventario.Close()
                        frmInventario.Dispose()
                        frmInventario = Nothing

                        If bModificaInventario Then
                            Dim IdDocInventarioPrint As Long = 0
                            Try
                                ' The document to print is the highest IDDOC of the chosen type,
                                ' so the print depends on the newest document of that type being
                                ' the one just saved by the form.
                                Dim sSQL As String = "select max(IDDOC) as IDDOC_INVENTARIO from DOCUMENTI where IDTIP_DOC = :pIDTIP_DOC"
                                Dim rs As IRecordSet = Connection.ExecuteQuery(sSQL, New clsParameters(":pIDTIP_DOC", oTipoDocumentoInventario))
                                If Not rs.EOF AndAlso Not rs.Fields("iddoc_inventario").IsNull Then
                                    IdDocInventarioPrint = CLng(rs.Fields("iddoc_inventario").Value)
                                End If
                                rs.Close()
                                If IdDocInventarioPrint > 0 Then
                                    ' PrintDoc.Result is treated as the path of an exported file.
                                    ' A blank path or a missing file skips both the mail and the
                                    ' save steps.
                                    Dim PrintDoc As IClassInventarioPrint = PrintDocInventario(Connection, IdDocInventarioPrint)
                                    If MustSendDoc(Connection, IdDocInventarioPrint) Then
                                        Dim SpedizioneInventarioEseguita As Boolean = False
                                        Dim bInventarioEsportato As Boolean = (PrintDoc IsNot Nothing AndAlso PrintDoc.Result.Trim <> "" AndAlso File.Exists(PrintDoc.Result.Trim))
                                        If bInventarioEsportato Then
                                            ' The send is repeated until it succeeds or the user
                                            ' declines a retry. A No answer sets the flag True
                                            ' only to leave the loop, not to mark the send as
                                            ' done.
                                            While Not SpedizioneInventarioEseguita
                                                'spedizione via mail...
                                                Dim bSendingMailI As New frmWaitMessage With {.Message = "Spedizione Inventario via mail...", .Title = "Spedizione"}
                                                bSendingMailI.Show()
                                                Application.DoEvents()

                                                SpedizioneInventarioEseguita = SendDoc(Connection, IdDocInventarioPrint, PrintDoc.Result.Trim)

                                                bSendingMailI.Close()
                                                bSendingMailI.Dispose()
                                                bSendingMailI = Nothing
                                                Application.DoEvents()

                                                If Not SpedizioneInventarioEseguita Then
                                                    If BoxMsgBox.Message("Errore durante la generazione della mail dell'Inventario." & vbNewLine & "Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                                                        SpedizioneInventarioEseguita = False
                                                    Else
                                                        SpedizioneInventarioEseguita = True
                                                    End If
                                                Else
                                                    BoxMsgBox.Message("Iventario spedito con successo.", MsgBoxStyle.Information)
                                                End If
                                            End While
                                        End If
                                    End If

                                    ' The condition is evaluated again here because the mail
                                    ' branch runs only when MustSendDoc is true.
                                    If PrintDoc IsNot Nothing AndAlso PrintDoc.Result.Trim <> "" AndAlso File.Exists(PrintDoc.Result.Trim) Then
                                        Try
                                            If BoxMsgBox.Message("Salvare il documento di inventario ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                                                Dim FBD As New FolderBrowserDialog
                                                FBD.ShowNewFolderButton = True
                                                FBD.Description = "Selezionare la cartella di destinazione."
                                                If FBD.ShowDialog() = DialogResult.OK AndAlso FBD.SelectedPath.Trim <> "" Then
                                                    ' File.Copy without the overwrite argument throws
                                                    ' when the target exists, so an existing file with
                                                    ' the same name is deleted first.
                                                    If File.Exists(FBD.SelectedPath & "\" & New FileInfo(PrintDoc.Result).Name) Then
                                                        File.Delete(FBD.SelectedPath & "\" & New FileInfo(PrintDoc.Result).Name)
                                                    End If
                                                    File.Copy(PrintDoc.Result, FBD.SelectedPath & "\" & New FileInfo(PrintDoc.Result).Name)
                                                End If
                                            End If
                                            ' The exported file is deleted whether or not the user
                                            ' saved a copy, and any I/O error in this block is
                                            ' swallowed.
                                            File.Delete(PrintDoc.Result)
                                        Catch ex As Exception
                                        End Try
                                    End If

                                End If
                            Catch ex As Exception

                            End Try

                        End If

                    End If

                Catch ex As Exception
                    ' This is the only message shown for errors that are not handled locally. It
                    ' includes the exception text.
                    BoxMsgBox.Message("Errore durante l'inventario. Impossibile procedere." & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                End Try

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the database server time from "select sysdate from dual". It falls back to the local
    ''' DateTime.Now when the query fails or the value is null, so callers always receive a date.
    ''' </summary>
    Private Function GetSysdate(ByVal oConnection As IConnection) As DateTime

        GetSysdate = DateTime.Now
        Try
            Dim sSQL As String = "select sysdate as data_ora from dual"
            Dim rsData As IRecordSet = oConnection.ExecuteQuery(sSQL)
            If Not rsData.EOF AndAlso Not rsData.Fields("data_ora").IsNull Then
                GetSysdate = CDate(rsData.Fields("data_ora").Value)
            End If
            rsData.Close()
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Subscribes the module's ten Capture* handlers to one clsScaricoVendite instance. Each
    ''' instance created in Inventario gets this call right after construction, and
    ''' RemovehandlerScarico is called after it is closed, so the same handlers are not attached
    ''' twice across instances.
    ''' </summary>
    Private Sub AddhandlerScarico(ByVal oScarico As clsScaricoVendite)

        AddHandler oScarico.StartPrepareVendite, AddressOf CaptureStartPrepareVendite
        AddHandler oScarico.StartQueryVendite, AddressOf CaptureStartQueryVendite
        AddHandler oScarico.StartAnalisiVendite, AddressOf CaptureStartAnalisiVendite
        AddHandler oScarico.StartAnalisiComponenti, AddressOf CaptureStartAnalisiComponenti
        AddHandler oScarico.EndPrepareVendite, AddressOf CaptureEndPrepareVendite
        AddHandler oScarico.EndAnalisiVendite, AddressOf CaptureEndAnalisiVendite
        AddHandler oScarico.EndAnalisiComponenti, AddressOf CaptureEndAnalisiComponenti
        AddHandler oScarico.RigaDiVenditaUpdated, AddressOf CaptureRigaDiVenditaUpdated
        AddHandler oScarico.EndQueryVendite, AddressOf CaptureEndQueryVendite
        AddHandler oScarico.MovimentoScaricoCreated, AddressOf CaptureMovimentoScaricoCreated

    End Sub
    ''' <summary>
    ''' This must receive the same instance that was passed to AddhandlerScarico. In Inventario it
    ''' runs only if CloseScaricoVendite did not throw, because both calls share one Try.
    ''' </summary>
    Private Sub RemovehandlerScarico(ByVal oScarico As clsScaricoVendite)

        RemoveHandler oScarico.StartPrepareVendite, AddressOf CaptureStartPrepareVendite
        RemoveHandler oScarico.StartQueryVendite, AddressOf CaptureStartQueryVendite
        RemoveHandler oScarico.StartAnalisiVendite, AddressOf CaptureStartAnalisiVendite
        RemoveHandler oScarico.StartAnalisiComponenti, AddressOf CaptureStartAnalisiComponenti
        RemoveHandler oScarico.EndPrepareVendite, AddressOf CaptureEndPrepareVendite
        RemoveHandler oScarico.EndAnalisiVendite, AddressOf CaptureEndAnalisiVendite
        RemoveHandler oScarico.EndAnalisiComponenti, AddressOf CaptureEndAnalisiComponenti
        RemoveHandler oScarico.RigaDiVenditaUpdated, AddressOf CaptureRigaDiVenditaUpdated
        RemoveHandler oScarico.EndQueryVendite, AddressOf CaptureEndQueryVendite
        RemoveHandler oScarico.MovimentoScaricoCreated, AddressOf CaptureMovimentoScaricoCreated

    End Sub

    ''' <summary>
    ''' Each Capture* handler reports a phase label through SetMessageoFormWaitScaricoInventario
    ''' with an empty second argument. The text reaches whichever wait form
    ''' oFormWaitScaricoInventario currently holds.
    ''' </summary>
    Private Sub CaptureStartPrepareVendite(ByVal oScarico As clsScaricoVendite)

        SetMessageoFormWaitScaricoInventario("Preparazione Analisi Vendite...", "")

    End Sub
    Private Sub CaptureStartQueryVendite(ByVal oScarico As clsScaricoVendite)

        SetMessageoFormWaitScaricoInventario("Lettura Vendite...", "")

    End Sub

#End Region

End Module
