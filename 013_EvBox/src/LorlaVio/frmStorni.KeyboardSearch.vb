' Lets the storno form be driven from the keyboard or a barcode reader: a form-level KeyPress
' handler gathers typed characters in lblSearchNumDoc and acts when Enter arrives. While
' pnlNumeroDoc is shown, the text becomes a document id, or a reference resolved by
' GetIdDocFromRiferimento, stored in nIdDocFilter before LoadGrid runs. Otherwise, once a receipt
' is loaded in nIdDocCorrente, the text is a barcode used to select the next unselected matching
' row among the receipt panels. btnSearchAltro sets the same document filter through external
' modules.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports Priradex.Data

Namespace EvBox
Partial Public Class frmStorni
    Inherits ClassiInterfaccia.frmBase

    'ricerca velocizzata con barcode
    Private Sub frmStorni_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Leaving Handled False lets every key still reach the focused control as well as this
        ' collector.
        e.Handled = False

        If Me.pnlNumeroDoc.Visible = True Then

            If e.KeyChar = vbCr OrElse e.KeyChar = vbLf OrElse e.KeyChar = vbCrLf Then
                Me.nIdDocFilter = 0
                pnlSearch.Enabled = True
                pnlGrid.Enabled = True
                Me.pnlNumeroDoc.Visible = False
                ' Only digits and spaces get past this check; letters or punctuation leave the
                ' filter at 0 silently, with no message.
                Dim oReg As New System.Text.RegularExpressions.Regex("^[0-9 ]+$")
                If oReg.IsMatch(Me.lblSearchNumDoc.Text) = True Then
                    Try
                        ' Long.Parse accepts leading and trailing spaces, so " 123 " gives 123,
                        ' but "12 345" or a value above Long.MaxValue throws and falls through to
                        ' the reference lookup.
                        nIdDocFilter = Long.Parse(Me.lblSearchNumDoc.Text)
                    Catch ex As Exception
                        'provo a interpretare il testo letto come un n riferimento documento 
                        nIdDocFilter = GetIdDocFromRiferimento(Me.lblSearchNumDoc.Text)
                        ' A 0 from the lookup means the text is neither an id nor a known
                        ' reference, and it is the only case reported to the user.
                        If nIdDocFilter = 0 Then
                            Dim no_doc_label As String = "Nessun documento trovato."
                            ClassiInterfaccia.BoxMsgBox.Message(no_doc_label, MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                        End If
                    End Try
                End If
                ' The buffer is emptied on every Enter, whatever the outcome, so the next entry
                ' starts clean.
                Me.lblSearchNumDoc.Text = ""
                If nIdDocFilter > 0 Then
                    LoadGrid()
                End If

            Else
                Me.lblSearchNumDoc.Text &= e.KeyChar
            End If
        Else
            'nIdDocCorrente contiene 0 se non ho caricato prodotti nello scontrino e quindi nn posso filtrare per documento
            If nIdDocCorrente > 0 Then
                ' Keys typed while no receipt is loaded (nIdDocCorrente 0) are dropped entirely,
                ' not even buffered.
                If e.KeyChar = vbCr OrElse e.KeyChar = vbLf OrElse e.KeyChar = vbCrLf Then

                    Try
                        ' The barcode is copied out and the buffer cleared before the query, so a
                        ' failing query still leaves an empty buffer.
                        Dim lBarCode As String = Me.lblSearchNumDoc.Text
                        Me.lblSearchNumDoc.Text = ""

                        Dim sSql As String = ""
                        ' Selects the rows of the current document whose article has the scanned
                        ' barcode, ordered by IDVEND so that repeated scans pick matching lines in
                        ' ascending order.
                        sSql = "SELECT"
                        sSql &= " VENDITE.IDVEND,"
                        sSql &= " VENDITE.IDARTICOLO,"
                        sSql &= " V_RICERCA_ARTICOLI.BAR_CODE"
                        sSql &= " FROM"
                        sSql &= " VENDITE, V_RICERCA_ARTICOLI"
                        sSql &= " WHERE"
                        sSql &= " VENDITE.IDDOC = :pIDDOC"
                        sSql &= " AND"
                        sSql &= " VENDITE.IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO"
                        sSql &= " AND"
                        sSql &= " V_RICERCA_ARTICOLI.BAR_CODE = :pBAR_CODE"
                        sSql &= " ORDER BY VENDITE.IDVEND"

                        Dim oParameters As New clsParameters()
                        oParameters.Add(":pIDDOC", Me.nIdDocCorrente)
                        oParameters.Add(":pBAR_CODE", lBarCode)

                        Dim oRs As IRecordSet = Connection.ExecuteQuery(sSql, oParameters)
                        Dim lFound As Boolean = False
                        ' The row count is kept so that, after the loop, a barcode whose matching
                        ' rows are all taken can be told apart from one that matched nothing.
                        Dim iMaxRecords As Decimal = oRs.RecordCount
                        Dim lCurrIdvend As Long


                        'molte volte il record da selezionare è già evidenziato poichè unico ed è maggiore di 0
                        While (oRs.EOF = False And lFound = False)
                            lCurrIdvend = CLng(oRs.Fields("idvend").Value)
                            If Me.oListIdVendSelected.ContainsKey(lCurrIdvend) = False Then
                                For Each oCurrPanel As Panel In Me.pnlScontrinoInside.Controls
                                    'stando attenti a quelli già selezionati
                                    If oCurrPanel.Tag = lCurrIdvend Then
                                        lFound = True
                                        ' SelectItemRiga works on nIdVendSelected, so it must be
                                        ' set first.
                                        Me.nIdVendSelected = lCurrIdvend
                                        SelectItemRiga()
                                        'esco appena trovata una riga all'interno dello stesso documento che non sia già selezionata
                                        Exit For
                                    End If
                                Next
                            End If
                            oRs.MoveNext()
                        End While

                        oRs.Close()

                        If lFound = False Then
                            If iMaxRecords > 0 Then
                                ClassiInterfaccia.BoxMsgBox.Message("Nessun altro articolo nel documento con codice " & vbNewLine & lBarCode, MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Nessun articolo nel documento con codice " & vbNewLine & lBarCode, MsgBoxStyle.Information, System.Drawing.ContentAlignment.MiddleCenter)
                            End If
                        End If


                    Catch ex As Exception

                    End Try

                Else
                    Me.lblSearchNumDoc.Text &= e.KeyChar
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resolves a reference only through oTaxFreeProvider; with no provider, or when its check
    ''' throws, the result is 0, which the caller reads as not found.
    ''' </summary>
    Private Function GetIdDocFromRiferimento(ByVal cRif As String) As Long

        Dim oRet As Long = 0

        If oRet = 0 AndAlso oTaxFreeProvider IsNot Nothing Then
            Try
                oRet = oTaxFreeProvider.CheckRifDocumentoIsTaxFree(cRif)
            Catch ex As Exception

            End Try
        End If

        Return oRet

    End Function

    ''' <summary>
    ''' Focus leaving the search label, or landing on either storno button, is passed to
    ''' SetFocusOnKey, so all three cases take the same focus step.
    ''' </summary>
    Private Sub lblSearchNumDoc_LostFocus(sender As System.Object, e As System.EventArgs) Handles lblSearchNumDoc.LostFocus
        SetFocusOnKey()
    End Sub

    Private Sub btnStorno_GotFocus(sender As System.Object, e As System.EventArgs) Handles btnStorno.GotFocus
        SetFocusOnKey()
    End Sub

    Private Sub btnStornoVendita_GotFocus(sender As System.Object, e As System.EventArgs) Handles btnStornoVendita.GotFocus
        SetFocusOnKey()
    End Sub

    ''' <summary>
    ''' Asks each module registered for RICERCA_DOCUMENTO_PER_STORNO, in collector order, to run a
    ''' document search. The first non-Nothing result that converts to Long sets the filter and ends
    ''' the loop, even when it is 0 and no grid is loaded.
    ''' </summary>
    Private Sub btnSearchAltro_Click(sender As System.Object, e As System.EventArgs) Handles btnSearchAltro.Click
        Try


            For Each oCurrModuleData As Object In clsFunzioniGenericheCollector.GetModulesPerAzione("RICERCA_DOCUMENTO_PER_STORNO")

                ' Entries are taken as DictionaryEntry whose Value is a
                ' clsFunzioneGenericaAssembly; a failed cast or Execute only skips that module.
                Dim x As DictionaryEntry = CType(oCurrModuleData, DictionaryEntry)

                Try


                    Dim oAzione As Object = Nothing

                    oAzione = DirectCast(x.Value, clsFunzioneGenericaAssembly).CreateInstance().Execute(Nothing, Me.Connection, "RICERCA_DOCUMENTO_PER_STORNO")

                    If oAzione IsNot Nothing Then

                        Try

                            Dim CurrentFilter As Long
                            ' If CLng fails, the inner Catch moves on to the next module and
                            ' nIdDocFilter keeps its previous value.
                            CurrentFilter = CLng(oAzione)
                            nIdDocFilter = CurrentFilter

                            If nIdDocFilter > 0 Then
                                LoadGrid()
                            End If

                            Exit For

                        Catch ex As Exception

                        End Try

                    End If


                Catch ex As Exception

                End Try


            Next

        Catch ex As Exception

        End Try
    End Sub


End Class
End Namespace
