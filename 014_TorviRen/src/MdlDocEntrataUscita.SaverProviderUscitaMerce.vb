' Saves an outgoing warehouse document from the rows of the form's grid, inside one database
' transaction. The document is first checked against its type, then built in two passes over the
' grid. The first pass adds each article row after checking its stock. The second pass replaces
' each article whose exit causal has discharge type "C" with the components of its bill of
' materials, checking their stock too. After a successful save it writes extra stock movements,
' shows the outcome, may mail the document as a PDF, and prints it.
Imports System.IO
Imports System.Printing
Imports libPrintDocuments
Imports System.Reflection
Imports ClassiArticolo.ClassiArticoli

Imports ClassiArticolo.ClassiArticoli.Extensions

Partial Public Module MdlDocEntrataUscita

    Partial Public Class clsSaverProviderUscitaMerce
        Implements frmDocMagazzino.ISaverProvider

#Region "Properties"


#End Region

        ''' <summary>
        ''' Returns True only when every check passed, at least one row was built and the save
        ''' committed; on any False path a message has usually been shown already. Mittente and
        ''' Destinatario replace the document's parties, and the rows are rebuilt from
        ''' FormDocumento.dgvROWS.
        ''' </summary>
        Public Function SaveDocMagazzino(Mittente As clsAnagrafica, Destinatario As clsAnagrafica, Documento As clsDocumento, FormDocumento As frmDocMagazzino) As Boolean Implements frmDocMagazzino.ISaverProvider.SaveDocMagazzino
            ' The wait form is shown and DoEvents lets it paint before the long work starts; it is
            ' closed before the final messages so they are not hidden behind it.
            Dim oFrmWait As New ClassiInterfaccia.frmWaitMessage
            oFrmWait.Title = "Salvataggio"
            oFrmWait.Message = "Salvataggio in corso..."
            oFrmWait.Show()
            Application.DoEvents()

            Dim Result As Boolean = True
            Dim Id As Long = Documento.IdDoc

            'carico i dati del mittente
            Documento.Mittente = Mittente

            'carico i dati del destinatario
            Documento.Destinatario = Destinatario
            ' The goods recipient is always the same party as the recipient, so the type
            ' compatibility check below really compares sender and recipient.
            Documento.DestinatarioMerce = Destinatario

            'pulisco le righe (nel caso sia gia stato caricato un documento precedentemente)
            Documento.Righe.Clear()

            'controllo che il mittente sia compatibile con il tipo documento.
            If Documento.TipoDocumento.IdTipoDocumento = 14 OrElse Documento.TipoDocumento.IdTipoDocumento = 32 Then
                'bu
                Result = (Not (Documento.Mittente.IdAnagrafica = Documento.DestinatarioMerce.IdAnagrafica))
            ElseIf Documento.TipoDocumento.IdTipoDocumento = 26 OrElse Documento.TipoDocumento.IdTipoDocumento = 30 Then
                'vp
                Result = (Documento.Mittente.IdAnagrafica = Documento.DestinatarioMerce.IdAnagrafica)
            End If
            ' Result can only be False here through the type check, so this message covers only
            ' that case.
            If Not Result Then
                ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Mittente e Destinatario incompatibile con il tipo documento.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            End If

            If Result Then
                ' Price lists per article id, looked up first when a component needs a price list
                ' in the second pass.
                Dim mListini As New SortedList

                'carico le righe
                Dim NumRiga As Long = 0
                ' First pass: one document line per grid row whose article is handled directly.
                For Each oRow As DataGridViewRow In FormDocumento.dgvROWS.Rows
                    ' Rows with no IDVEND or a negative one are skipped entirely, in both passes.
                    If Not (oRow.Cells("IDVEND").Value Is Nothing) AndAlso CLng(oRow.Cells("IDVEND").Value) >= 0 Then
                        Try
                            Dim Articolo As clsArticolo = Nothing
                            Dim ScalaUdm As clsScalaUDM = Nothing
                            Dim Listino As clsListino = Nothing
                            Dim Qta As Decimal = 0
                            Dim EsisteCategoriaDestinazione As Boolean = False

                            ' Each of the four cells is optional; a missing one leaves its
                            ' variable at Nothing or 0, which later keeps the row out of the
                            ' document.
                            If Not (oRow.Cells("ARTICOLO").Value Is Nothing) Then
                                Articolo = CType(oRow.Cells("ARTICOLO").Value, clsArticolo)
                            End If
                            If Not (oRow.Cells("SCALA_UDM").Value Is Nothing) Then
                                ScalaUdm = CType(oRow.Cells("SCALA_UDM").Value, clsScalaUDM)
                            End If
                            If Not (oRow.Cells("LISTINO").Value Is Nothing) Then
                                Listino = CType(oRow.Cells("LISTINO").Value, clsListino)
                            End If
                            If Not (oRow.Cells("QTA").Value Is Nothing) Then
                                Qta = CDec(oRow.Cells("QTA").Value)
                            End If

                            ' The stock check runs only for complete rows with a positive
                            ' quantity; incomplete rows are skipped silently.
                            If Not Articolo Is Nothing AndAlso Not ScalaUdm Is Nothing AndAlso Not Listino Is Nothing _
                                AndAlso Qta > 0 Then
                                Dim mGiacenza2 As Decimal = 0

                                ' Articles whose exit causal has discharge type "C" are only
                                ' flagged here; they get no direct line, and the second pass
                                ' expands them into components.
                                If Not Articolo.TipoCausaleUsc Is Nothing AndAlso Not Articolo.TipoCausaleUsc.Scarico Is Nothing AndAlso Articolo.TipoCausaleUsc.Scarico.Tipo = "C" Then
                                    EsisteCategoriaDestinazione = True
                                Else
                                    'carico la giacenza del documento
                                    mGiacenza2 = Articolo.GetGiacenza(Documento.Mittente.IdAnagrafica, 2)
                                    ' Each grid row is checked against the sender's whole category
                                    ' 2 stock, together with the lines of the same article already
                                    ' added, as in the component check.
                                    Dim mQtaArticoloInDoc As Decimal = 0
                                    For Each oRigaDoc As clsRigaDocumento In Documento.Righe
                                        If Not oRigaDoc.Articolo Is Nothing AndAlso oRigaDoc.Articolo.IdArticolo = Articolo.IdArticolo Then
                                            mQtaArticoloInDoc += oRigaDoc.Qta
                                        End If
                                    Next
                                    ' Example: stock 10, 4 already on earlier lines, 7 requested
                                    ' gives 10 < 11, which fails; with 6 requested, 10 < 10 is
                                    ' False, so the row passes.
                                    If mGiacenza2 < mQtaArticoloInDoc + Qta Then
                                        Result = False
                                        ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! L'articolo " & vbCrLf &
                                                                            Articolo.Descr & vbCrLf &
                                                                            " ha una giacenza di " & mGiacenza2.ToString & " " & Articolo.ScalaUdm.Sigla & vbCrLf &
                                                                            " Quantità in uscita di " & Qta.ToString,
                                        MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                        ' This Exit For leaves the grid loop, not the inner row
                                        ' loop, so the first shortage stops the whole build and
                                        ' the component pass is skipped too.
                                        Exit For 'esco alla segnalazione del primo articolo con giacenza errata
                                    End If
                                End If
                            End If

                            ' The flag is False both for rows that are not type "C" and for
                            ' incomplete rows, so incomplete rows still get here and are dropped
                            ' by the checks below.
                            If EsisteCategoriaDestinazione = False Then

                                ' A price list with IdPrezzo 0 is handed to CheckCreateListinoNew,
                                ' and the one it returns replaces it for this row.
                                If Not Articolo Is Nothing AndAlso Not ScalaUdm Is Nothing AndAlso Not Listino Is Nothing AndAlso Qta > 0 AndAlso Listino.IdPrezzo = 0 Then
                                    Listino = CheckCreateListinoNew(Documento, Articolo, Listino)
                                End If

                                ' Only a price list with a positive IdPrezzo makes a line; if
                                ' IdPrezzo is still not positive, the row is left out without a
                                ' message.
                                If Not Articolo Is Nothing AndAlso Not ScalaUdm Is Nothing AndAlso Not Listino Is Nothing AndAlso Listino.IdPrezzo > 0 AndAlso Qta > 0 Then
                                    Dim row As New clsRigaDocumento(Articolo, Documento.Valuta, Listino.TipoListino, Qta, Documento.Connection, Documento.Mittente.IdAnagrafica)
                                    'aggiorno i dati della riga

                                    'carico il listino
                                    row.Listino = Listino
                                    'carico la scala dell'udm e del prezzo
                                    row.ScalaUdm = ScalaUdm

                                    'carico la causale
                                    Dim mIdCausale As Long = 0
                                    ' The causal comes from the article's exit causal type,
                                    ' falling back to the document type's causal when the article
                                    ' has none or the lookup gives 0.
                                    If Not row.Articolo.TipoCausaleUsc Is Nothing Then mIdCausale = CLng(GetIdCausaleFromTipoCausale(row.Articolo.TipoCausaleUsc.IdTipoCausale, Documento.Connection))
                                    If mIdCausale = 0 Then mIdCausale = Documento.TipoDocumento.IdCausale
                                    row.Causale = New clsCausale(mIdCausale, Documento.Connection)

                                    'carico le categorie (vanno sempre tutte e 2 sempre a 2)
                                    row.IdCategoriaMittente = 2
                                    row.IdCategoriaDestinatario = 2
                                    row.IdCategoriaDestinatarioMerce = 2

                                    NumRiga += 1
                                    row.NumRiga = NumRiga
                                    ' Each line's exit date is the document date, not the current
                                    ' date.
                                    row.DataUsc = Documento.DataDocumento


                                    ' AddRiga makes the line visible to the stock checks of later
                                    ' rows, which sum Documento.Righe.
                                    Documento.AddRiga(row)
                                End If


                            End If
                        Catch ex As Exception
                            ' Any exception drops the whole build after showing its message.
                            ' Because IsTransactionSaving stays False, the final success or
                            ' failure message is not shown.
                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Errore durante il caricamento delle righe." & vbCrLf & ex.Message, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            ' Result False also skips the component pass and the save.
                            Result = False
                            Exit For
                        End Try
                    End If
                Next

                'carico le righe relative ai componenti
                If Result Then
                    ' Second pass: runs only if the first pass ended cleanly, and expands type "C"
                    ' articles into their components.
                    For Each oRow As DataGridViewRow In FormDocumento.dgvROWS.Rows
                        If Not (oRow.Cells("IDVEND").Value Is Nothing) AndAlso CLng(oRow.Cells("IDVEND").Value) >= 0 Then
                            Try
                                Dim ArticoloMovimento As clsArticolo = Nothing
                                Dim ScalaUdmMovimento As clsScalaUDM = Nothing
                                Dim ListinoUsato As clsListino = Nothing
                                Dim QtaMovimento As Decimal = 0
                                Dim EsisteCategoriaDestinazione As Boolean = False

                                If Not (oRow.Cells("ARTICOLO").Value Is Nothing) Then
                                    ArticoloMovimento = CType(oRow.Cells("ARTICOLO").Value, clsArticolo)
                                End If
                                If Not (oRow.Cells("SCALA_UDM").Value Is Nothing) Then
                                    ScalaUdmMovimento = CType(oRow.Cells("SCALA_UDM").Value, clsScalaUDM)
                                End If
                                If Not (oRow.Cells("QTA").Value Is Nothing) Then
                                    QtaMovimento = CDec(oRow.Cells("QTA").Value)
                                End If
                                ' An article counts for expansion only when it is complete, has a
                                ' positive quantity and discharge type "C"; the flag is cleared
                                ' again if a line for the same article is already in the document.
                                If Not ArticoloMovimento Is Nothing AndAlso Not ScalaUdmMovimento Is Nothing AndAlso QtaMovimento > 0 AndAlso
                                        Not ArticoloMovimento.TipoCausaleUsc Is Nothing AndAlso Not ArticoloMovimento.TipoCausaleUsc.Scarico Is Nothing AndAlso
                                        ArticoloMovimento.TipoCausaleUsc.Scarico.Tipo = "C" Then
                                    'specifica l'llenco-composizione e trattato solo se questo prima non era stato caricato direttamente (se è presente in rows)
                                    EsisteCategoriaDestinazione = True
                                    For Each Row As clsRigaDocumento In Documento.Righe
                                        If Not Row.Articolo Is Nothing AndAlso Row.Articolo.IdArticolo = ArticoloMovimento.IdArticolo Then
                                            EsisteCategoriaDestinazione = False
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' The price list cell is not read in this pass; each component
                                ' finds its own price list below.
                                If QtaMovimento > 0 Then
                                    'Controllo che il documento possa essere valorizzato
                                    If EsisteCategoriaDestinazione AndAlso Not ArticoloMovimento Is Nothing AndAlso Not ScalaUdmMovimento Is Nothing AndAlso QtaMovimento > 0 Then
                                        'controllo che il documento possa essere valorizzato

                                        'carico la distinta base
                                        If ArticoloMovimento.LoadDistintaBase(0) Then
                                            ' The component list is computed for the moved
                                            ' quantity and the document's DataIns; each entry
                                            ' carries its own article and quantity.
                                            Dim oListComp As Collection = ArticoloMovimento.DistintaBase.AllComponenti(QtaMovimento, Documento.DataIns)

                                            ' An empty component list is an error; Result False
                                            ' then ends the pass through the check after the Try.
                                            If oListComp.Count > 0 Then
                                                'salvo i dati del documento
                                                For Each oComp As clsRigaDistintaBase In oListComp
                                                    'carico su ogni componente la giacenza disponibile e controllo se riesco a soddisfare la quantita di composizione, se anche una sola risulta insufficiente allora lancio il messaggio e esco.
                                                    Dim mQtaComponentiInDoc As Decimal = 0
                                                    ' Component lines already in the document count
                                                    ' against the stock, whether they came from direct
                                                    ' rows or from earlier expansions, so two kits
                                                    ' sharing a component are checked against their
                                                    ' combined use.
                                                    For Each row As clsRigaDocumento In Documento.Righe
                                                        If Not row.Articolo Is Nothing AndAlso row.Articolo.IdArticolo = oComp.Articolo.IdArticolo Then
                                                            mQtaComponentiInDoc += row.Qta
                                                        End If
                                                    Next
                                                    Dim mGiacenza2 As Decimal = oComp.Articolo.GetGiacenza(Documento.Mittente.IdAnagrafica, 2)
                                                    ' Example: stock 5, 3 already taken, component needs
                                                    ' 4 gives 5 < 7, so the message shows the sum 3 + 4
                                                    ' = 7 and the component loop stops.
                                                    If mGiacenza2 < mQtaComponentiInDoc + oComp.Qta Then
                                                        Result = False
                                                        ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! L'articolo " & vbCrLf &
                                                                                            ArticoloMovimento.Descr & vbCrLf &
                                                                                            " Quantità in uscita " & QtaMovimento.ToString & " " & ArticoloMovimento.ScalaUdm.Sigla & vbCrLf &
                                                                                            " e' Composto dal componente " & vbCrLf &
                                                                                            oComp.Articolo.Descr & vbCrLf &
                                                                                            " che ha una giacenza di " & mGiacenza2.ToString & " " & oComp.Articolo.ScalaUdm.Sigla & vbCrLf &
                                                                                            " Totale quantità da scaricare " & mQtaComponentiInDoc.ToString & " + " & oComp.Qta.ToString & " = " & (mQtaComponentiInDoc + oComp.Qta).ToString,
                                                        MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                                        ' Leaves only the component loop; the Result checks
                                                        ' after it then end the grid loop as well.
                                                        Exit For
                                                    End If

                                                    ' Result can only be True here, because a shortage
                                                    ' has already left the loop.
                                                    If Result Then
                                                        'carco il listino
                                                        ListinoUsato = Nothing
                                                        ' When mListini has no entry, the first grid row
                                                        ' holding the same article supplies its price list;
                                                        ' a match with an empty price list cell ends the
                                                        ' search with none.
                                                        If mListini.ContainsKey(oComp.Articolo.IdArticolo) Then
                                                            ListinoUsato = CType(mListini.Item(oComp.Articolo.IdArticolo), clsListino)
                                                        Else
                                                            'cerco listino
                                                            For Each oRowListino As DataGridViewRow In FormDocumento.dgvROWS.Rows
                                                                If Not (oRowListino.Cells("ARTICOLO").Value Is Nothing) AndAlso DirectCast(oRowListino.Cells("ARTICOLO").Value, clsArticolo).IdArticolo = oComp.Articolo.IdArticolo Then
                                                                    If Not (oRowListino.Cells("LISTINO").Value Is Nothing) Then
                                                                        ListinoUsato = CType(oRowListino.Cells("LISTINO").Value, clsListino)
                                                                    Else
                                                                        'non ho trovato un listino => esco
                                                                    End If
                                                                    Exit For
                                                                End If
                                                            Next
                                                        End If

                                                        ' Unlike the first pass, a component line is made
                                                        ' without checking IdPrezzo or creating a price
                                                        ' list.
                                                        If Not ListinoUsato Is Nothing Then
                                                            'carico le proprietà standard
                                                            Dim row As New clsRigaDocumento(oComp.Articolo, Documento.Valuta, ListinoUsato.TipoListino, oComp.Qta, Documento.Connection, Documento.Mittente.IdAnagrafica)
                                                            'aggiorno i dati della riga

                                                            'carico il listino
                                                            row.Listino = ListinoUsato

                                                            'carico la causale
                                                            Dim mIdCausale As Long = CLng(GetIdCausaleFromTipoCausale(row.Articolo.TipoCausaleUsc.IdTipoCausale, Documento.Connection))
                                                            ' The component's causal follows the same fallback
                                                            ' to the document type's causal when the lookup
                                                            ' gives 0.
                                                            If mIdCausale = 0 Then mIdCausale = Documento.TipoDocumento.IdCausale
                                                            row.Causale = New clsCausale(mIdCausale, Documento.Connection)

                                                            'carico le categorie (vanno sempre tutte e 2 sempre a 2)
                                                            row.IdCategoriaMittente = 2
                                                            ' Component lines use category 2 for all parties,
                                                            ' matching the stock category checked above.
                                                            row.IdCategoriaDestinatario = 2
                                                            row.IdCategoriaDestinatarioMerce = 2

                                                            NumRiga += 1
                                                            row.NumRiga = NumRiga
                                                            row.DataUsc = Documento.DataDocumento

                                                            ' The note on each component line names the parent
                                                            ' article, its quantity and its unit, so the line
                                                            ' shows which outgoing kit caused it.
                                                            row.SetNota(0, " in seguito ad uscita di " & _
                                                                        ArticoloMovimento.Descr & " " & QtaMovimento.ToString & " " & ArticoloMovimento.ScalaUdm.Sigla, Documento.Connection)


                                                            ' Adding the line at once lets the next component or
                                                            ' kit count it in its stock sum.
                                                            Documento.AddRiga(row)
                                                        Else
                                                            ' A component with no price list fails the whole
                                                            ' save rather than being skipped.
                                                            Result = False
                                                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! L'articolo " & vbCrLf &
                                                                                                ArticoloMovimento.Descr & vbCrLf &
                                                                                                " e' Composto da " & _
                                                                oComp.Articolo.Descr & vbCrLf &
                                                                                                " per il quale non è stato trovato alcun listino.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                                            Exit For
                                                        End If
                                                    End If
                                                    ' Propagates a failure set inside the If above out
                                                    ' of the component loop.
                                                    If Not Result Then Exit For
                                                Next
                                            Else
                                                Result = False
                                                ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Nessun componente trovato per l'articolo " & vbCrLf & _
                                                    ArticoloMovimento.Descr, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                            End If
                                        Else
                                            ' This Exit For leaves the grid loop directly.
                                            Result = False
                                            ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Impossibile caricare i componenti per l'articolo " & vbCrLf & _
                                                ArticoloMovimento.Descr, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                            Exit For
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' Unlike the first pass, an exception ends the expansion
                                ' silently, and nothing is saved.
                                Result = False
                                Exit For
                            End Try
                        End If
                        ' Stops the grid loop after any failure in the current row, including
                        ' those set inside the nested component loop.
                        If Not Result Then Exit For
                    Next
                End If
            End If

            If Result Then
                ' A document whose rows all got skipped, for example all incomplete, is not saved.
                Result = Documento.Righe.Count > 0
                If Not Result Then
                    ClassiInterfaccia.BoxMsgBox.Message("Nessuna riga da salvare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            End If

            ' Becomes True only when a save is attempted; it decides whether the outcome message,
            ' the mailing and the printing happen.
            Dim IsTransactionSaving As Boolean = False
            'carico il documento e se Destinatario è valorizzato lo salvo
            If Result Then
                'carico il documento come DATAINS imposto la data di documento
                Documento.DataIns = Documento.DataDocumento
                ' DataIns is set to the document date and passed on as the manual insertion date
                ' before saving.
                Documento.SetDataInsManualeSalvataggio(Documento.DataIns)
                IsTransactionSaving = True
                ' The document save and the extra movements below share this transaction, so any
                ' failure rolls back both.
                Documento.Connection.BeginTransaction()
                Try
                    ' The movements are written only if SaveDocumento reports success; its False
                    ' result is kept and rolls back.
                    Result = Documento.SaveDocumento(True, False)
                    If Result Then
                        Dim mSql As String = ""
                        ' Lines qualify only when their causal is an exit with discharge type "A",
                        ' the article's exit causal also has type "A", and the sender's stock type
                        ' id is 1.
                        For Each ocauRow As clsRigaDocumento In Documento.Righe
                            If Not ocauRow.Causale Is Nothing AndAlso Not ocauRow.Causale.TipoCausale Is Nothing AndAlso _
                                ocauRow.Causale.TipoCausale.TipoMovimento.Uscita AndAlso ocauRow.Causale.TipoCausale.Scarico.Tipo = "A" AndAlso _
                                (ocauRow.Articolo.TipoCausaleUsc.Scarico.Tipo = "A" And ocauRow.Mittente.TipoGiacenza.IdTipoGiacenza = 1) Then

                                ' The insert records the line as a movement for the sender in the
                                ' sender's category, with state 0, serial 0, stock start and
                                ' insertion time set to the database's sysdate, and no end,
                                ' previous movement or distinta.
                                mSql = "insert into movimenti"
                                mSql += " ("
                                mSql += " idvend,"
                                mSql += " tipo,"
                                mSql += " idstato,"
                                mSql += " idcausale,"
                                mSql += " idanagrafica,"
                                mSql += " idcat_giacenza,"
                                mSql += " idarticolo,"
                                mSql += " idseriale,"
                                mSql += " qta,"
                                mSql += " idudm,"
                                mSql += " scala_udm,"
                                mSql += " inizio_giacenza,"
                                mSql += " fine_giacenza,"
                                mSql += " idmov_prec,"
                                mSql += " data_ins,"
                                mSql += " iddistinta,"
                                mSql += " riga_distinta"
                                mSql += " )"
                                mSql += " values"
                                mSql += " ("

                                mSql += " " & ocauRow.IdVend.ToString & ","
                                ' Doubling single quotes keeps the movement type a valid SQL
                                ' string literal.
                                mSql += " '" & CStr(ocauRow.Causale.TipoCausale.TipoMovimento.Tipo & "").Replace("'", "''") & "',"
                                mSql += " 0,"
                                mSql += " " & ocauRow.Causale.IdCausale.ToString & ","
                                mSql += " " & ocauRow.Mittente.IdAnagrafica.ToString & ","
                                mSql += " " & ocauRow.IdCategoriaMittente.ToString & ","
                                mSql += " " & ocauRow.Articolo.IdArticolo.ToString & ","
                                mSql += " 0,"
                                ' The decimal comma is swapped for a point, so a quantity shown as
                                ' 2,5 is written as 2.5 in the SQL.
                                mSql += " " & ocauRow.Qta.ToString.Replace(",", ".") & ","
                                mSql += " " & ocauRow.Udm.IdUdm.ToString & ","
                                mSql += " " & ocauRow.ScalaUdm.ScalaUdm.ToString & ","
                                mSql += " sysdate,"
                                mSql += " null,"
                                mSql += " null,"
                                mSql += " sysdate,"
                                mSql += " null,"
                                mSql += " null"
                                mSql += " )"

                                ' The statement runs on the document's connection inside the open
                                ' transaction; an exception lands in the Catch below and causes a
                                ' rollback.
                                Documento.Connection.ExecuteNonQuery(mSql, False)
                            End If
                        Next
                    End If
                Catch ex As Exception
                    Result = False
                End Try
                ' Commit only when both the save and every movement insert succeeded.
                If Result Then
                    Documento.Connection.EndTransaction()
                Else
                    Documento.Connection.RollBack()
                End If
            End If
            oFrmWait.Close()
            oFrmWait.Dispose()
            Application.DoEvents()
            ' Validation failures before the transaction already showed their own message, so only
            ' attempted saves report here.
            If IsTransactionSaving Then
                If Result Then
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio terminato con Successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                Else
                    ClassiInterfaccia.BoxMsgBox.Message("Salvataggio non completato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                If Result Then
                    ' Mailing is tried only for committed documents for which MustSendDoc returns
                    ' True.
                    If MustSendDoc(Documento.Connection, Documento.IdDoc) Then
                        Dim FatalError As Boolean = False
                        ' The loop repeats only while the user answers Yes to retry; a success or
                        ' a No sets FatalError and ends it.
                        Do While Not FatalError
                            Dim oWait As New ClassiInterfaccia.frmWaitMessage
                            oWait.Message = "Spedizione Bolla via mail..."
                            oWait.Title = "Spedizione"
                            oWait.Show()
                            Application.DoEvents()

                            'cancello il file se esiste
                            Dim mPdfFileName As String = Application.StartupPath & "\" & "Doc" & Documento.IdDoc.ToString.Trim & ".pdf"

                            ' The PDF goes to the application folder as Doc followed by the
                            ' document id; the same name is used on every retry.
                            If Not PrintDocMagazzino(Documento.Connection, Documento.IdDoc, mPdfFileName) Then
                                If ClassiInterfaccia.BoxMsgBox.Message("Errore durante la spedizione della Bolla." & vbCrLf & _
                                    "Riprovare ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                    FatalError = False
                                Else
                                    FatalError = True
                                End If
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Spedizione Bolla terminata con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                                FatalError = True
                            End If
                            Try
                                ' The temporary PDF is deleted after every attempt, successful or
                                ' not, and a delete error is ignored.
                                If System.IO.File.Exists(mPdfFileName) Then
                                    System.IO.File.Delete(mPdfFileName)
                                End If
                            Catch ex As Exception

                            End Try
                            oWait.Close()
                            oWait.Dispose()
                            Application.DoEvents()
                        Loop
                    End If
                    ' After the mailing step, and whether or not mailing applied, the document is
                    ' printed again with an empty file name.
                    PrintDocMagazzino(Documento.Connection, Documento.IdDoc, "")
                End If
            End If
            ' Callers get the same Result that chose the messages above.
            Return Result
        End Function


    End Class

    Partial Public Class clsSaverProviderOrdineFornitore
        Implements frmDocMagazzino.ISaverProvider

        ''' <summary>
        ''' Public progress state of type clsStatoAvanzamentoRigaDocumento; it starts as Nothing
        ''' until other code assigns it.
        ''' </summary>
        Public StatoAvanzamentoSaveOrdineFornitore As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento = Nothing

    End Class


End Module
