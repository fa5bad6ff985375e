' Cancels the current sale document, issues its credit note and, when enabled, writes warehouse
' movements and sale costs for that credit note. EseguiStornoDocumento runs the cancellation in
' one transaction on the main connection. When lWriteDetailsOnCinema is set, it also opens a
' transaction on a cinema connection, which it commits only after the main commit and otherwise
' rolls back. The stock work runs afterwards in a second, separate transaction on the main
' connection. nIdDocCorrente identifies the document being cancelled, and nIdDocStorno decides
' whether the stock step runs.
Imports Priradex.Data
Imports Priradex.Data.sqlClient
Imports System.Drawing.Imaging
Imports System.Text
Imports CheckGiornaleDiFondo.clsCheck
Imports EvDigitalSignLib
Imports CyreRix.Zip
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Environment
Imports System.IO.File
Imports ClassiInterfaccia
Imports ClassiInterfaccia.frmMsgbox
Imports ClassiInterfaccia.InterfacciaStampa

Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Returns True when the cancellation transaction committed; nValoreStornato is passed by
    ''' reference to EmissioneNotaDiCredito together with the payment-mode provider document. A
    ''' failure in the later stock step does not turn the result to False, because by then the
    ''' cancellation is already committed.
    ''' </summary>
    Private Function EseguiStornoDocumento(ByRef nValoreStornato As Decimal, _
                                           ByVal oDocStornoModPagProvider As ClassiArticolo.ClassiArticoli.clsDocumento) As Boolean
        ' lOK is the single flag that gates every following step; once it turns False, the
        ' remaining steps are skipped and the transaction is rolled back.
        Dim lOK As Boolean = False
        Dim cSQL As String
        Me.UseWaitCursor = True
        ' Cleared so that the stock step near the end runs only if nIdDocStorno becomes greater
        ' than zero during this call.
        Me.nIdDocStorno = 0
        Try
            'annullo il documento
            cSQL = "update documenti set idstato = 1 where iddoc = " & Me.nIdDocCorrente.ToString
            ' Every statement below on Me.Connection up to the commit belongs to this transaction,
            ' so the document, its due dates, its payments and the credit note are cancelled or
            ' kept together.
            Me.Connection.BeginTransaction()
            Dim oError As String = ""
            ' The cinema link is optional; without it lOK simply starts as True.
            If Me.lWriteDetailsOnCinema Then
                Try
                    ' lOK is True only when no error text came back and a connection object
                    ' exists. A thrown exception is turned into a fixed message instead of
                    ' aborting the cancellation.
                    oConCinema = frmBoxBar.GetConnessioneCinema(oError, Me.cTnsConnessioneCinema)
                    lOK = (oError.Trim = "") AndAlso (oConCinema IsNot Nothing)
                Catch ex As Exception
                    lOK = False
                    oError = "Errore nella connessione al database cinema."
                End Try
                If lOK Then
                    oConCinema.BeginTransaction()
                Else
                    ' The error is shown here, and lOK stays False, so the main transaction opened
                    ' above is rolled back further down.
                    If oError.Trim = "" Then oError = "Errore nella connessione al database cinema."
                    BoxMsgBox.Message(oError, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            Else
                lOK = True
            End If
            'update documenti
            If lOK AndAlso Me.Connection.ExecuteNonQuery(cSQL, False) > 0 Then
                lOK = True
            End If
            'annullo la scadenza
            If lOK Then
                ' Due dates get idstato 1, the same value used for the document, while payments
                ' below get 0; the affected row counts of both statements are not checked.
                cSQL = "update scadenze set idstato = 1 where iddoc = " & Me.nIdDocCorrente.ToString
                Me.Connection.ExecuteNonQuery(cSQL, False)
            End If

            'annullo il pagamento
            If lOK Then
                ' The subquery reaches payments through the document's due dates, because payments
                ' are linked by idscad and not by iddoc.
                cSQL = "update pagamenti set idstato = 0 where idscad in (select idscad from scadenze where iddoc = " & Me.nIdDocCorrente.ToString & ")"
                Me.Connection.ExecuteNonQuery(cSQL, False)
            End If

            'inserisce la nota di credito
            If lOK Then
                ' The credit note is the step that can make nIdDocStorno positive; a False result
                ' here rolls back the document, due-date and payment updates above.
                lOK = EmissioneNotaDiCredito(Me.nIdDocCorrente, nValoreStornato, oDocStornoModPagProvider)
            End If

            'registra l'autorizzazione allo storno
            If lOK Then
                ' The authorisation row is written when at least one of the two operators is
                ' known. A missing one is stored as 0, for example operator 12 with no authorising
                ' operator gives (12, 0).
                If Not Me.oOperatoreAutorizzato Is Nothing OrElse Not Me.oOperatore Is Nothing Then
                    cSQL = "INSERT INTO STORNI_AUTORIZZATI (DATA_INS, IDDOC, IDVEND, IDOPERATORE, IDOPERATORE_AUTORIZZATO) VALUES (SYSDATE, :pIDDOC, 0, :pIDOPERATORE, :pIDOPERATORE_AUTORIZZATO)"
                    Dim oParams As New clsParameters
                    oParams.Add(":pIDDOC", Me.nIdDocCorrente)
                    If Not Me.oOperatore Is Nothing Then
                        oParams.Add(":pIDOPERATORE", Me.oOperatore.IdOperatore)
                    Else
                        oParams.Add(":pIDOPERATORE", 0)
                    End If
                    If Not Me.oOperatoreAutorizzato Is Nothing Then
                        oParams.Add(":pIDOPERATORE_AUTORIZZATO", Me.oOperatoreAutorizzato.IdOperatore)
                    Else
                        oParams.Add(":pIDOPERATORE_AUTORIZZATO", 0)
                    End If
                    ' SYSDATE and the ":p" bind names are Oracle syntax, and IDVEND is always
                    ' stored as 0 in this row.
                    Me.oConnection.ExecuteNonQuery(cSQL, oParams, False)
                End If
            End If

            ' Commit order matters: the main transaction is closed first, and the cinema
            ' transaction is committed only when its connection is still open.
            If lOK Then
                Me.Connection.EndTransaction()
                'prima transazione chiusa: il documento è annullato. Posso chiudere anche la transazione sul cinema
                If lWriteDetailsOnCinema AndAlso Not Me.oConCinema Is Nothing AndAlso Me.oConCinema.State = ConnectionState.Open Then
                    oConCinema.EndTransaction()
                End If
            Else
                ' Rolling back both connections undoes everything from the document update to the
                ' authorisation row.
                Me.Connection.RollBack()
                If lWriteDetailsOnCinema AndAlso Not Me.oConCinema Is Nothing AndAlso Me.oConCinema.State = ConnectionState.Open Then
                    oConCinema.RollBack()
                End If
            End If
            ' The stock step needs a committed cancellation, a credit note id and immediate
            ' unloading enabled. It runs in its own transaction, so an error here cannot undo the
            ' cancellation.
            If lOK AndAlso Me.nIdDocStorno > 0 AndAlso lScaricoImmediato Then
                Me.Connection.BeginTransaction()
                Try
                    'qui dentro devo modificare la causale di magazzino su tutto il documento

                    Dim oSQL As System.Text.StringBuilder = Nothing
                    Dim oParams As clsParameters = Nothing

                    oParams = New clsParameters
                    oSQL = New System.Text.StringBuilder

                    ' Only credit note lines still at IDTIPO_GIACENZA 0 are changed. For example,
                    ' with three lines of which two are at 0, those two get cause 6, type 1,
                    ' destination 1 and the returns account, and the third is left as it is.
                    oSQL.Append("UPDATE VENDITE SET ")
                    oSQL.Append(" IDCAUSALE_MAG = 6,")
                    oSQL.Append(" IDTIPO_GIACENZA = 1,")
                    oSQL.Append(" IDDEST = 1, ")
                    oSQL.Append(" IDCAT_DEST = :pIDCAT_GIACENZA")
                    oSQL.Append(" WHERE ")
                    oSQL.Append(" IDDOC = :pIDDOC")
                    oSQL.Append(" AND")
                    oSQL.Append(" IDTIPO_GIACENZA = 0")

                    ' nContoResi is the stock account that receives the returned goods, stored in
                    ' IDCAT_DEST.
                    oParams.Add(":pIDCAT_GIACENZA", Me.nContoResi)
                    oParams.Add(":pIDDOC", Me.nIdDocStorno)

                    Me.Connection.ExecuteNonQuery(oSQL.ToString, oParams, False)

                    oSQL = New System.Text.StringBuilder

                    'individuo tutte le righe degli articoli con giacenza controllata e
                    'che hanno tipo movimento = a E
                    oSQL.Append("SELECT")
                    ' Picks the active credit note lines whose article has controlled stock
                    ' (IDTIPO_GIACENZA 1) and an incoming ('E') cause that loads stock (CARICO not
                    ' 'N'). Ordering by IDVEND makes the movements get written line by line in a
                    ' fixed order.
                    oSQL.Append(" VENDITE.IDVEND")
                    oSQL.Append(" FROM")
                    oSQL.Append(" VENDITE, ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE")
                    oSQL.Append(" WHERE")
                    oSQL.Append(" VENDITE.IDDOC = :pIDDOC")
                    oSQL.Append(" AND")
                    oSQL.Append(" VENDITE.IDSTATO = 0 ")
                    oSQL.Append(" AND")
                    oSQL.Append(" ARTICOLI.IDSTATO = 0")
                    oSQL.Append(" AND")
                    oSQL.Append(" ARTICOLI.IDTIPO_GIACENZA = 1")
                    oSQL.Append(" AND")
                    oSQL.Append(" ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'")
                    oSQL.Append(" AND")
                    oSQL.Append(" TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'")
                    oSQL.Append(" AND")
                    oSQL.Append(" TIPO_CAUSALE.CARICO <> 'N'")
                    oSQL.Append(" AND")
                    oSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
                    oSQL.Append(" AND")
                    oSQL.Append(" VENDITE.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
                    oSQL.Append(" AND")
                    oSQL.Append(" ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")
                    oSQL.Append(" ORDER BY")
                    oSQL.Append(" VENDITE.IDVEND")

                    Dim oRsCampi As IRecordSet

                    oRsCampi = Me.Connection.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDDOC", Me.nIdDocStorno))

                    While Not oRsCampi.EOF

                        ' Each selected line is expanded into its components by F_COMP_VENDITA,
                        ' and one movement is written per component.
                        Dim nIdVend As Long = oRsCampi.Fields("idvend").Value

                        'seleziono tutti i componenti che vanno in vendita, serviranno per fare i movimenti di giacenza.
                        Dim oSQLComponenti As New System.Text.StringBuilder
                        oSQLComponenti.Append(" SELECT ")
                        oSQLComponenti.Append(" COMPONENTI.IDVEND,")
                        oSQLComponenti.Append(" COMPONENTI.IDCAUSALE_VEN AS IDCAUSALE,")
                        oSQLComponenti.Append(" VENDITE.IDDEST AS IDANAGRAFICA,")
                        oSQLComponenti.Append(" VENDITE.IDCAT_DEST AS IDCAT_GIACENZA,")
                        oSQLComponenti.Append(" COMPONENTI.IDCOMPONENTE AS IDARTICOLO,")
                        oSQLComponenti.Append(" COMPONENTI.IDSERIALE,")
                        oSQLComponenti.Append(" COMPONENTI.QTA_COMPONENTE AS QTA,")
                        oSQLComponenti.Append(" COMPONENTI.IDUDM,")
                        oSQLComponenti.Append(" COMPONENTI.SCALA_UDM,")
                        oSQLComponenti.Append(" VENDITE.DATA_INS AS INIZIO_GIACENZA,")
                        oSQLComponenti.Append(" COMPONENTI.IDDISTINTA,")
                        oSQLComponenti.Append(" COMPONENTI.RIGA_DISTINTA,")
                        oSQLComponenti.Append(" 0 AS QTA_PREC_TOT")
                        ' F_COMP_VENDITA is called with the same :pIDVEND bind as the WHERE
                        ' clause, and the join keeps only the components of this single line.
                        oSQLComponenti.Append(" FROM VENDITE, (SELECT * FROM TABLE(F_COMP_VENDITA(:pIDVEND,'FALSE'))) COMPONENTI")
                        oSQLComponenti.Append(" WHERE")
                        oSQLComponenti.Append(" VENDITE.IDVEND = :pIDVEND")
                        oSQLComponenti.Append(" AND")
                        oSQLComponenti.Append(" VENDITE.IDVEND = COMPONENTI.IDVEND")
                        oSQLComponenti.Append(" AND")
                        ' Only components marked CARICO = 'A' produce movements. For example, two
                        ' lines with three such components each give six MOVIMENTI rows.
                        oSQLComponenti.Append(" COMPONENTI.CARICO = 'A'")

                        Dim oRsComponenti As IRecordSet

                        oRsComponenti = Me.Connection.ExecuteQuery(oSQLComponenti.ToString, New clsParameters(":pIDVEND", nIdVend))

                        While Not oRsComponenti.EOF

                            Dim oSQLInsMovimenti As New System.Text.StringBuilder

                            oSQLInsMovimenti.Append("INSERT INTO MOVIMENTI")
                            oSQLInsMovimenti.Append(" (")
                            oSQLInsMovimenti.Append(" IDVEND, TIPO, IDSTATO, IDCAUSALE, IDANAGRAFICA, IDCAT_GIACENZA, ")
                            oSQLInsMovimenti.Append(" IDARTICOLO, IDSERIALE, QTA, IDUDM, SCALA_UDM, INIZIO_GIACENZA, ")
                            oSQLInsMovimenti.Append(" FINE_GIACENZA, IDMOV_PREC, DATA_INS, IDDISTINTA, RIGA_DISTINTA, QTA_PREC_TOT")
                            oSQLInsMovimenti.Append(" )")
                            oSQLInsMovimenti.Append(" VALUES")
                            oSQLInsMovimenti.Append(" (")
                            ' Every movement is of type 'E' with IDSTATO 1; the destination and
                            ' account come from the line just updated above, so it is 1 and
                            ' nContoResi.
                            oSQLInsMovimenti.Append(" :pIDVEND, 'E', 1, :pIDCAUSALE, :pIDANAGRAFICA, :pIDCAT_GIACENZA, ")
                            oSQLInsMovimenti.Append(" :pIDARTICOLO, :pIDSERIALE, :pQTA, :pIDUDM, :pSCALA_UDM, :pINIZIO_GIACENZA, ")
                            ' Movements start with no end of stock period, no previous movement
                            ' (0) and a previous total of 0.
                            oSQLInsMovimenti.Append(" NULL, 0, :pDATA_INS, :pIDDISTINTA, :pRIGA_DISTINTA, 0")
                            oSQLInsMovimenti.Append(" )")

                            Dim oParamsInsMovimenti As New clsParameters

                            oParamsInsMovimenti.Add(":pIDVEND", nIdVend)
                            oParamsInsMovimenti.Add(":pIDCAUSALE", oRsComponenti.Fields("idcausale").Value)
                            oParamsInsMovimenti.Add(":pIDANAGRAFICA", oRsComponenti.Fields("idanagrafica").Value)
                            oParamsInsMovimenti.Add(":pIDCAT_GIACENZA", oRsComponenti.Fields("idcat_giacenza").Value)
                            oParamsInsMovimenti.Add(":pIDARTICOLO", oRsComponenti.Fields("idarticolo").Value)
                            oParamsInsMovimenti.Add(":pIDSERIALE", oRsComponenti.Fields("idseriale").Value)
                            oParamsInsMovimenti.Add(":pQTA", oRsComponenti.Fields("qta").Value)
                            oParamsInsMovimenti.Add(":pIDUDM", oRsComponenti.Fields("idudm").Value)
                            oParamsInsMovimenti.Add(":pSCALA_UDM", oRsComponenti.Fields("scala_udm").Value)
                            oParamsInsMovimenti.Add(":pINIZIO_GIACENZA", oRsComponenti.Fields("inizio_giacenza").Value)
                            ' DATA_INS is taken from the same inizio_giacenza value, which is the
                            ' sale line's DATA_INS, so insertion and stock start share one
                            ' timestamp.
                            oParamsInsMovimenti.Add(":pDATA_INS", oRsComponenti.Fields("inizio_giacenza").Value)
                            oParamsInsMovimenti.Add(":pIDDISTINTA", oRsComponenti.Fields("iddistinta").Value)
                            oParamsInsMovimenti.Add(":pRIGA_DISTINTA", oRsComponenti.Fields("riga_distinta").Value)

                            Me.Connection.ExecuteNonQuery(oSQLInsMovimenti.ToString, oParamsInsMovimenti, False)

                            oRsComponenti.MoveNext()

                        End While

                        ' Each component recordset is closed before moving to the next line, so
                        ' one is open per iteration.
                        oRsComponenti.Close()

                        oRsCampi.MoveNext()
                    End While

                    oRsCampi.Close()

                    ' Costs are written only when the general property reads exactly "ABILITATO";
                    ' any other value skips this block.
                    If oClientPc.ProprietaGenerali.GetProprieta("FLG_GENERA_COSTI_VENDITE", "DISABILITATO") = "ABILITATO" Then
                        ' A failure while writing costs is passed on to the handler below, so the
                        ' movements and any cost rows already written are rolled back together.
                        Try
                            Dim oSQLCosti As New System.Text.StringBuilder
                            oSQLCosti.Append("SELECT ")
                            oSQLCosti.Append(" IDVEND")
                            oSQLCosti.Append(" FROM")
                            oSQLCosti.Append(" VENDITE")
                            oSQLCosti.Append(" WHERE ")
                            oSQLCosti.Append(" VENDITE.IDDOC = :pIDDOC")
                            oSQLCosti.Append(" AND")
                            oSQLCosti.Append(" VENDITE.IDSTATO = 0")
                            Dim oRsVenW As IRecordSet
                            ' Costs are written for every active credit note line, not just the
                            ' stock-controlled ones used for the movements.
                            oRsVenW = Me.Connection.ExecuteQuery(oSQLCosti.ToString, New clsParameters(":pIDDOC", Me.nIdDocStorno))

                            While Not oRsVenW.EOF
                                Dim oSqlCostiInsert As New System.Text.StringBuilder
                                'Scrittura dei costi delle vendite
                                oSqlCostiInsert.Append("INSERT INTO COSTO_VENDITE")
                                oSqlCostiInsert.Append(" SELECT ")
                                oSqlCostiInsert.Append(" VENDITE.IDVEND,")
                                oSqlCostiInsert.Append(" COMPONENTI.IDCOMPONENTE, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDSERIALE, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDUDM, ")
                                oSqlCostiInsert.Append(" COMPONENTI.SCALA_UDM, ")
                                oSqlCostiInsert.Append(" COMPONENTI.QTA_COMPONENTE, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDDISTINTA, ")
                                oSqlCostiInsert.Append(" COMPONENTI.RIGA_DISTINTA, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDTIPO_GIACENZA, ")
                                oSqlCostiInsert.Append(" COMPONENTI.CARICO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.SCARICO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDARTICOLO_VEN, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDSERIALE_VEN, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDUDM_VEN, ")
                                oSqlCostiInsert.Append(" COMPONENTI.SCALA_UDM_VEN, ")
                                oSqlCostiInsert.Append(" COMPONENTI.QTA_VEN, ")
                                oSqlCostiInsert.Append(" VENDITE.IDCAUSALE_MAG AS IDCAUSALE_VEN, ")
                                oSqlCostiInsert.Append(" VENDITE.DATA_INS, ")
                                oSqlCostiInsert.Append(" MOVIMENTI.IDMOV, ")
                                oSqlCostiInsert.Append(" MOVIMENTI.IDCAUSALE, ")
                                oSqlCostiInsert.Append(" MOVIMENTI.TIPO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDMOV_ORG, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDVEND_ORG, ")
                                oSqlCostiInsert.Append(" COMPONENTI.IDCOSTO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.COSTO_LORDO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.COSTO_NETTO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.TOT_LORDO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.TOT_NETTO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.TOT_LORDO_SCONTATO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.TOT_NETTO_SCONTATO, ")
                                oSqlCostiInsert.Append(" COMPONENTI.PRC_SCONTO1, ")
                                oSqlCostiInsert.Append(" COMPONENTI.PRC_SCONTO2")
                                ' MOVIMENTI(+) is an Oracle outer join, so a line without
                                ' movements still gets cost rows with empty movement columns. The
                                ' component costs are the V_COSTO_VENDITE rows whose IDVEND
                                ' matches this line's IDVEND_PREC.
                                oSqlCostiInsert.Append(" FROM VENDITE, MOVIMENTI, V_COSTO_VENDITE COMPONENTI WHERE VENDITE.IDVEND = :pIDVEND AND VENDITE.IDVEND = MOVIMENTI.IDVEND(+) AND COMPONENTI.IDVEND = VENDITE.IDVEND_PREC")
                                Dim oSqlVenDaveParams As clsParameters
                                oSqlVenDaveParams = New clsParameters
                                oSqlVenDaveParams.Add(":pIDVEND", oRsVenW.Fields("idvend").Value)
                                Me.Connection.ExecuteNonQuery(oSqlCostiInsert.ToString, oSqlVenDaveParams, False)
                                oRsVenW.MoveNext()
                            End While
                        Catch cOsteErr As Exception
                            Throw
                        End Try
                    End If

                    ' The update of the lines, the movements and the costs are committed together
                    ' here.
                    Me.Connection.EndTransaction()
                Catch ex As Exception
                    ' Only the stock transaction is undone here; the message is shown while the
                    ' cancellation stays committed and lOK stays True.
                    Me.Connection.RollBack()
                    BoxMsgBox.Message("Errore durante la movimentazione di magazzino della nota di credito.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End Try
            End If

        Catch ex As Exception
            ' Any unexpected error during the cancellation makes the result False and rolls back
            ' both connections, the cinema one only if it is still open.
            lOK = False
            Me.Connection.RollBack()
            If Me.lWriteDetailsOnCinema AndAlso Not Me.oConCinema Is Nothing AndAlso Me.oConCinema.State = ConnectionState.Open Then
                oConCinema.RollBack()
            End If
            BoxMsgBox.Message("Errore durante l'annullo del documento.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        Finally
            ' The wait cursor set at the start is cleared on every path, including errors.
            Me.UseWaitCursor = False
        End Try
        Return lOK
    End Function

End Class
End Namespace
