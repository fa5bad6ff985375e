' Implements the import actions of the stock-document form. The import button offers a menu of
' source document types that depends on the current document's type. It opens a filtered list of
' documents of the chosen type. If the current document has no party yet, it fills one from the
' chosen document, then hands the document id to ImportArticoliDaAltroDocumento. Other handlers
' add, in one pass, every article tied to the document's party with its current price, or show the
' dictionary held in oListArticoloPropose in a small window. GetValueFromDocMITT_DEST is the
' shared lookup that reads a party id from V_DOCUMENTI.
#Region "IMPORT"

Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica.ClassiAnagrafica
Imports daReport
Imports System.Text

Imports ClassiInterfaccia.BoxMsgBox

#End Region

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase


#Region "IMPORT"

    ''' <summary>
    ''' Runs in three stages that share the local variables. First it builds the menu options. Then
    ''' it resolves the user's choice into a document type and a list filter, and gets the picked
    ''' document id from a modal list. Finally, when that id is positive, it fills the party fields
    ''' that are empty and starts the import. Nothing happens when Documento or its TipoDocumento is
    ''' Nothing.
    ''' </summary>
    Private Sub btnImport_Click(sender As System.Object, e As System.EventArgs) Handles btnImport.Click

        ' Holds the source document type once the menu answer has been matched against the enum;
        ' it is later passed both to the document list and to the import call.
        Dim TipoDocumento As New clsDocumento.DefTipiDocumento
        ' Each item pairs the caption shown in the menu with the key string that
        ' MessageMenuFreeResult returns when it is picked.
        Dim TipiDocumentoDaImportare As New Collection
        ' Stays 0 unless the list dialog returns OK, so every cancel path skips the import block
        ' further down.
        Dim IdDocumentoDaImportare As Long = 0

        Dim tmpString As String
        If Documento IsNot Nothing AndAlso Documento.TipoDocumento IsNot Nothing Then

            '26/11/2013
            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then
                ' A Scarico_Gestore document offers only its own type as a source; the key is the
                ' enum name, e.g. the text of Scarico_Gestore.ToString.
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(Documento.TipoDocumento.IdTipoDocumento), Documento.TipoDocumento.IdTipoDocumento.ToString))

            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore Then

                ' The "ARTICOLI_NEGATIVI" entry is offered only when the dictionary has at least
                ' one entry, so ShowArticoliInNegativo is never reached from here with an empty
                ' dictionary.
                If oListArticoloPropose IsNot Nothing AndAlso oListArticoloPropose.Count > 0 Then
                    TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Visualizza articoli in negativo", "ARTICOLI_NEGATIVI"))
                End If

                ' For OrdineFornitore the menu lists Scarico_Gestore documents before the
                ' document's own type.
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(clsDocumento.DefTipiDocumento.Scarico_Gestore), clsDocumento.DefTipiDocumento.Scarico_Gestore.ToString))

                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(Documento.TipoDocumento.IdTipoDocumento), Documento.TipoDocumento.IdTipoDocumento.ToString))

            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Cliente Then
                ' Scarico_Cliente gets two sources, itself and DDT; with the abort item added
                ' below, the menu has three entries.
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(Documento.TipoDocumento.IdTipoDocumento), clsDocumento.DefTipiDocumento.Scarico_Cliente.ToString))
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(clsDocumento.DefTipiDocumento.DDT), clsDocumento.DefTipiDocumento.DDT.ToString))

            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_RifornimentoDID Then
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(Documento.TipoDocumento.IdTipoDocumento), clsDocumento.DefTipiDocumento.Scarico_Cliente.ToString))

            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente_DaScarico Then
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(Documento.TipoDocumento.IdTipoDocumento), clsDocumento.DefTipiDocumento.Scarico_Cliente.ToString))
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(clsDocumento.DefTipiDocumento.DDT), clsDocumento.DefTipiDocumento.DDT.ToString))

            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente Then
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(Documento.TipoDocumento.IdTipoDocumento), clsDocumento.DefTipiDocumento.Scarico_Cliente.ToString))
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(GetDescTipoDocumento(clsDocumento.DefTipiDocumento.DDT), clsDocumento.DefTipiDocumento.DDT.ToString))

            End If

            'apro il menù
            If TipiDocumentoDaImportare.Count > 0 Then
                ' "Abbandona" is always added last. Its key "ABORT" is the one answer that skips
                ' straight to the IdDocumentoDaImportare check, which is still 0.
                TipiDocumentoDaImportare.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "ABORT"))

                ' Returns the key string of the chosen option, not its caption, so the comparisons
                ' below work on keys such as "ARTICOLI_NEGATIVI" or enum names.
                tmpString = MessageMenuFreeResult("Importa da...", "Selezionare da dove importare i dati", TipiDocumentoDaImportare)

                ' Declared outside the branches because the import call at the end reads its
                ' StatoAvanzamentoFilter, even on paths where no filter was set.
                Dim FilterListaDocumento As New frmListaDocumentiMagazzino.clsListaDocumentiFilter
                If tmpString <> "ABORT" Then
                    ' Showing the article window ends this path: IdDocumentoDaImportare stays 0
                    ' and nothing is imported.
                    If tmpString = "ARTICOLI_NEGATIVI" Then
                        ShowArticoliInNegativo(True)
                    Else

                        '26/11/2013
                        Dim bTrovato As Boolean = False
                        ' Turns the key back into an enum value by comparing names. For example,
                        ' "DDT" matches DefTipiDocumento.DDT. A key that matches no name leaves
                        ' bTrovato False, and no list is opened.
                        For Each oDefTipiDoc As clsDocumento.DefTipiDocumento In [Enum].GetValues(GetType(clsDocumento.DefTipiDocumento))
                            If oDefTipiDoc.ToString = tmpString Then
                                TipoDocumento = oDefTipiDoc
                                bTrovato = True
                                Exit For
                            End If
                        Next

                        If bTrovato Then

                            ' Loads the chosen type through the connection, so the question below
                            ' can show its stored description.
                            Dim oTipoDocImport As New clsTipoDocumento(TipoDocumento, Connection)
                            Dim DescTipoDoc As String = oTipoDocImport.Descr

                            ' For each current type, asks whether to limit the list to the
                            ' counterpart already on the document. The question is asked only when
                            ' that party is set, and the filter is left empty on "No".
                            If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then
                                If Documento.Destinatario IsNot Nothing Then
                                    If ClassiInterfaccia.BoxMsgBox.Message("Visualizzare solo " & vbCrLf & DescTipoDoc _
                                                    & vbCrLf & Documento.Destinatario.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        FilterListaDocumento.IdDestinatarioFilter = Documento.Destinatario.IdAnagrafica
                                    End If
                                End If

                            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore Then 'carico da Ordine
                                ' Ordering from a supplier can draw on two sources.
                                ' Scarico_Gestore documents are filtered on their destinatario,
                                ' and OrdineFornitore documents on their mittente. Both use the
                                ' current document's Mittente as the value.
                                If TipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then
                                    If Documento.Mittente IsNot Nothing Then
                                        If ClassiInterfaccia.BoxMsgBox.Message("Visualizzare solo " & vbCrLf & DescTipoDoc _
                                                        & vbCrLf & Documento.Mittente.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                            FilterListaDocumento.IdDestinatarioFilter = Documento.Mittente.IdAnagrafica
                                        End If
                                    End If
                                ElseIf TipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore Then
                                    If Documento.Mittente IsNot Nothing Then
                                        If ClassiInterfaccia.BoxMsgBox.Message("Visualizzare solo " & vbCrLf & DescTipoDoc _
                                                        & vbCrLf & Documento.Mittente.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                            FilterListaDocumento.IdMittenteFilter = Documento.Mittente.IdAnagrafica
                                        End If
                                    End If
                                End If

                            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Cliente Then
                                If Documento.Destinatario IsNot Nothing Then
                                    If ClassiInterfaccia.BoxMsgBox.Message("Visualizzare solo " & vbCrLf & DescTipoDoc _
                                                    & vbCrLf & Documento.Destinatario.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        FilterListaDocumento.IdDestinatarioFilter = Documento.Destinatario.IdAnagrafica
                                    End If
                                End If
                            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_RifornimentoDID Then


                            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente_DaScarico Then
                                If Documento.Destinatario IsNot Nothing Then
                                    If ClassiInterfaccia.BoxMsgBox.Message("Visualizzare solo " & vbCrLf & DescTipoDoc _
                                                    & vbCrLf & Documento.Destinatario.Descr & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                                        FilterListaDocumento.IdDestinatarioFilter = Documento.Destinatario.IdAnagrafica
                                    End If
                                End If
                            ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente Then

                            End If

                            'filtro solo gli ordini non completamente evasi
                            If bTrovato AndAlso Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore AndAlso TipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then
                                ' Only for supplier orders loaded from Scarico_Gestore documents:
                                ' restricts the list to the state Parziale. This is also the only
                                ' path where the StatiDiAvanzamento check at the end can be true.
                                FilterListaDocumento.StatoAvanzamentoFilter = New frmListaDocumentiMagazzino.clsListaDocumentiFilterIdStatoAvanzamento("Ordini fornitore da evadere", clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Parziale)
                            End If

                            If bTrovato Then

                                ' The list opens on the chosen type with Date.MinValue and the
                                ' filter built above. IdDocSelected is read only when the dialog
                                ' closes with OK.
                                Dim frmListaDoc As New frmListaDocumentiMagazzino(Connection, TipoDocumento, Date.MinValue, False, True, FilterListaDocumento)
                                With frmListaDoc
                                    .WindowState = FormWindowState.Normal
                                    .StartPosition = FormStartPosition.CenterScreen

                                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                                        IdDocumentoDaImportare = .IdDocSelected

                                    End If
                                    ' The form is closed and disposed right after its selection
                                    ' has been copied, so no reference to it outlives this block.
                                    .Close()
                                    .Dispose()
                                End With
                            End If

                        End If

                    End If


                End If

                ' Reached after any menu choice, but only a document picked in the list makes the
                ' id positive.
                If IdDocumentoDaImportare > 0 Then

                    Dim tmpIdAnag As Long = 0

                    ' Party fields are filled only when the current document has none, so a party
                    ' already set by the user is never replaced. They also stay unchanged when the
                    ' source document returns no id, because GetValueFromDocMITT_DEST then gives
                    ' 0.
                    If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then 'carico da scarico Cliente
                        tmpIdAnag = GetValueFromDocMITT_DEST(IdDocumentoDaImportare, "IDDEST")
                        If Documento.Destinatario Is Nothing AndAlso tmpIdAnag > 0 Then
                            Documento.Destinatario = New clsAnagrafica(tmpIdAnag, Connection)
                            Documento.DestinatarioMerce = New clsAnagrafica(tmpIdAnag, Connection)
                        End If

                    ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore Then '22 Carico da Ordine
                        If TipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then
                            tmpIdAnag = GetValueFromDocMITT_DEST(IdDocumentoDaImportare, "IDDEST")
                        ElseIf TipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore Then
                            tmpIdAnag = GetValueFromDocMITT_DEST(IdDocumentoDaImportare, "IDMITT")
                        End If
                        ' For a supplier order the party is the Mittente. It is taken from IDDEST
                        ' of a Scarico_Gestore source or from IDMITT of an order source. If
                        ' TipoDocumento is neither, tmpIdAnag stays 0 and nothing is set.
                        If Documento.Mittente Is Nothing AndAlso tmpIdAnag > 0 Then
                            Documento.Mittente = New clsAnagrafica(tmpIdAnag, Connection)
                        End If

                    ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.PrenotazioneMerceInterna Then

                    ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Cliente Then
                        tmpIdAnag = GetValueFromDocMITT_DEST(IdDocumentoDaImportare, "IDDEST")
                        If Documento.Destinatario Is Nothing AndAlso tmpIdAnag > 0 Then
                            Documento.Destinatario = New clsAnagrafica(tmpIdAnag, Connection)
                            Documento.DestinatarioMerce = New clsAnagrafica(tmpIdAnag, Connection)
                        End If

                    ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente_DaScarico Then
                        tmpIdAnag = GetValueFromDocMITT_DEST(IdDocumentoDaImportare, "IDDEST")
                        If Documento.Destinatario Is Nothing AndAlso tmpIdAnag > 0 Then
                            Documento.Destinatario = New clsAnagrafica(tmpIdAnag, Connection)
                            Documento.DestinatarioMerce = New clsAnagrafica(tmpIdAnag, Connection)
                        End If
                    ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_RifornimentoDID Then

                    ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente Then

                    End If

                    ' Passes the progress states only when a non-empty array was set, in practice
                    ' by the Parziale filter above; otherwise Nothing goes to
                    ' ImportArticoliDaAltroDocumento.
                    If FilterListaDocumento.StatoAvanzamentoFilter IsNot Nothing AndAlso FilterListaDocumento.StatoAvanzamentoFilter.StatiDiAvanzamento IsNot Nothing AndAlso FilterListaDocumento.StatoAvanzamentoFilter.StatiDiAvanzamento.Length > 0 Then
                        ImportArticoliDaAltroDocumento(IdDocumentoDaImportare, TipoDocumento, FilterListaDocumento.StatoAvanzamentoFilter.StatiDiAvanzamento)
                    Else
                        ImportArticoliDaAltroDocumento(IdDocumentoDaImportare, TipoDocumento, Nothing)
                    End If

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a borderless black window with one label per dictionary entry. Each label shows the
    ''' ARTICOLI description of the key and the Decimal value of the entry. DialogMode True shows it
    ''' modally and disposes it afterwards; False leaves it open in the oFrmListArticoloPropose
    ''' field. Any exception ends the method silently.
    ''' </summary>
    Private Sub ShowArticoliInNegativo(DialogMode As Boolean)

        Try

            If oListArticoloPropose IsNot Nothing AndAlso oListArticoloPropose.Count > 0 Then

                ' A new form is created on every call and stored in the field. In non-dialog mode
                ' it stays referenced there after this method returns.
                oFrmListArticoloPropose = New Form
                oFrmListArticoloPropose.Text = "Memo Articoli"

                oFrmListArticoloPropose.ForeColor = Color.WhiteSmoke
                oFrmListArticoloPropose.BackColor = Color.Black
                oFrmListArticoloPropose.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
                oFrmListArticoloPropose.StartPosition = FormStartPosition.Manual
                oFrmListArticoloPropose.WindowState = FormWindowState.Normal
                oFrmListArticoloPropose.Location = New Point(0, 0)
                oFrmListArticoloPropose.Size = New Size(50, 50)
                ' With AutoSize and GrowOnly the window can only grow from its 50×50 start. The
                ' manual resizing in the loop is what makes it fit every label.
                oFrmListArticoloPropose.AutoSize = True

                oFrmListArticoloPropose.AutoSizeMode = AutoSizeMode.GrowOnly

                oFrmListArticoloPropose.Font = New Drawing.Font("Tahoma", 8, FontStyle.Bold)
                oFrmListArticoloPropose.Padding = New Padding(3)

                ' Refresh and DoEvents let the window repaint between the per-article queries
                ' instead of staying blank until the loop ends.
                oFrmListArticoloPropose.Refresh()
                Application.DoEvents()

                ' Keys are converted with CLng and values with CType to Decimal. An entry whose
                ' key or value does not convert throws, and the Catch drops the rest of the list.
                For Each oDictEntry As DictionaryEntry In oListArticoloPropose
                    Dim strSQL As String = "select DESCR from ARTICOLI where IDARTICOLO = :pIDARTICOLO"

                    ' One query per entry. An id with no ARTICOLI row adds no label but its record
                    ' set is still closed.
                    Dim rs As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery(strSQL, New Priradex.Data.clsParameters(":pIDARTICOLO", CLng(oDictEntry.Key))), Priradex.Data.IRecordSet)
                    If rs.EOF = False Then

                        Dim oLabelArticolo As New Label()
                        oLabelArticolo.AutoSize = True
                        oLabelArticolo.Dock = DockStyle.Top

                        oLabelArticolo.Text = rs.Fields("descr").Value.ToString & " " & CType(oDictEntry.Value, Decimal).ToString
                        oLabelArticolo.Font = New Drawing.Font("Tahoma", 8, FontStyle.Bold)

                        oFrmListArticoloPropose.Controls.Add(oLabelArticolo)

                        ' With Dock Top, BringToFront makes the new label dock after the existing
                        ' ones, so it is placed below them and the labels keep the dictionary's
                        ' order from top to bottom.
                        oLabelArticolo.BringToFront()

                        ' Widens the form to the label width plus the 3D border and the padding.
                        ' For example, a 200-pixel label with a border width of 2 and Padding(3)
                        ' (Horizontal = 6) gives 208.
                        If oFrmListArticoloPropose.Width < oLabelArticolo.Width + SystemInformation.Border3DSize.Width + oFrmListArticoloPropose.Padding.Horizontal Then
                            oFrmListArticoloPropose.Width = oLabelArticolo.Width + SystemInformation.Border3DSize.Width + oFrmListArticoloPropose.Padding.Horizontal
                        End If

                        ' Grows the height to reach the bottom edge of the newest label. Because
                        ' labels stack downward, each new label can raise the height again.
                        If oFrmListArticoloPropose.Height < oLabelArticolo.Bottom + SystemInformation.Border3DSize.Width + oFrmListArticoloPropose.Padding.Vertical Then
                            oFrmListArticoloPropose.Height = oLabelArticolo.Bottom + SystemInformation.Border3DSize.Height + oFrmListArticoloPropose.Padding.Vertical
                        End If

                        oFrmListArticoloPropose.Refresh()
                        Application.DoEvents()

                    End If
                    rs.Close()
                Next

                oFrmListArticoloPropose.Refresh()
                Application.DoEvents()

                ' In dialog mode the call blocks until the user closes the window. In the other
                ' mode it returns at once and the window stays visible.
                If DialogMode Then

                    oFrmListArticoloPropose.ShowDialog()
                    oFrmListArticoloPropose.Close()
                    oFrmListArticoloPropose.Dispose()
                Else
                    oFrmListArticoloPropose.Show()
                End If

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Returns the id stored in column cField of the V_DOCUMENTI row with the given IDDOC. It
    ''' returns 0 when there is no row, the value is NULL, or any error occurs, and callers read 0
    ''' as "no party".
    ''' </summary>
    Private Function GetValueFromDocMITT_DEST(ByVal IdDoc As Long, ByVal cField As String) As Long
        Dim strSQL As String
        Dim rs As Priradex.Data.IRecordSet
        GetValueFromDocMITT_DEST = 0
        Try

            ' Only the document id is a bound parameter. The column name is put into the SQL text,
            ' and the callers here pass only the fixed names "IDDEST" and "IDMITT".
            strSQL = "select " & cField & " FROM V_DOCUMENTI WHERE IDDOC = :pIDDOC"
            rs = CType(Connection.ExecuteQuery(strSQL, New Priradex.Data.clsParameters(":pIDDOC", IdDoc)), Priradex.Data.IRecordSet)

            ' The NULL check comes before the conversion because a NULL value cannot be cast to
            ' Long.
            If rs.EOF = False AndAlso rs.Fields(cField).IsNull = False Then
                GetValueFromDocMITT_DEST = CType(rs.Fields(cField).Value, Long)
            End If

            ' Close is skipped if an earlier line throws, since the Catch is empty and has no
            ' cleanup.
            rs.Close()

        Catch ex As Exception

        End Try

    End Function

    Private Sub btnImportArticoliMagazzino_Click(sender As Object, e As EventArgs) Handles btnImportArticoliMagazzino.Click

    End Sub

    ''' <summary>
    ''' Adds to the document every active article linked to its party, with the party's price that
    ''' is valid now. Only Scarico_Gestore, OrdineFornitore and PrenotazioneMerceInterna documents
    ''' take this path; the other types listed do nothing.
    ''' </summary>
    Private Sub btnImportArticoliMittente_Click(sender As Object, e As EventArgs) Handles btnImportArticoliMittente.Click

        If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.OrdineFornitore OrElse Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.PrenotazioneMerceInterna Then

            Dim pBar As New ClassiInterfaccia.frmProgressBar
            ' The initial maximum of 2 just gives the bar a range while the query runs. It is
            ' replaced by the real record count once the rows are known.
            pBar.MaxValue = 2
            pBar.Value = 0

            pBar.Show()
            Application.DoEvents()


            Try
                ' The query is written in Oracle dialect: NVL, SYSDATE and (+) outer joins.
                Dim strSQL As New StringBuilder
                Dim params As New Priradex.Data.clsParameters
                strSQL.Append("SELECT")
                strSQL.Append(" ART.IDARTICOLO,")
                strSQL.Append(" ART.IDUDM,")
                strSQL.Append(" ART.SCALA_UDM,")
                strSQL.Append(" NVL(COSTI.IDIVA, 0) AS IDIVA,")
                strSQL.Append(" NVL(COSTI.IDPREZZO, 0) AS IDPREZZO,")
                strSQL.Append(" NVL(COSTI.IMPORTO,0) AS IMPORTO")
                strSQL.Append(" FROM")
                strSQL.Append(" (")
                strSQL.Append(" SELECT ")
                strSQL.Append(" LISTA.IDARTICOLO,")
                strSQL.Append(" LISTA.IDUDM,")
                strSQL.Append(" LISTA.SCALA_UDM,")

                strSQL.Append(" LISTA.DESCR_ARTICOLO,")
                strSQL.Append(" LISTA.DESCR_CATEGORIA")
                strSQL.Append(" FROM")

                strSQL.Append(" (")
                strSQL.Append(" SELECT")
                strSQL.Append(" LISTA_ARTICOLI.IDARTICOLO,")
                strSQL.Append(" LISTA_ARTICOLI.IDUDM,")
                strSQL.Append(" LISTA_ARTICOLI.SCALA_UDM,")

                strSQL.Append(" LISTA_ARTICOLI.DESCR_ARTICOLO,")
                strSQL.Append(" LISTA_ARTICOLI.DESCR_CATEGORIA")
                strSQL.Append(" FROM")
                strSQL.Append(" (")
                strSQL.Append(" SELECT")
                strSQL.Append(" ARTICOLI.IDUDM,")
                strSQL.Append(" ARTICOLI.SCALA_UDM,")
                strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS DESCR_CATEGORIA,")
                strSQL.Append(" ARTICOLI.DESCR AS DESCR_ARTICOLO,")
                strSQL.Append(" ARTICOLI.IDARTICOLO")
                strSQL.Append(" FROM")

                ' The inner list keeps articles with IDSTATO 0 and IDTIPO_GIACENZA 1 that have a
                ' TIPO_MOVIMENTO 'E' link to a TIPO_CAUSALE row with CARICO 'A' and a
                ' TIPO_MOVIMENTO other than 'N'.
                strSQL.Append(" CATEGORIA_ARTICOLI, ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE")
                strSQL.Append(" WHERE")
                strSQL.Append(" ARTICOLI.IDSTATO = 0")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI.IDTIPO_GIACENZA = 1")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'")
                strSQL.Append(" AND")
                strSQL.Append(" TIPO_CAUSALE.TIPO_MOVIMENTO <> 'N'")
                strSQL.Append(" AND")
                strSQL.Append(" TIPO_CAUSALE.CARICO = 'A'")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")

                ' First branch: the articles of that list that appear in DECODE_ARTICOLI for the
                ' party.
                strSQL.Append(" ) LISTA_ARTICOLI, ")
                strSQL.Append(" DECODE_ARTICOLI")
                strSQL.Append(" WHERE")
                strSQL.Append(" DECODE_ARTICOLI.IDANAGRAFICA = :pIDANAGRAFICA")
                strSQL.Append(" AND")
                strSQL.Append(" LISTA_ARTICOLI.IDARTICOLO = DECODE_ARTICOLI.IDARTICOLO")

                ' Second branch: the same articles when they appear in LISTINI_ARTICOLI for the
                ' party with IDTIPO_LISTINO 1. UNION ALL keeps duplicates, and the GROUP BY below
                ' collapses them.
                strSQL.Append(" UNION ALL")

                strSQL.Append(" SELECT")
                strSQL.Append(" LISTA_ARTICOLI.IDARTICOLO,")
                strSQL.Append(" LISTA_ARTICOLI.IDUDM,")
                strSQL.Append(" LISTA_ARTICOLI.SCALA_UDM,")

                strSQL.Append(" LISTA_ARTICOLI.DESCR_ARTICOLO,")
                strSQL.Append(" LISTA_ARTICOLI.DESCR_CATEGORIA")
                strSQL.Append(" FROM")
                strSQL.Append(" (")
                strSQL.Append(" SELECT")
                strSQL.Append(" ARTICOLI.IDUDM,")
                strSQL.Append(" ARTICOLI.SCALA_UDM,")
                strSQL.Append(" CATEGORIA_ARTICOLI.DESCR AS DESCR_CATEGORIA,")
                strSQL.Append(" ARTICOLI.DESCR AS DESCR_ARTICOLO,")
                strSQL.Append(" ARTICOLI.IDARTICOLO")
                strSQL.Append(" FROM")

                strSQL.Append(" CATEGORIA_ARTICOLI, ARTICOLI, ARTICOLI_TIPO_CAUSALE, TIPO_CAUSALE")
                strSQL.Append(" WHERE")
                strSQL.Append(" ARTICOLI.IDSTATO = 0")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI.IDTIPO_GIACENZA = 1")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI_TIPO_CAUSALE.TIPO_MOVIMENTO = 'E'")
                strSQL.Append(" AND")
                strSQL.Append(" TIPO_CAUSALE.TIPO_MOVIMENTO <> 'N'")
                strSQL.Append(" AND")
                strSQL.Append(" TIPO_CAUSALE.CARICO = 'A'")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI.IDCATEGORIA = CATEGORIA_ARTICOLI.IDCATEGORIA")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI.IDARTICOLO = ARTICOLI_TIPO_CAUSALE.IDARTICOLO")
                strSQL.Append(" AND")
                strSQL.Append(" ARTICOLI_TIPO_CAUSALE.IDTIPO_CAUSALE = TIPO_CAUSALE.IDTIPO_CAUSALE")

                strSQL.Append(" ) LISTA_ARTICOLI, ")
                strSQL.Append(" LISTINI_ARTICOLI")
                strSQL.Append(" WHERE")
                strSQL.Append(" LISTINI_ARTICOLI.IDANAGRAFICA = :pIDANAGRAFICA")
                strSQL.Append(" AND")

                strSQL.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = 1")
                strSQL.Append(" AND")

                strSQL.Append(" LISTA_ARTICOLI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO")

                strSQL.Append(" ) LISTA")
                ' Grouping on every selected column returns each article once, even when both
                ' branches or several causal links found it. For example, an article found three
                ' times yields one ART row.
                strSQL.Append(" GROUP BY")
                strSQL.Append(" LISTA.IDARTICOLO,")

                strSQL.Append(" LISTA.IDUDM,")
                strSQL.Append(" LISTA.SCALA_UDM,")

                strSQL.Append(" LISTA.DESCR_ARTICOLO,")
                strSQL.Append(" LISTA.DESCR_CATEGORIA")
                strSQL.Append(" ORDER BY")
                strSQL.Append(" LISTA.DESCR_CATEGORIA,")
                strSQL.Append(" LISTA.DESCR_ARTICOLO")

                strSQL.Append(" ) ART,")

                ' COSTI lists the party's price rows whose LISTINO has IDSTATO 0 and whose period
                ' contains SYSDATE. An open end date (NULL FINE_IDPREZZO) counts as still valid.
                strSQL.Append(" (SELECT")
                strSQL.Append("  LISTINI_ARTICOLI.IDARTICOLO,")
                strSQL.Append("  LISTINO.IDPREZZO,")
                strSQL.Append("  LISTINO.IMPORTO,")
                strSQL.Append("  LISTINO.IDIVA")
                strSQL.Append("  FROM")
                strSQL.Append("  LISTINO, LISTINI_ARTICOLI")
                strSQL.Append("  WHERE")
                strSQL.Append("  LISTINI_ARTICOLI.IDANAGRAFICA = :pIDANAGRAFICA")
                strSQL.Append("  AND")
                strSQL.Append("  LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO")
                strSQL.Append("  AND")

                strSQL.Append("  LISTINO.IDSTATO = 0")

                strSQL.Append("  AND")
                strSQL.Append("  SYSDATE >= LISTINO.INIZIO_IDPREZZO")
                strSQL.Append("  AND")
                strSQL.Append("  (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)")
                strSQL.Append(" ) COSTI")

                strSQL.Append(" WHERE")
                ' The (+) makes this a left outer join: articles without a current price are kept,
                ' and the NVLs turn their VAT, price id and amount into 0. An article with two
                ' valid price rows comes back twice.
                strSQL.Append(" ART.IDARTICOLO = COSTI.IDARTICOLO(+) ")

                ' The one named parameter feeds all three :pIDANAGRAFICA uses. Its value is the
                ' Destinatario for Scarico_Gestore and the Mittente otherwise. If that party is
                ' Nothing, the exception is caught and reported in the message below.
                If Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Gestore Then
                    params.Add(":pIDANAGRAFICA", Documento.Destinatario.IdAnagrafica)
                Else
                    params.Add(":pIDANAGRAFICA", Documento.Mittente.IdAnagrafica)
                End If

                Dim rs As Priradex.Data.IRecordSet = CType(Connection.ExecuteQuery(strSQL.ToString, params), Priradex.Data.IRecordSet)

                ' Resets the bar's maximum to the actual row count, so each row advances it by
                ' exactly one step.
                pBar.MaxValue = rs.RecordCount

                Do While rs.EOF = False

                    pBar.Value += 1

                    ' Each row is inserted directly, with its unit of measure, scale, amount and
                    ' VAT id; the other arguments are passed as 0.
                    InsertArticoloDirect(CType(rs.Fields("idarticolo").Value, Long), 0,
                                   CType(rs.Fields("idudm").Value, Long), CType(rs.Fields("scala_udm").Value, Long), 0, 0, _
                                   CType(rs.Fields("importo").Value, Decimal), CType(rs.Fields("idiva").Value, Long), 0, 0)

                    rs.MoveNext()
                Loop
                rs.Close()
            Catch ex As Exception
                ' Any failure stops the loop and shows the exception text. Rows inserted before
                ' the failure stay in the document.
                ClassiInterfaccia.BoxMsgBox.Message("Importazione articoli non completata:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End Try
            ' Closing the progress bar after the Try means it goes away on both the success and
            ' the error path.
            pBar.Close()
            pBar.Dispose()

        ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_Cliente OrElse _
             Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Cliente_DaScarico OrElse _
             Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Scarico_RifornimentoDID Then

        ElseIf Documento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.Reso_Gestore Then

        End If
    End Sub
#End Region

    ''' <summary>
    ''' A change in the size of dgvDoc closes the cell editor, through CloseEdit, only when dgvDoc
    ''' is the grid being edited.
    ''' </summary>
    Private Sub dgvDoc_SizeChanged(sender As Object, e As EventArgs) Handles dgvDoc.SizeChanged

        ' Equals is compared on the edited grid itself, so an edit open on another grid is left
        ' untouched by this resize.
        If oCurrentGridEdit IsNot Nothing AndAlso oCurrentGridEdit.Equals(Me.dgvDoc) Then
            CloseEdit()
        End If

    End Sub

End Class
