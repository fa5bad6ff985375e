' Reverses a chosen subset of lines on a sales document and then brings the document's money
' records into line with the new total. EseguiStornoRigheSelezionate marks the selected sale rows
' as reversed and recomputes the document amount and its discounted amount. It then trims active
' instalments and their payments down to that total, calls EmissioneNotaDiCredito with the
' reversed amount and logs the operators. All of this happens in one transaction on Connection,
' which commits or rolls back on the shared lOk flag. When nIdDocStorno is positive and
' lScaricoImmediato is set, a second transaction writes stock movements and, if enabled, return
' costs for that document. The destination stock category it uses is nContoResi, which
' btnCatGiacenza_Click lets the user change before SetFocusOnKey returns focus to the search
' label.
Imports System.Drawing.Drawing2D
Imports System.Text

Imports Priradex.Data

Imports ClassiInterfaccia

Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafica

Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

#Region " Windows Form Designer generated code "


#End Region

    ''' <summary>
    ''' Returns True only when every step of the main transaction succeeded, and False on either
    ''' early warning. nValoreStornato comes back as the drop in the document's discounted total, or
    ''' 0 when the method stops early. The rows to reverse are the keys of oListIdVendSelected, and
    ''' the number of controls in pnlScontrinoInside is taken as the document's row count. The later
    ''' stock transaction does not affect the result: a failure there shows a message but leaves the
    ''' return value True.
    ''' </summary>
    Private Function EseguiStornoRigheSelezionate(ByRef nValoreStornato As Decimal) As Boolean

        Dim cSQL As String
        Dim lOk As Boolean

        ' Zero means the document has not been looked up yet; it is filled from the first selected
        ' row only.
        Dim nIdDoc As Long
        Dim nValoreScontatoIniziale As Decimal
        ' Shared by both For Each loops over oListIdVendSelected; each entry's Key is a sale row
        ' id.
        Dim y As DictionaryEntry

        ' Starts empty so the Trim tests below only react to text set by GetConnessioneCinema or
        ' by the catch block.
        Dim cError As String = ""

        ' Reset first so every early exit, including the two warning branches, hands the caller a
        ' zero amount.
        nValoreStornato = 0

        ' A partial reversal needs at least one selected row and at least one left unselected;
        ' either violation only shows a warning and returns False without touching the database.
        If oListIdVendSelected.Count = 0 Then

            BoxMsgBox.Message("Selezionare almeno una riga del documento.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

        ElseIf oListIdVendSelected.Count = pnlScontrinoInside.Controls.Count Then

            BoxMsgBox.Message("Tutte le righe del documento solo selezionate. Annullare l'intero documento.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

        Else

            ' The main transaction opens before the cinema connection is tried, so a cinema
            ' failure still reaches the RollBack at the end through lOk = False.
            Connection.BeginTransaction()

            ' With lWriteDetailsOnCinema off, the cinema step is skipped and lOk starts True. With
            ' it on, lOk is True only when GetConnessioneCinema returns an object and leaves
            ' cError empty.
            If lWriteDetailsOnCinema Then
                Try
                    oConCinema = frmBoxBar.GetConnessioneCinema(cError, cTnsConnessioneCinema)
                    lOk = (cError.Trim = "" AndAlso Not oConCinema Is Nothing)
                Catch ex As Exception
                    lOk = False
                    cError = "Errore nella connessione al database cinema."
                End Try
                If lOk Then
                    ' A transaction is opened on the cinema connection as well, so it can be
                    ' committed or rolled back together with the main one at the end.
                    Call oConCinema.BeginTransaction()
                Else
                    ' A failure that set no text of its own gets a generic message, so the user
                    ' always sees a reason.
                    If cError.Trim = "" Then
                        cError = "Errore nella connessione al database cinema."
                    End If
                    BoxMsgBox.Message(cError, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            Else
                lOk = True
            End If

            If lOk Then

                Try

                    cSQL = ""

                    nIdDoc = 0

                    nValoreScontatoIniziale = 0

                    ' The document id and its starting discounted total are read once, from the
                    ' first selected row; every later row is only marked reversed. The first row
                    ' whose update touches no record stops the loop with lOk False.
                    For Each y In oListIdVendSelected

                        Dim nIdVend As Long = CLng(y.Key)

                        If nIdDoc = 0 Then

                            cSQL = _
                                "select iddoc from vendite " & _
                                "where idvend = :pIDVEND"

                            With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDVEND", nIdVend)), IRecordSet)
                                ' A row id with no VENDITE record, or a document with no DOCUMENTI
                                ' record below, sets lOk False and ends the loop before any row is
                                ' updated.
                                lOk = Not .EOF
                                If lOk Then
                                    ' From here nIdDoc is non-zero, so this lookup block is
                                    ' skipped for the remaining selected rows.
                                    nIdDoc = .Fields("iddoc").Value
                                End If
                                .Close()
                            End With

                            If lOk Then

                                cSQL = _
                                    "select importo_scontato from documenti " & _
                                    " where iddoc = :pIDDOC"

                                With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)
                                    lOk = Not .EOF
                                    If lOk Then
                                        ' Captured before any row changes, so it is the discounted
                                        ' total the reversal is measured from. Example: rows of
                                        ' 30, 50 and 20 with a 10 percent discount give 90.00.
                                        nValoreScontatoIniziale = .Fields("importo_scontato").Value
                                    End If
                                    .Close()
                                End With

                            End If

                        End If

                        If lOk Then

                            ' idstato 1 takes the row out of the document: the total below and the
                            ' later row queries only count rows at idstato 0.
                            cSQL = _
                                "update vendite set " & _
                                " idstato = 1" & _
                                " where idvend = :pIDVEND"

                            ' At least one record must be updated; an id that matches nothing
                            ' fails the whole reversal.
                            lOk = (Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDVEND", nIdVend), False) > 0)

                        End If

                        If Not lOk Then
                            Exit For
                        End If

                    Next

                    If lOk Then

                        ' Rebuilds the document amount as the sum of importo_scontato over its
                        ' rows still at idstato 0, so the reversed rows drop out. Example: with
                        ' rows of 30, 50 and 20 and the 20 reversed, importo becomes 80.
                        cSQL = _
                                        "update documenti d set " & _
                                        " d.importo = (select sum(importo_scontato) as totale from vendite where iddoc = d.iddoc and idstato = 0) " & _
                                        " where d.iddoc = :pIDDOC"

                        ' Both document updates must touch a record; zero affected rows sets lOk
                        ' False, which leads to the rollback further down.
                        If Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc), False) > 0 Then
                            lOk = True
                        Else
                            lOk = False
                        End If

                    End If

                    If lOk Then

                        ' Reapplies the document discount to the new amount. A non-zero
                        ' perc_sconto takes that percentage, rounded to 2 decimals; otherwise the
                        ' fixed val_sconto is subtracted. Example: importo 80 with perc_sconto 10
                        ' gives 80 - 8.00 = 72.00; with perc_sconto null or 0 and val_sconto 5 it
                        ' gives 75.
                        cSQL = _
                                "update documenti set " & _
                                " importo_scontato = importo - decode(nvl(perc_sconto,0), 0, nvl(val_sconto,0), round(importo / 100 * perc_sconto,2))" & _
                                " where iddoc = :pIDDOC"

                        If Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc), False) > 0 Then
                            lOk = True
                        Else
                            lOk = False
                        End If

                    End If

                    If lOk Then

                        Dim nValoreFinale As Decimal = 0
                        Dim nTotaleScadenze As Decimal = 0
                        Dim nDifferenza As Decimal = 0
                        Dim oParUpd As clsParameters

                        cSQL = _
                                "select nvl(sum(importo_scontato),0) as importo_scontato from documenti " & _
                                " where iddoc = :pIDDOC"

                        With CType(oConnection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)

                            If Not .EOF Then

                                nValoreFinale = .Fields("importo_scontato").Value

                                ' The reversed amount is the starting discounted total minus the
                                ' new one. In the example above, 90.00 - 72.00 = 18.00. This
                                ' figure is returned to the caller and passed to
                                ' EmissioneNotaDiCredito.
                                nValoreStornato = nValoreScontatoIniziale - nValoreFinale

                                '******************
                                '**** SCADENZE ****
                                '******************

                                cSQL = _
                                    "select nvl(sum(importo),0) as totale_scadenze from scadenze " & _
                                    "where idstato = 0 " & _
                                    " and iddoc = :pIDDOC"

                                ' Only instalments at idstato 0 count. nvl makes a document with
                                ' no instalments read as 0, so the While below does not run for
                                ' it.
                                With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)
                                    nTotaleScadenze = .Fields("totale_scadenze").Value
                                    .Close()
                                End With

                                ' Instalments are trimmed until their active total is no higher
                                ' than the new discounted document total, or reaches zero. The gap is
                                ' taken from the first instalment big enough to absorb it. Smaller
                                ' instalments are zeroed along the way. Example: final 90.00 with
                                ' instalments 5.00 and 100.00 gives a gap of 15.00, so the 5.00
                                ' one goes to 0 and the total becomes 100.00. The gap is then
                                ' 10.00 and the 100.00 one becomes 90.00. The query has no ORDER
                                ' BY, so which instalment is cut first depends on the order the
                                ' database returns.
                                While nTotaleScadenze > nValoreFinale AndAlso nTotaleScadenze > 0

                                    ' Only instalments with a positive amount are candidates, so
                                    ' ones already zeroed are not picked again on later passes of
                                    ' the outer loop.
                                    cSQL = _
                                        "select idscad, importo from scadenze where importo > 0 and idstato = 0" & _
                                        " and iddoc = :pIDDOC"

                                    With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)

                                        ' The record set is walked once per outer pass, and the
                                        ' refreshed total stops it as soon as the target is
                                        ' reached, so later instalments keep their amounts.
                                        While Not .EOF AndAlso nTotaleScadenze > nValoreFinale

                                            ' The gap is recomputed from the refreshed total on
                                            ' each record, so it shrinks as instalments are cut.
                                            nDifferenza = nTotaleScadenze - nValoreFinale

                                            ' An instalment at least as large as the gap absorbs
                                            ' all of it, and the total falls to nValoreFinale,
                                            ' ending the inner loop. A smaller one is set to 0,
                                            ' and the rest of the gap carries over to the next
                                            ' record.
                                            If .Fields("importo").Value >= nDifferenza Then

                                                cSQL = _
                                                        "update scadenze" & _
                                                        " set importo = importo - :pDIFFERENZA" & _
                                                        " where idscad = :pIDSCAD"

                                                oParUpd = New clsParameters
                                                oParUpd.Add(":pDIFFERENZA", nDifferenza)
                                                oParUpd.Add(":pIDSCAD", .Fields("idscad").Value)

                                                ' The affected-row counts of the instalment and
                                                ' payment updates are not read, so they leave lOk
                                                ' unchanged; an exception still reaches the catch
                                                ' below.
                                                Connection.ExecuteNonQuery(cSQL, oParUpd, False)

                                                ' Re-summing from the table keeps nTotaleScadenze
                                                ' equal to what is stored, and both the inner and
                                                ' outer While test that value.
                                                cSQL = _
                                                    "select nvl(sum(importo),0) as totale_scadenze from scadenze " & _
                                                    "where idstato = 0 " & _
                                                    " and iddoc = :pIDDOC"

                                                With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)
                                                    nTotaleScadenze = .Fields("totale_scadenze").Value
                                                    .Close()
                                                End With

                                            Else

                                                cSQL = _
                                                        "update scadenze" & _
                                                        " set importo = 0" & _
                                                        " where idscad = :pIDSCAD"

                                                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDSCAD", .Fields("idscad").Value), False)

                                                ' When an instalment is zeroed, every payment linked
                                                ' to it by idscad is zeroed too, whatever that
                                                ' payment's idstato.
                                                cSQL = _
                                                        "update pagamenti " & _
                                                        " set importo = 0 " & _
                                                        " where idscad = :pIDSCAD"

                                                Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDSCAD", .Fields("idscad").Value), False)

                                                cSQL = _
                                                    "select nvl(sum(importo),0) as totale_scadenze from scadenze " & _
                                                    "where idstato = 0 " & _
                                                    " and iddoc = :pIDDOC"

                                                With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)
                                                    nTotaleScadenze = .Fields("totale_scadenze").Value
                                                    .Close()
                                                End With

                                            End If

                                            .MoveNext()

                                        End While

                                        ' The instalment rows are closed before the payment pass,
                                        ' which then reads each instalment amount after all the
                                        ' cuts of this pass.
                                        .Close()

                                        '
                                        ' Gestisco i pagamenti eliminati
                                        '

                                        cSQL = _
                                            "select idscad, importo from scadenze where  idstato = 0" & _
                                            " and iddoc = :pIDDOC"

                                        ' Each active instalment is then checked against the
                                        ' payments recorded on it, and those payments are cut
                                        ' until their sum is no higher than the instalment's
                                        ' current amount.
                                        With CType(oConnection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)

                                            While Not .EOF

                                                ' Read once per instalment, and already reflecting
                                                ' any cut made above in this pass.
                                                Dim nImportoScadenza As Decimal = .Fields("importo").Value
                                                Dim nSommaPagamenti As Decimal = 0
                                                Dim nDifferenza_ As Decimal = 0

                                                cSQL = _
                                                    "select nvl(sum(importo),0) as totale_pagamenti from pagamenti " & _
                                                    "where idstato = 1 " & _
                                                    " and idscad = :pIDSCAD"

                                                With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDSCAD", .Fields("idscad").Value)), IRecordSet)
                                                    nSommaPagamenti = .Fields("totale_pagamenti").Value
                                                    .Close()
                                                End With

                                                ' Example: an instalment of 90.00 with payments of
                                                ' 60.00 and 50.00 sums to 110.00, a gap of 20.00.
                                                ' The 60.00 payment covers it and becomes 40.00, the
                                                ' sum is 90.00 and the loop ends. If the payment
                                                ' records run out while the sum is still too high,
                                                ' this While queries them again.
                                                While nSommaPagamenti > nImportoScadenza

                                                    ' Only payments with idstato = 1 are trimmed, the
                                                    ' same ones counted by the sum they are
                                                    ' checked against.
                                                    cSQL = _
                                                            "select idpag, importo from pagamenti where idstato = 1 and idscad = :pIDSCAD"

                                                    ' A separate record set is needed because the
                                                    ' enclosing With is still walking the instalment
                                                    ' rows.
                                                    Dim oRsPag As IRecordSet = Connection.ExecuteQuery(cSQL, New clsParameters(":pIDSCAD", .Fields("idscad").Value))

                                                    While nSommaPagamenti > nImportoScadenza AndAlso Not oRsPag.EOF

                                                        nDifferenza_ = nSommaPagamenti - nImportoScadenza

                                                        ' Same rule as for instalments: a payment at least
                                                        ' as large as the gap takes the whole cut, while a
                                                        ' smaller one is zeroed and the remainder carries to
                                                        ' the next payment.
                                                        If oRsPag.Fields("importo").Value >= nDifferenza_ Then

                                                            cSQL = _
                                                                    "update pagamenti" & _
                                                                    " set importo = importo - :pDIFFERENZA" & _
                                                                    " where idpag = :pIDPAG"

                                                            oParUpd = New clsParameters
                                                            oParUpd.Add(":pDIFFERENZA", nDifferenza_)
                                                            oParUpd.Add(":pIDPAG", oRsPag.Fields("idpag").Value)

                                                            Connection.ExecuteNonQuery(cSQL, oParUpd, False)

                                                        Else

                                                            cSQL = _
                                                                    "update pagamenti" & _
                                                                    " set importo = 0" & _
                                                                    " where idpag = :pIDPAG"

                                                            Connection.ExecuteNonQuery(cSQL, New clsParameters(":pIDPAG", oRsPag.Fields("idpag").Value), False)

                                                        End If

                                                        cSQL = _
                                                            "select nvl(sum(importo),0) as totale_pagamenti from pagamenti " & _
                                                            "where idstato = 1 " & _
                                                            " and idscad = :pIDSCAD"

                                                        With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDSCAD", .Fields("idscad").Value)), IRecordSet)
                                                            nSommaPagamenti = .Fields("totale_pagamenti").Value
                                                            .Close()
                                                        End With

                                                        oRsPag.MoveNext()

                                                    End While

                                                End While

                                                .MoveNext()

                                            End While

                                            .Close()

                                        End With

                                        ' Re-reading the instalment total here drives the outer
                                        ' While; it ends once the total is not above
                                        ' nValoreFinale or is zero.
                                        cSQL = _
                                            "select nvl(sum(importo),0) as totale_scadenze from scadenze " & _
                                            "where idstato = 0 " & _
                                            " and iddoc = :pIDDOC"

                                        With CType(Connection.ExecuteQuery(cSQL, New clsParameters(":pIDDOC", nIdDoc)), IRecordSet)
                                            nTotaleScadenze = .Fields("totale_scadenze").Value
                                            .Close()
                                        End With

                                    End With

                                End While

                            End If

                            .Close()

                        End With

                    End If

                Catch ex As Exception
                    ' Any exception in the reversal steps becomes lOk = False, so the main and
                    ' cinema transactions are rolled back below; no message is shown for it here.
                    lOk = False
                End Try

            End If

            ' EmissioneNotaDiCredito receives nIdDocCorrente and the computed nValoreStornato. Its
            ' result decides whether the operator rows are written and whether the transaction
            ' commits.
            If lOk Then
                '
                ' EFFETTUO LA EMISSIONE DELLA NOTA DI CREDITO PER IL CONTO CORRISPONDENTE ALL'IMPORTO DEL STORNO
                '
                lOk = EmissioneNotaDiCredito(nIdDocCorrente, nValoreStornato, Nothing)
            End If

            '
            ' SCRIUTTURA DEGLI STORNI AUTORIZZATI
            '
            If lOk Then
                '
                ' EFFETTUO LA REGISTRAZIONE DEL STORNO AUTORIZZATO SE ESISTE
                '
                If ( _
                     (Not oOperatoreAutorizzato Is Nothing) OrElse _
                     (Not oOperatore Is Nothing) _
                    ) Then
                    ' One STORNI_AUTORIZZATI row is written per selected sale row, stamped with
                    ' the database SYSDATE. This runs only when at least one of the two operators
                    ' is set; a missing one is stored as 0.
                    For Each y In oListIdVendSelected

                        Dim cSqlIns As Object

                        Dim nIdVendora As Long
                        nIdVendora = y.Key

                        cSqlIns = "INSERT INTO STORNI_AUTORIZZATI (DATA_INS, IDDOC, IDVEND, IDOPERATORE, IDOPERATORE_AUTORIZZATO) " & _
                                        "VALUES (SYSDATE, :pIDDOC, :pIDVEND, :pIDOPERATORE, :pIDOPERATORE_AUTORIZZATO)"

                        Dim oPar As New clsParameters

                        ' These rows use nIdDocCorrente, not the nIdDoc read from the selected
                        ' rows.
                        oPar.Add(":pIDDOC", nIdDocCorrente)
                        oPar.Add(":pIDVEND", nIdVendora)

                        If Not oOperatore Is Nothing Then
                            oPar.Add(":pIDOPERATORE", oOperatore.IdOperatore)
                        Else
                            oPar.Add(":pIDOPERATORE", 0)
                        End If

                        If Not oOperatoreAutorizzato Is Nothing Then
                            oPar.Add(":pIDOPERATORE_AUTORIZZATO", oOperatoreAutorizzato.IdOperatore)
                        Else
                            oPar.Add(":pIDOPERATORE_AUTORIZZATO", 0)
                        End If

                        ' The insert's result is not read and lOk is not changed, so these rows do
                        ' not decide the commit.
                        oConnection.ExecuteNonQuery(cSqlIns, oPar, False)

                    Next

                End If
            End If

            ' Commit and rollback follow the same lOk flag for both databases. The cinema side is
            ' touched only when the option is on and its connection is still open.
            If lOk Then
                Connection.EndTransaction()
                If lWriteDetailsOnCinema Then
                    If Not oConCinema Is Nothing AndAlso oConCinema.State = ConnectionState.Open Then
                        oConCinema.EndTransaction()
                    End If
                End If
            Else
                Connection.RollBack()
                If lWriteDetailsOnCinema Then
                    If Not oConCinema Is Nothing AndAlso oConCinema.State = ConnectionState.Open Then
                        oConCinema.RollBack()
                    End If
                End If
            End If

            '
            ' PROCESSO LO SCARICO IMMEDIATO
            '
            If lOk AndAlso nIdDocStorno > 0 Then
                ' This outer Try has an empty Catch, so an error in BeginTransaction, or one
                ' outside the inner handler, is dropped without a message.
                Try
                    If lScaricoImmediato Then
                        ' INIZIO LO scarico immediato
                        Connection.BeginTransaction()
                        Try

                            Dim cSQL__ As StringBuilder = Nothing
                            Dim oPar__ As New clsParameters

                            '
                            ' CATEGORIA DI GIACENZA DI DESTINAZIONE **
                            '
                            cSQL__ = New StringBuilder
                            ' Rows of document nIdDocStorno with IDTIPO_GIACENZA 0 get the fixed
                            ' causale, stock type and destination values shown. Their destination
                            ' category is nContoResi, which btnCatGiacenza_Click can change.
                            cSQL__.Append("UPDATE VENDITE SET ")
                            cSQL__.Append(" IDCAUSALE_MAG = 6,")
                            cSQL__.Append(" IDTIPO_GIACENZA = 1,")
                            cSQL__.Append(" IDDEST = 1, ")
                            cSQL__.Append(" IDCAT_DEST = :pIDCAT_GIACENZA")
                            cSQL__.Append(" WHERE ")
                            cSQL__.Append(" IDDOC = :pIDDOC")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" IDTIPO_GIACENZA = 0")

                            oPar__.Add(":pIDCAT_GIACENZA", Me.nContoResi)
                            oPar__.Add(":pIDDOC", nIdDocStorno)

                            Connection.ExecuteNonQuery(cSQL__.ToString, oPar__, False)

                            '
                            ' SCARICO DELLE LINEE **
                            '
                            cSQL__ = New StringBuilder
                            ' Picks the active rows of nIdDocStorno whose active article has stock
                            ' type 1 and is linked to a causale with movement type 'E' and CARICO
                            ' other than 'N'. The join yields one row per matching causale link,
                            ' and ORDER BY IDVEND writes the movements in row order.
                            cSQL__.Append("SELECT")
                            cSQL__.Append(" VENDITE.IDVEND")
                            cSQL__.Append(" FROM")
                            cSQL__.Append(" VENDITE, ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE")
                            cSQL__.Append(" WHERE")
                            cSQL__.Append(" VENDITE.IDDOC = :pIDDOC")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" VENDITE.IDSTATO = 0 ")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" ARTICOLI.IDSTATO = 0")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" ARTICOLI.IDTIPO_GIACENZA = 1")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" TIPO_CAUSALE.CARICO <> 'N'")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" VENDITE.IDARTICOLO = ARTICOLI.IDARTICOLO")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" VENDITE.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
                            cSQL__.Append(" AND")
                            cSQL__.Append(" ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")
                            cSQL__.Append(" ORDER BY")
                            cSQL__.Append(" VENDITE.IDVEND")

                            With CType(Connection.ExecuteQuery(cSQL__.ToString, New clsParameters(":pIDDOC", nIdDocStorno)), IRecordSet)

                                While Not .EOF

                                    Dim nIdVendReso As Long

                                    nIdVendReso = .Fields("idvend").Value

                                    '
                                    ' CARICO LE GIACENZE DEL RESO **
                                    '
                                    Dim cSqlCom_ As New StringBuilder

                                    cSqlCom_.Append(" SELECT ")
                                    cSqlCom_.Append(" COMPONENTI.IDVEND,")
                                    cSqlCom_.Append(" COMPONENTI.IDCAUSALE_VEN AS IDCAUSALE,")
                                    cSqlCom_.Append(" VENDITE.IDDEST AS IDANAGRAFICA,")
                                    cSqlCom_.Append(" VENDITE.IDCAT_DEST AS IDCAT_GIACENZA,")
                                    cSqlCom_.Append(" COMPONENTI.IDCOMPONENTE AS IDARTICOLO,")
                                    cSqlCom_.Append(" COMPONENTI.IDSERIALE,")
                                    cSqlCom_.Append(" COMPONENTI.QTA_COMPONENTE AS QTA,")
                                    cSqlCom_.Append(" COMPONENTI.IDUDM,")
                                    cSqlCom_.Append(" COMPONENTI.SCALA_UDM,")
                                    cSqlCom_.Append(" VENDITE.DATA_INS AS INIZIO_GIACENZA,")
                                    cSqlCom_.Append(" COMPONENTI.IDDISTINTA,")
                                    cSqlCom_.Append(" COMPONENTI.RIGA_DISTINTA,")
                                    cSqlCom_.Append(" 0 AS QTA_PREC_TOT")
                                    ' Components come from the table function F_COMP_VENDITA for
                                    ' that row. Only those with CARICO 'A' get a movement, and
                                    ' each takes the row's IDDEST and IDCAT_DEST as its owner and
                                    ' category.
                                    cSqlCom_.Append(" FROM VENDITE, (SELECT * FROM TABLE(F_COMP_VENDITA(:pIDVEND,'FALSE'))) COMPONENTI")
                                    cSqlCom_.Append(" WHERE")
                                    cSqlCom_.Append(" VENDITE.IDVEND = :pIDVEND")
                                    cSqlCom_.Append(" AND")
                                    cSqlCom_.Append(" VENDITE.IDVEND = COMPONENTI.IDVEND")
                                    cSqlCom_.Append(" AND")
                                    cSqlCom_.Append(" COMPONENTI.CARICO = 'A'")

                                    With CType(Connection.ExecuteQuery(cSqlCom_.ToString, New clsParameters(":pIDVEND", nIdVendReso)), IRecordSet)

                                        While Not .EOF

                                            Dim cSqlIns As New StringBuilder

                                            ' Each component becomes a MOVIMENTI row of TIPO 'E'
                                            ' with IDSTATO 1, no end date, IDMOV_PREC 0 and
                                            ' QTA_PREC_TOT 0. Both INIZIO_GIACENZA and DATA_INS
                                            ' take the sale row's DATA_INS.
                                            cSqlIns.Append("INSERT INTO MOVIMENTI")
                                            cSqlIns.Append(" (")
                                            cSqlIns.Append(" IDVEND, TIPO, IDSTATO, IDCAUSALE, IDANAGRAFICA, IDCAT_GIACENZA, ")
                                            cSqlIns.Append(" IDARTICOLO, IDSERIALE, QTA, IDUDM, SCALA_UDM, INIZIO_GIACENZA, ")
                                            cSqlIns.Append(" FINE_GIACENZA, IDMOV_PREC, DATA_INS, IDDISTINTA, RIGA_DISTINTA, QTA_PREC_TOT")
                                            cSqlIns.Append(" )")
                                            cSqlIns.Append(" VALUES")
                                            cSqlIns.Append(" (")
                                            cSqlIns.Append(" :pIDVEND, 'E', 1, :pIDCAUSALE, :pIDANAGRAFICA, :pIDCAT_GIACENZA, ")
                                            cSqlIns.Append(" :pIDARTICOLO, :pIDSERIALE, :pQTA, :pIDUDM, :pSCALA_UDM, :pINIZIO_GIACENZA, ")
                                            cSqlIns.Append(" NULL, 0, :pDATA_INS, :pIDDISTINTA, :pRIGA_DISTINTA, 0")
                                            cSqlIns.Append(" )")

                                            Dim oPar As New clsParameters

                                            oPar.Add(":pIDVEND", nIdVendReso)
                                            oPar.Add(":pIDCAUSALE", .Fields("idcausale").Value)
                                            oPar.Add(":pIDANAGRAFICA", .Fields("idanagrafica").Value)
                                            oPar.Add(":pIDCAT_GIACENZA", .Fields("idcat_giacenza").Value)
                                            oPar.Add(":pIDARTICOLO", .Fields("idarticolo").Value)
                                            oPar.Add(":pIDSERIALE", .Fields("idseriale").Value)
                                            oPar.Add(":pQTA", .Fields("qta").Value)
                                            oPar.Add(":pIDUDM", .Fields("idudm").Value)
                                            oPar.Add(":pSCALA_UDM", .Fields("scala_udm").Value)
                                            oPar.Add(":pINIZIO_GIACENZA", .Fields("inizio_giacenza").Value)
                                            oPar.Add(":pDATA_INS", .Fields("inizio_giacenza").Value)
                                            oPar.Add(":pIDDISTINTA", .Fields("iddistinta").Value)
                                            oPar.Add(":pRIGA_DISTINTA", .Fields("riga_distinta").Value)

                                            ' The result is not checked; an exception here goes to
                                            ' the handler that rolls back the whole stock
                                            ' transaction.
                                            Connection.ExecuteNonQuery(cSqlIns.ToString, oPar, False)

                                            .MoveNext()

                                        End While

                                        .Close()

                                    End With

                                    .MoveNext()

                                End While

                                .Close()

                            End With

                            ' The cost step runs only when the general property reads exactly
                            ' "ABILITATO"; a missing property falls back to "DISABILITATO" and
                            ' skips it.
                            If oClientPc.ProprietaGenerali.GetProprieta("FLG_GENERA_COSTI_VENDITE", "DISABILITATO") = "ABILITATO" Then

                                '
                                ' SE ATTIVATO COSTI VENDITA Ho già rilasciato i costi di vendita, devo generare COSTO_RESO
                                '

                                Try

                                    Dim cSqlCosti As New StringBuilder

                                    '
                                    ' COSTO RESO -> RIGA PER RIGA
                                    '
                                    cSqlCosti.Append("SELECT ")
                                    cSqlCosti.Append(" IDVEND")
                                    cSqlCosti.Append(" FROM")
                                    cSqlCosti.Append(" VENDITE")
                                    cSqlCosti.Append(" WHERE ")
                                    cSqlCosti.Append(" VENDITE.IDDOC = :pIDDOC")
                                    cSqlCosti.Append(" AND")
                                    cSqlCosti.Append(" VENDITE.IDSTATO = 0")

                                    ' For each active row of nIdDocStorno, copies into
                                    ' COSTO_VENDITE the cost components that V_COSTO_VENDITE holds
                                    ' for the row named in that row's IDVEND_PREC, keyed to the
                                    ' new row's IDVEND.
                                    With CType(Connection.ExecuteQuery(cSqlCosti.ToString, New clsParameters(":pIDDOC", nIdDocStorno)), IRecordSet)
                                        While Not .EOF

                                            Dim cSql_ As New StringBuilder

                                            cSql_.Append("INSERT INTO COSTO_VENDITE")
                                            cSql_.Append(" SELECT ")
                                            cSql_.Append(" VENDITE.IDVEND,") '  -> VENDITA CORRENTE
                                            cSql_.Append(" COMPONENTI.IDCOMPONENTE, ") '  -> ARTICOLO DELLA VENDITA AVENTE COSTO
                                            cSql_.Append(" COMPONENTI.IDSERIALE, ") '  -> SERIALE DELL'ARTICOLO AVENTE COSTO
                                            cSql_.Append(" COMPONENTI.IDUDM, ") '  -> UNITA DI MISURA
                                            cSql_.Append(" COMPONENTI.SCALA_UDM, ") '  -> SCALA DI MISURA
                                            cSql_.Append(" COMPONENTI.QTA_COMPONENTE, ") '  -> Qta
                                            cSql_.Append(" COMPONENTI.IDDISTINTA, ") '  -> IDENTIFICATIVO DELLA DISTINTA
                                            cSql_.Append(" COMPONENTI.RIGA_DISTINTA, ") '  -> RIGA DELLA DISTINTA
                                            cSql_.Append(" COMPONENTI.IDTIPO_GIACENZA, ") '  -> TIPO GIACENZA
                                            cSql_.Append(" COMPONENTI.CARICO, ") '  -> DA CARICARE [S/N/A]
                                            cSql_.Append(" COMPONENTI.SCARICO, ") '  -> DA SCARICARE [S/N/A]
                                            cSql_.Append(" COMPONENTI.IDARTICOLO_VEN, ") '  -> ARTICOLO DELLA VENDITA CORRELATA
                                            cSql_.Append(" COMPONENTI.IDSERIALE_VEN, ") '  -> SERIALE DELL'ARTICOLO DELLA VENDITA CORRELATA
                                            cSql_.Append(" COMPONENTI.IDUDM_VEN, ") '  -> UNITA DI MISURA DELLA VENDITA CORRELATA
                                            cSql_.Append(" COMPONENTI.SCALA_UDM_VEN, ") '  -> SCALA DI MISURA DELLA VENDITA CORRELATA
                                            cSql_.Append(" COMPONENTI.QTA_VEN, ") '  -> QTA DELLA VENDITA CORRELATA
                                            cSql_.Append(" VENDITE.IDCAUSALE_MAG AS IDCAUSALE_VEN, ") '  -> IDENTIFICATIVO DELLA CAUSALE DI VENDITA 
                                            cSql_.Append(" VENDITE.DATA_INS, ") '  -> DATA DI INSERIMENTO DELLA VENDITA
                                            cSql_.Append(" MOVIMENTI.IDMOV, ") '  -> IDENTIFICATIVO DEL MOVIMENTO CHE GENERA LA DISPONIBILITA'
                                            cSql_.Append(" MOVIMENTI.IDCAUSALE, ") '  -> IDENTIFICATIVO DELLA CAUSALE DEL MOVIMENTO CHE GENERA LA DISPONIBILITA'
                                            cSql_.Append(" MOVIMENTI.TIPO, ") '  -> TIPO DI MOVIMENTO
                                            cSql_.Append(" COMPONENTI.IDMOV_ORG, ") '  -> IDENTIFICATIVO DEL MOVIMENTO DA CUI ORIGINA QUESTO COSTO
                                            cSql_.Append(" COMPONENTI.IDVEND_ORG, ") '  -> IDENTIFICATIVO DELLA VENDITA ORIGINE DEL COSTO DI VENDITA
                                            cSql_.Append(" COMPONENTI.IDCOSTO, ") '  -> COSTO UNITARIO ASSOCIATO ALLA DISPONIBILITA'
                                            cSql_.Append(" COMPONENTI.COSTO_LORDO, ") '  -> COSTO UNITARIO LORDO ASSOCIATO ALLA DISPONIBILITA'
                                            cSql_.Append(" COMPONENTI.COSTO_NETTO, ") '  -> COSTO UNITARIO NETTO ASSOCIATO ALLA DISPONIBILITA'
                                            cSql_.Append(" COMPONENTI.TOT_LORDO, ") '  -> COSTO TOTALE(LORDO) DEL BENE
                                            cSql_.Append(" COMPONENTI.TOT_NETTO, ") '  -> COSTO TOTALE(NETTO) DEL BENE
                                            cSql_.Append(" COMPONENTI.TOT_LORDO_SCONTATO, ") '  -> COSTO LORDO DISPONIBILITA SCONTATO
                                            cSql_.Append(" COMPONENTI.TOT_NETTO_SCONTATO, ") '  -> COSTO NETTO DISPONIBILITA SCONTATO
                                            cSql_.Append(" COMPONENTI.PRC_SCONTO1, ") '  -> PERCENTUALE DI SCONTO 1
                                            cSql_.Append(" COMPONENTI.PRC_SCONTO2") '  -> PERCENTUALE DI SCONTO 2
                                            ' The (+) outer join keeps sale rows with no MOVIMENTI
                                            ' record, leaving the movement columns null. A row
                                            ' with several movements inserts each component once
                                            ' per movement.
                                            cSql_.Append(" FROM VENDITE, MOVIMENTI, V_COSTO_VENDITE COMPONENTI WHERE VENDITE.IDVEND = :pIDVEND AND VENDITE.IDVEND = MOVIMENTI.IDVEND(+) AND COMPONENTI.IDVEND = VENDITE.IDVEND_PREC")

                                            Dim oPar_ As New clsParameters

                                            oPar_.Add(":pIDVEND", .Fields("idvend").Value)

                                            Connection.ExecuteNonQuery(cSql_.ToString, oPar_, False)

                                            .MoveNext()

                                        End While

                                    End With

                                Catch ex As Exception
                                    ' Rethrowing sends any cost error to the handler below, which
                                    ' also rolls back the movements written above.
                                    Throw
                                End Try

                            End If

                            ' Movements and costs are committed together. On any error the handler
                            ' rolls back and tells the user, but lOk and the return value stay
                            ' True.
                            Connection.EndTransaction()

                        Catch ex As Exception

                            Connection.RollBack()
                            BoxMsgBox.Message("Errore durante la movimentazione di magazzino della nota di credito.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

                        End Try

                    End If

                Catch ex As Exception

                End Try

            End If

        End If

        Return lOk

    End Function

    ''' <summary>
    ''' Works only when FLG_EDIT_CATGIACENZA reads "ABILITATO"; otherwise the click just restores
    ''' focus.
    ''' </summary>
    Private Sub btnCatGiacenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCatGiacenza.Click
        If oClientPc.ProprietaGenerali.GetProprieta("FLG_EDIT_CATGIACENZA", "DISABILITATO") = "ABILITATO" Then
            Dim nMagResiCliente As Long = 0
            Dim nMagVendita As Long = 0

            ' Both warehouse ids come from general properties with defaults 4 and 6. A value that
            ' does not parse as Long falls back to the same default.
            If Not Long.TryParse(oClientPc.ProprietaGenerali.GetProprieta("MAGAZZINO_RESI_CLIENTE", "4"), nMagResiCliente) Then
                nMagResiCliente = 4
            End If
            If Not Long.TryParse(oClientPc.ProprietaGenerali.GetProprieta("MAGAZZINO_VENDITA", "6"), nMagVendita) Then
                nMagVendita = 6
            End If

            Dim n = New Collection
            ' The menu offers exactly two choices. Each is labelled with its clsCategoriaGiacenza
            ' description and returns its id as text; n.Count passes 0 for the first and 1 for the
            ' second.
            n.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(New clsCategoriaGiacenza(nMagResiCliente, Me.Connection).Descr, nMagResiCliente.ToString, n.Count))
            n.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(New clsCategoriaGiacenza(nMagVendita, Me.Connection).Descr, nMagVendita.ToString, n.Count))
            Dim cScelta As String = BoxMsgBox.MessageMenuFreeResult("Magazzino di destinazione", "Selezionare il magazzino di destinazione", n, True, New Font(Me.Font.Name, 12, FontStyle.Bold))

            ' An empty or non-numeric result leaves nContoResi and the button text unchanged.
            ' Otherwise the chosen id becomes the destination category for the stock update in
            ' EseguiStornoRigheSelezionate.
            If cScelta.Trim <> "" AndAlso IsNumeric(cScelta) Then
                Me.nContoResi = CLng(Val(cScelta))
                ' The label is rebuilt from a new clsCategoriaGiacenza lookup, so it shows the
                ' description of the id just stored.
                btnCatGiacenza.Text = "Reso in" + vbCrLf + New clsCategoriaGiacenza(Me.nContoResi, Me.Connection).Descr
            End If
        End If
        ' Focus is restored in every case, including when the feature is disabled.
        Me.SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' Empty handler: key presses on the form run no code here.
    ''' </summary>
    Private Sub frmStorni_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    End Sub

    ''' <summary>
    ''' Moves focus back to lblSearchNumDoc and selects it. DoEvents processes pending window
    ''' messages before returning, and any exception is ignored.
    ''' </summary>
    Private Sub SetFocusOnKey()
        Try
            Me.lblSearchNumDoc.Focus()
            Me.lblSearchNumDoc.Select()
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
