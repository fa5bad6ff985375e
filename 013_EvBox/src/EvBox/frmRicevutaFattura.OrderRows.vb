' Loads one or more orders into the billing form and turns them into on-screen rows ready for a
' receipt or invoice. For each order id the document is read, its occupied tables are fetched from
' the occupazione table and shown as buttons, and its billable rows are queued. The queue is then
' merged into aggregated rows, each shown as a usrRigaOrdineDaFatturare control in pnlItemVendite.
' The totals are always recomputed from the controls currently in pnlItemVendite and
' pnlItemRicevuta, so InitSaldoTotale must run before RefreshTotali, and RefreshTotali must run
' again after any change to the receipt discount fields.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports ClassiDB
Imports ClassiMovimenti
Imports ClassiPrinterPOS
Imports ClassiBase
Imports ClassiGestionePosti
Imports ClassiAnagrafica
Imports Priradex.Data

Imports MelnoTia.SharedCollections

Namespace EvBox
Partial Public Class frmRicevutaFattura
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Loads every order in NumeriOrdini, builds one button per table, queues the billable rows and
    ''' fills the sales panel. Any exception is shown to the user and loading stops part way, but the panel
    ''' is re-enabled and the wait form closed anyway.
    ''' </summary>
    Private Sub InitRigheOrdiniInternal()

        ' The refresh, the disabled panel and DoEvents let pending paint messages be handled, so
        ' the form shows its locked state before the blocking load starts.
        Me.Refresh()

        Me.pnlAnagrafica.Enabled = False

        My.Application.DoEvents()

        Dim frmWait As New ClassiInterfaccia.frmProgressBar
        ' The progress bar is reused three times: once per order here, once per order again when
        ' rows are queued, and once per aggregated row.
        frmWait.MaxValue = Me.NumeriOrdini.Count
        frmWait.Value = 0

        frmWait.Show()

        frmWait.ApplyHourglassImage()

        ' The cover count is rebuilt from scratch by adding the quantity of every table found
        ' across all orders.
        nNumeroCoperti = 0

        Try

            If Me.NumeriOrdini.Count > 1 Then
                frmWait.InfoText = "Caricamento Ordini"
            Else
                frmWait.InfoText = "Caricamento Ordine"
            End If


            Dim oDocumento As clsDocumentoOrdine = Nothing

            ' The table panel starts at its vertical padding, and each table button then adds its
            ' own height.
            Me.pnlItemTavoli.Height = Me.pnlItemTavoli.Padding.Vertical


            Dim btnItemTavolo As New ClassiInterfaccia.clsBoxButton

            For Each nIdOrdine As Long In Me.NumeriOrdini
                frmWait.Value += 1

                oDocumento = New clsDocumentoOrdine(nIdOrdine, Me.Connection)

                ' This refills oDocumento.UbicazioniInVendita from the database before the loop
                ' below reads it.
                LoadUbicazioniInvendita(oDocumento)

                For Each oUbicazione As clsUbicazioneInVendita In oDocumento.UbicazioniInVendita
                    If Me.pnlItemTavoli.Visible = False Then
                        Me.pnlItemTavoli.Visible = True
                    End If

                    btnItemTavolo = New ClassiInterfaccia.clsBoxButton
                    btnItemTavolo.Size = New System.Drawing.Size(100, 40)

                    btnItemTavolo.Text = oUbicazione.Ubicazione.Nome

                    btnItemTavolo.TextAlign = ContentAlignment.MiddleCenter
                    btnItemTavolo.Dock = DockStyle.Bottom
                    btnItemTavolo.Font = New System.Drawing.Font(btnItemTavolo.Font.FontFamily, btnItemTavolo.Font.Size, FontStyle.Bold)
                    btnItemTavolo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFull
                    ' The UBICAZIONE_ prefix plus row id marks table buttons apart from the single
                    ' UBICAZIONE_ALL toggle, which CaptureTavoliAllClick depends on.
                    btnItemTavolo.Tag = "UBICAZIONE_" & oUbicazione.IdRiga.ToString

                    Me.pnlItemTavoli.Controls.Add(btnItemTavolo)
                    btnItemTavolo.Visible = True
                    Me.pnlItemTavoli.Height += btnItemTavolo.Height
                    ' With bottom docking, z-order decides the stacking order, so each new button
                    ' is brought to the front to take its place in the docked stack.
                    btnItemTavolo.BringToFront()
                    nNumeroCoperti += oUbicazione.Qta
                Next

                ' Orders are keyed by their id as text, so a repeated id in NumeriOrdini makes
                ' Collection.Add throw and ends loading in the Catch block.
                Me.Ordini.Add(oDocumento, nIdOrdine.ToString)
            Next


            ' When there are more than two table buttons, all of them are hidden and one toggle is
            ' added. For example, three tables collapse to a panel of 40 plus the padding. With
            ' one or two tables the buttons stay visible and no toggle is created.
            If Me.pnlItemTavoli.Controls.Count > 2 Then
                For Each oCTRL As Control In Me.pnlItemTavoli.Controls
                    If Not (oCTRL.Tag = "UBICAZIONE_ALL") Then
                        oCTRL.Visible = False
                    End If
                Next

                btnItemTavolo = New ClassiInterfaccia.clsBoxButton
                btnItemTavolo.Size = New System.Drawing.Size(100, 40)

                btnItemTavolo.Text = "Vedi Tavoli..."


                btnItemTavolo.TextAlign = ContentAlignment.MiddleCenter
                btnItemTavolo.Dock = DockStyle.Bottom
                btnItemTavolo.Font = New System.Drawing.Font(btnItemTavolo.Font.FontFamily, btnItemTavolo.Font.Size, FontStyle.Bold)
                btnItemTavolo.BorderStyle = ClassiInterfaccia.clsBoxButton.DefBorderStyle.BorderFull
                btnItemTavolo.Tag = "UBICAZIONE_ALL"

                Me.pnlItemTavoli.Controls.Add(btnItemTavolo)
                btnItemTavolo.Visible = True
                btnItemTavolo.BringToFront()

                Me.pnlItemTavoli.Height = btnItemTavolo.Height + Me.pnlItemTavoli.Padding.Vertical

                AddHandler btnItemTavolo.Click, AddressOf CaptureTavoliAllClick
            End If

            ' This adds one extra pixel whenever the panel has any height, including a height made
            ' up of padding alone.
            If Me.pnlItemTavoli.Height > 0 Then
                Me.pnlItemTavoli.Height += 1
            End If


            If Me.Ordini.Count > 0 Then

                Dim nPercSconto As Decimal = 0
                Dim nValSconto As Decimal = 0

                Dim oRigheOrdineCreator As New clsRigheOrdineCreator

                ' oDocumento still points to the last order loaded, so the cover article id is
                ' taken from that order only.
                Me.nIdArticoloCopertoBackup = 0
                If Not oDocumento Is Nothing AndAlso Not oDocumento.ArticoloCoperto Is Nothing Then
                    Me.nIdArticoloCopertoBackup = oDocumento.ArticoloCoperto.IdArticolo
                End If


                frmWait.MaxValue = Me.NumeriOrdini.Count
                frmWait.Value = 0

                For Each oDoc As clsDocumentoOrdine In Me.Ordini
                    ' These values are overwritten for each order and are used only when exactly
                    ' one order was loaded.
                    nPercSconto = oDoc.Documento.PercSconto
                    nValSconto = oDoc.Documento.ValSconto

                    For Each oRigaDocumento As clsRigaDocumento In oDoc.Documento.Righe
                        ' Only rows that are delivered, being invoiced or not yet invoiced are
                        ' queued. Rows in any other state are left out of the billing list.
                        If oRigaDocumento.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.Consegnato OrElse oRigaDocumento.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.InFatturazione OrElse oRigaDocumento.StatoAvanzamento.IdStato = clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine.NonFatturato Then

                            ' NellANTEPRIMA DOCUMENTO, PER IL DETTAGLIO DELLE RIGHE DI COPERTO, MI SERVONO QUESTE RIGHE.
                            If Not oRigaDocumento.Articolo Is Nothing AndAlso oRigaDocumento.Articolo.IdArticolo = nIdArticoloCopertoBackup Then
                                oRigheCopertiBackup.Add(oRigaDocumento)
                            End If

                            oRigheOrdineCreator.AddQueueRigaOrdineDaFatturare(oRigaDocumento)
                        End If
                    Next
                    frmWait.Value += 1
                Next

                ' The queued rows are merged into aggregated rows. The cover article id is passed
                ' so that cover rows can be treated apart.
                Dim oRigheDaFatturareAccorpate As Collection = oRigheOrdineCreator.CreateListRigheOrdini(Me.nIdArticoloCopertoBackup)

                frmWait.MaxValue = oRigheDaFatturareAccorpate.Count
                frmWait.Value = 0

                ' Layout is suspended while the rows are added so the panels lay out once at the
                ' end instead of once per control.
                Me.pnlItemVendite.SuspendLayout()
                Me.pnlItemVenditeMAIN.SuspendLayout()
                For Each oRiga As clsRigaDaFatturareAccorpata In oRigheDaFatturareAccorpate
                    Dim oUsrRigaOrdine As New usrRigaOrdineDaFatturare(Me.Connection, oRiga)

                    oUsrRigaOrdine.Visible = True
                    oUsrRigaOrdine.Dock = DockStyle.Top

                    Me.pnlItemVendite.Controls.Add(oUsrRigaOrdine)
                    oUsrRigaOrdine.BringToFront()

                    ' Each row control is wired to the form's handlers so that later actions on
                    ' the row reach this form.
                    Me.AddHandlerUsrRigaOrdineDaFatturare(oUsrRigaOrdine)

                    frmWait.Value += 1
                Next
                Me.pnlItemVendite.ResumeLayout()
                Me.pnlItemVenditeMAIN.ResumeLayout()

                ' nSaldoIniziale must be set before RefreshTotali, because the balance label is
                ' shown as nSaldoIniziale minus nTotaleElaborato.
                Me.InitSaldoTotale()

                Me.RefreshTotali()

                Me.AggiungiTutto()

                ' With exactly one order, that order's percentage and value discounts become the
                ' receipt discounts, and the totals are recomputed so the discount shows. With
                ' several orders the receipt discount fields are left as they are.
                If Me.Ordini.Count = 1 Then
                    Me.nPercScontoRicevuta = nPercSconto
                    Me.nScontoRicevuta = nValSconto

                    Me.RefreshTotali()
                End If
            End If
        Catch ex As Exception
            ' Errors are only shown to the user, so execution goes on below and the panel is
            ' re-enabled and the wait form released in every case.
            BoxMsgBox.TopMostMessage(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try


        Me.pnlAnagrafica.Enabled = True


        frmWait.Close()
        frmWait.Dispose()
        frmWait = Nothing
    End Sub

    Private Sub CaptureRigaDocumentoAddedInLoadDocumento()

    End Sub

    ''' <summary>
    ''' The first table button that is not the toggle decides the new state, which is the opposite
    ''' of its current visibility. If there are no such buttons, bShowAll stays False. The panel
    ''' height is then rebuilt from the padding plus every visible control. For example, three
    ''' hidden tables become visible, the toggle reads "Nascondi Tavoli...", and the height becomes
    ''' the padding plus four times 40.
    ''' </summary>
    Private Sub CaptureTavoliAllClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim bShowAll As Boolean = False

        For Each oCTRL As Control In Me.pnlItemTavoli.Controls
            If Not (oCTRL.Tag = "UBICAZIONE_ALL") Then
                bShowAll = Not (oCTRL.Visible)
                Exit For
            End If
        Next

        Me.pnlItemTavoli.Height = Me.pnlItemTavoli.Padding.Vertical

        For Each oCTRL As Control In Me.pnlItemTavoli.Controls
            If Not (oCTRL.Tag = "UBICAZIONE_ALL") Then
                oCTRL.Visible = bShowAll

            Else
                If bShowAll Then
                    oCTRL.Text = "Nascondi Tavoli..."
                Else
                    oCTRL.Text = "Vedi Tavoli..."
                End If
            End If

            If oCTRL.Visible Then
                Me.pnlItemTavoli.Height += oCTRL.Height
                oCTRL.BringToFront()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Nothing is loaded for a missing document or an id of zero or less. Otherwise the list is
    ''' cleared and refilled with one entry per occupazione row whose idprenota equals the document
    ''' id. On an error the message is shown and the rows added so far are kept.
    ''' </summary>
    Private Sub LoadUbicazioniInvendita(ByVal oDocumento As clsDocumentoOrdine)
        If Not oDocumento Is Nothing AndAlso oDocumento.Documento.IdDoc > 0 Then
            oDocumento.UbicazioniInVendita.Clear()
            Try
                Dim sSQL As String = "Select * from occupazione where idprenota = " & oDocumento.Documento.IdDoc.ToString()

                Dim rsData As IRecordSet = Me.Connection.ExecuteQuery(sSQL)
                While Not rsData.EOF
                    oDocumento.UbicazioniInVendita.Add(New ClassiGestionePosti.clsUbicazioneInVendita(CType(rsData.Fields("idriga").Value, Long), Me.Connection))
                    rsData.MoveNext()
                End While
                rsData.Close()
            Catch ex As Exception
                BoxMsgBox.TopMostMessage(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' The opening balance is the sum of Importo over every row in both the sales panel and the
    ''' receipt panel, and the processed total is reset to zero. Both panels must contain only
    ''' usrRigaOrdineDaFatturare controls, because the loop variable is typed as that control.
    ''' </summary>
    Private Sub InitSaldoTotale()
        Dim oRigaVendita As usrRigaOrdineDaFatturare = Nothing
        Me.nSaldoIniziale = 0
        Me.nTotaleElaborato = 0
        For Each oRigaVendita In Me.pnlItemVendite.Controls
            Me.nSaldoIniziale += oRigaVendita.Importo
        Next


        For Each oRigaVendita In Me.pnlItemRicevuta.Controls
            Me.nSaldoIniziale += oRigaVendita.Importo
        Next

    End Sub

    ''' <summary>
    ''' nTotaleOrdine sums the rows still in the sales panel. For each receipt row, every original
    ''' row with a positive Importo is rebuilt in the default currency with list zero. The modified
    ''' price is used when it differs from the original, and the row's own value discount is copied.
    ''' These rebuilt rows give the undiscounted total, the row-level discounts and the amount to
    ''' pay.
    ''' </summary>
    Private Sub RefreshTotali()
        Dim oRigaVendita As usrRigaOrdineDaFatturare = Nothing

        Dim nTotaleOrdine As Decimal = 0
        Dim nTotaleDocOriginale As Decimal = 0
        Dim nTotaleScontiDoc As Decimal = 0
        Dim oValutaDefault As clsValuta = clsValuta.GetValutaDefault(Me.oConnection)
        Dim oListinoDefault As New clsTipoListino(0, Me.oConnection)
        Dim nValPunto As Decimal = 0

        Me.nTotaleDaSaldare = 0
        Me.nTotaleDocumento = 0

        For Each oRigaVendita In Me.pnlItemVendite.Controls
            nTotaleOrdine += oRigaVendita.Importo
        Next

        For Each oRigaVendita In Me.pnlItemRicevuta.Controls
            Dim oRigaOrdine As clsRigaDocumento = Nothing
            For Each oRigaOriginaleDaFatturare As clsRigaPrincipaleDaFatturare In oRigaVendita.RigaAccorpata.RigheDocumento

                If oRigaOriginaleDaFatturare.Importo > 0 Then
                    If oRigaOriginaleDaFatturare.PrezzoOriginale <> oRigaOriginaleDaFatturare.PrezzoModificato Then
                        oRigaOrdine = New clsRigaDocumento(oRigaOriginaleDaFatturare.Riga.Articolo, oValutaDefault, oListinoDefault, oRigaOriginaleDaFatturare.Riga.Qta, oRigaOriginaleDaFatturare.PrezzoModificato, Me.Connection, 0, True)
                    Else
                        oRigaOrdine = New clsRigaDocumento(oRigaOriginaleDaFatturare.Riga.Articolo, oValutaDefault, oListinoDefault, oRigaOriginaleDaFatturare.Riga.Qta, Me.Connection, 0)
                    End If
                    oRigaOrdine.ValSconto = oRigaOriginaleDaFatturare.Riga.ValSconto


                    nValPunto = clsRigaDocumento.CalcValRigaScontato(oRigaOrdine, 0, Nothing)

                    nTotaleDocOriginale += oRigaOrdine.Importo
                    nTotaleScontiDoc += oRigaOrdine.Importo - nValPunto


                    Me.nTotaleDaSaldare += nValPunto

                End If

            Next
        Next

        ' ANTEPRIMA DEL DOCUMENTO DI VENDITA DA EMETTERE!
        Me.nTotaleDocumento = nTotaleDocOriginale
        '-------------------------------------------------------------------------------------

        If Me.nPercScontoRicevuta > 0 Then
            Me.nTotaleDaSaldare = 0

            For Each oRigaVendita In Me.pnlItemRicevuta.Controls
                Dim oRigaOrdine As clsRigaDocumento = Nothing
                For Each oRigaOriginaleDaFatturare As clsRigaPrincipaleDaFatturare In oRigaVendita.RigaAccorpata.RigheDocumento

                    If oRigaOriginaleDaFatturare.Importo > 0 Then
                        If oRigaOriginaleDaFatturare.PrezzoOriginale <> oRigaOriginaleDaFatturare.PrezzoModificato Then
                            oRigaOrdine = New clsRigaDocumento(oRigaOriginaleDaFatturare.Riga.Articolo, oValutaDefault, oListinoDefault, oRigaOriginaleDaFatturare.Riga.Qta, oRigaOriginaleDaFatturare.PrezzoModificato, Me.Connection, 0, True)
                        Else
                            oRigaOrdine = New clsRigaDocumento(oRigaOriginaleDaFatturare.Riga.Articolo, oValutaDefault, oListinoDefault, oRigaOriginaleDaFatturare.Riga.Qta, Me.Connection, 0)
                        End If


                        nValPunto = clsRigaDocumento.CalcValRigaScontato(oRigaOrdine, Me.nPercScontoRicevuta, Nothing)

                        Me.nTotaleDaSaldare += nValPunto

                    End If

                Next
            Next

            Me.lblRICEVUTA.Text = Format(Me.nTotaleDaSaldare, "#,##0.00") & " " & oValutaDefault.Simbolo

        Else
            ' Without a percentage discount, the flat receipt discount is subtracted from the
            ' total. For example, 30 to pay minus a flat discount of 5 shows 25.00 followed by the
            ' currency symbol.
            Me.nTotaleDaSaldare = Me.nTotaleDaSaldare - Me.nScontoRicevuta
            Me.lblRICEVUTA.Text = Format(Me.nTotaleDaSaldare, "#,##0.00") & " " & oValutaDefault.Simbolo
        End If





        ' This label uses a fixed euro sign, while the other labels use the symbol of the default
        ' currency.
        Me.lblORDINI.Text = Format(nTotaleOrdine, "#,##0.00") & " €"

        Me.lblSALDO.Text = Format(Me.nSaldoIniziale - Me.nTotaleElaborato, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo


        ' This shows only the row-level discounts from the first pass, not the receipt-level
        ' discount.
        Me.lblSCONTI.Text = Format(nTotaleScontiDoc, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo
        Me.lblPercScontoTot.Text = Format(Me.nPercScontoRicevuta, "##0.00") & " %"
        Me.lblScontoTotale.Text = Format(Me.nScontoRicevuta, "#,##0.00") & " " & clsValuta.GetValutaDefault(Me.oConnection).Simbolo

        ' The receipt actions need at least one row in the receipt panel. Save is always enabled,
        ' and Add needs rows still waiting in the sales panel.
        Me.btnEMETTI.Enabled = Me.pnlItemRicevuta.Controls.Count > 0
        Me.btnArchiviaRICEVUTA.Enabled = Me.pnlItemRicevuta.Controls.Count > 0
        Me.btnEliminaRICEVUTA.Enabled = Me.pnlItemRicevuta.Controls.Count > 0
        Me.btnRIMUOVI.Enabled = Me.pnlItemRicevuta.Controls.Count > 0

        Me.btnSave.Enabled = True

        Me.btnAGGIUNGI.Enabled = (Me.pnlItemVendite.Controls.Count > 0)


    End Sub

    ''' <summary>
    ''' Both discount buttons open the same discount selection.
    ''' </summary>
    Private Sub btnScontoDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScontoDocumento.Click
        Me.ApriSelezioneSconti()
    End Sub

    Private Sub btnScontoDocumentoTOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScontoDocumentoTOP.Click
        Me.ApriSelezioneSconti()
    End Sub

End Class
End Namespace
