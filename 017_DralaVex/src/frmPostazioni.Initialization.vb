' Builds the workstation setup form: it fills the lookup lists from the database, then resets
' every editing control to its default and loads the list of workstations. The constructor waits
' until clsSingletonLocalita has finished loading, then calls InitTastiere, InitPostazioni and
' InitControlProperties in that order. InitTastiere must run first because InitPostazioni selects
' items, such as the printer-check mode, that InitTastiere puts in the lists. Every query runs
' through the shared oConnection. A failed query leaves the affected list as far as it was filled,
' and the rest of the setup carries on.
Imports Priradex.Data

Imports System.Data.SqlClient
Imports ClassiInterfaccia
Imports ClassiGestionePosti
Imports ClassiArticolo.ClassiArticoli
Imports ClassiAnagrafica
Imports libPrintDocuments.PrintingClasses
Imports Printers.mdlPrintDef


Partial Public Class frmPostazioni
    Inherits ClassiInterfaccia.frmBase

#Region " TASTIERE "

    ''' <summary>
    ''' Needs a usable connection, because every Init step reads from it. The form holds the
    ''' connection in oConnection, and the later load steps read from it.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)
        MyBase.New()
        InitializeComponent()
        Me.oConnection = Connection
        ' Polls every 100 ms until the clsSingletonLocalita load reports it is done, blocking the
        ' calling thread. If loading never ends, the constructor never returns.
        If clsSingletonLocalita.LoadingFromDatabase() = True Then
          While clsSingletonLocalita.LoadingFromDatabase() = True
            System.Threading.Thread.Sleep(100)
          End While
        End If

        ' Order matters: InitPostazioni disables the controls again and selects defaults among the
        ' items InitTastiere has just added.
        Me.InitTastiere()
        Me.InitPostazioni()
        Me.InitControlProperties()

    End Sub
    ''' <summary>
    ''' Refills the tastiere, ubicazione, printer, printer-check and external-sales lists, sets
    ''' IsCinemaExist and calls InitModPag. Each query has its own Try, so one failing table does
    ''' not stop the others from loading.
    ''' </summary>
    Private Sub InitTastiere()
    Try
      Dim sSql As String
      Dim oRec As Priradex.Data.IRecordSet = Nothing
      ' Keeps the combo disabled while it is being rebuilt. It is enabled afterwards only if at
      ' least one row loaded. InitPostazioni disables it again until a workstation is edited.
      Me.cmbTastiere.Enabled = False
      Me.cmbTastiere.Items.Clear()
      Try
        sSql = "select * from tastiere order by descr"
        oRec = Me.oConnection.ExecuteQuery(sSql)
        While Not oRec.EOF
          ' Each row becomes an item holding idtastiera as a Long and descr as its text. The items
          ' appear in descr order.
          Me.cmbTastiere.Items.Add(New ClassiArticolo.ClassiArticoli.clsSingleStandardItem(CType(oRec.Fields("idtastiera").Value, Long), _
                    oRec.Fields("descr").Value.ToString, Nothing))
          oRec.MoveNext()
        End While
        oRec.Close()
      Catch ex As Exception
      End Try
      Me.cmbTastiere.Enabled = (Me.cmbTastiere.Items.Count > 0)
      Try
        ' The query goes through an Oracle-style database link. IsCinemaExist is True only when
        ' the query succeeds and returns at least one row. An error or an empty result gives
        ' False.
        sSql = "select * from casse@dblink_cinema"
        oRec = Me.oConnection.ExecuteQuery(sSql)
        Me.IsCinemaExist = Not (oRec.EOF())
        oRec.Close()
      Catch ex As Exception
        Me.IsCinemaExist = False
      End Try
      Me.cmbUbicazione.Items.Clear()
      Try
        ' The query keeps rows that have posti = 1 or that sit at the top level (idparent = 0).
        ' DECODE maps idparent 0 to 0 and every other value to 1, so top-level rows come first and
        ' each group is sorted by nome. Each row builds a clsUbicazione from its id and the
        ' connection.
        sSql = "select * from ubicazione where posti = 1 or idparent = 0 order by decode(idparent,0,0,1), nome"
        oRec = Me.oConnection.ExecuteQuery(sSql)
        While Not oRec.EOF
          Me.cmbUbicazione.Items.Add(New ClassiGestionePosti.clsUbicazione(CType(oRec.Fields("idubicazione").Value, Long), Me.oConnection, Nothing))
          oRec.MoveNext()
        End While
        oRec.Close()
      Catch ex As Exception
      End Try

      ' Only the SCONTRINO, RICEVUTA and FATTURA combos are cleared here. The two ORDINI combos
      ' below are filled by appending.
      Me.cmbPrinterSCONTRINO.Items.Clear()
      Me.cmbPrinterRICEVUTA.Items.Clear()
      Me.cmbPrinterFATTURA.Items.Clear()

      Try
        sSql = "select * from stampanti order by nome"
        oRec = Me.oConnection.ExecuteQuery(sSql)
        While Not oRec.EOF
          ' Printers of tipo "FS" or "FR" are offered for receipts and for both order lists. Any
          ' other tipo goes only to the order lists. Every row, whatever its tipo, is also added
          ' to the invoice and RICEVUTA lists. Each combo gets its own clsPrinter instance built
          ' from the same idprint.
          If oRec.Fields("tipo").Value.ToString = "FS" OrElse oRec.Fields("tipo").Value.ToString = "FR" Then
            cmbPrinterSCONTRINO.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
            cmbPrinterORDINI.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
            cmbPrinterORDINI_RIEPILOGO.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
          Else
            cmbPrinterORDINI.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
            cmbPrinterORDINI_RIEPILOGO.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
          End If
          cmbPrinterFATTURA.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
          cmbPrinterRICEVUTA.Items.Add(New clsPrinter(CType(oRec.Fields("idprint").Value, Long), Me.oConnection))
          oRec.MoveNext()
        End While
        oRec.Close()
      Catch ex As Exception
      End Try
      ' The list holds three fixed modes. InitPostazioni selects constMOD_CHECK_STAMPANTE_SEMPRE
      ' by default, which only works once this item is in the list.
      Me.cmbControlliStampante.Items.Clear()
      Me.cmbControlliStampante.Items.Add(constMOD_CHECK_STAMPANTE_SEMPRE)
      Me.cmbControlliStampante.Items.Add(constMOD_CHECK_STAMPANTE_PRIMO)
      Me.cmbControlliStampante.Items.Add(constMOD_CHECK_STAMPANTE_MAI)
      Me.InitModPag()
      Me.cmbVenditeEsterne.Items.Clear()
      ' Each item pairs a stored code with the text shown to the user.
      Me.cmbVenditeEsterne.Items.Add(New ClassiInterfaccia.clsItemComboStandard("DISABILITATO", "Disabilitato"))
      Me.cmbVenditeEsterne.Items.Add(New ClassiInterfaccia.clsItemComboStandard("QUBICA", "Qubica"))
    Catch ex As Exception
    End Try
  End Sub
	''' <summary>
	''' Resets the payment-method choice to "all", disables the checklist and reloads it from
	''' mod_pag. Every method is added unchecked.
	''' </summary>
	Private Sub InitModPag()
		Dim sSql As String = ""
    With Me
      .radioMODPAG_ALL.Checked = True
      .radioMODPAG_CHECKED.Checked = False
      .radioMODPAG_AUTO.Checked = False
      .CheckedListBoxModPag.Enabled = False
      .CheckedListBoxModPag.Items.Clear()
      Try
        ' The sort key puts rows with tipo 'C' first. For example, a row with tipo 'C' and descr
        ' "Zeta" sorts as "0Zeta", ahead of a row with another tipo and descr "Alfa", which sorts
        ' as "1Alfa".
        sSql = "select * from mod_pag order by decode(tipo,'C','0','1')||descr"
        Dim oRec As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSql)
        Dim oArt As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
        Dim it As clsItemChecklist = Nothing
        While Not oRec.EOF
          oArt = New ClassiArticolo.ClassiArticoli.clsModPag(CType(oRec.Fields("idmod_pag").Value, Long), _
            oRec.Fields("descr").Value.ToString(), CType(oRec.Fields("tipo").Value, String))
          ' Each clsModPag is wrapped in a clsItemChecklist, so the checked list holds the payment
          ' object itself rather than just its text.
          it = New clsItemChecklist(oArt)
          .CheckedListBoxModPag.Items.Add(it, False)
          oRec.MoveNext()
        End While
        oRec.Close()
      Catch ex As Exception
      End Try
    End With
  End Sub
  ''' <summary>
  ''' Switches every editing control on or off together. InitPostazioni calls it with False before
  ''' any workstation is selected.
  ''' </summary>
  Private Sub AbilitaDisabilitaControlli(ByVal Enabled As Boolean)
    Me.txtDESCR.Enabled = Enabled
    Me.cmbTipoIdentificativo.Enabled = Enabled
    Me.ListViewFunzioni.Enabled = Enabled
    Me.cmbZona.Enabled = Enabled
    Me.txtIDSecurity.Enabled = Enabled
    Me.radioTIPO_CASSA.Enabled = Enabled
    Me.radioTIPO_FATTURA.Enabled = Enabled
    Me.radioTIPO_ORDINE.Enabled = Enabled
    Me.cmbTastiere.Enabled = Enabled
    Me.cmbUbicazione.Enabled = Enabled
    Me.chkTipDocFATTURA.Enabled = Enabled
    Me.chkTipDocFATTURA_Prefincato.Enabled = Enabled
    Me.chkTipDocFATTURA_Blackmark.Enabled = Enabled
    Me.chkTipDocFATTURA_Double.Enabled = Enabled
    Me.chkTipDocRICEVUTA.Enabled = Enabled
    Me.chkTipDocRICEVUTA_Prefincato.Enabled = Enabled
    Me.chkTipDocRICEVUTA_Blackmark.Enabled = Enabled
    Me.chkTipDocRICEVUTA_DOUBLE.Enabled = Enabled
    Me.chkTipDocSCONTRINO.Enabled = Enabled
    Me.chkComSempreAperta.Enabled = Enabled
    Me.chkCheckDataOraStampanteFiscale.Enabled = Enabled
    Me.chkSCONTRINO_ORDINI_CLIENTE.Enabled = Enabled
    Me.chkSCONTRINO_ORDINE_TAVOLO.Enabled = Enabled
    Me.chkGeneraCamande.Enabled = Enabled
    Me.chkTipDocORDINE.Enabled = Enabled
    Me.chkTipDocORDINE_RIEPILOGO.Enabled = Enabled
    Me.cmbPrinterSCONTRINO.Enabled = Enabled
    Me.cmbControlliStampante.Enabled = Enabled
    Me.cmbPrinterRICEVUTA.Enabled = Enabled
    Me.cmbPrinterFATTURA.Enabled = Enabled
    Me.cmbPrinterORDINI.Enabled = Enabled
    Me.cmbPrinterORDINI_RIEPILOGO.Enabled = Enabled
    Me.chkCassetto.Enabled = Enabled
    Me.chkControlloCarta.Enabled = Enabled
    Me.chkDisplay.Enabled = Enabled
    Me.chkFooterRicevuta.Enabled = Enabled
    Me.txtFooterRicevuta1.Enabled = Enabled
    Me.txtFooterRicevuta2.Enabled = Enabled
    Me.chkHideWindowsBar.Enabled = Enabled
    Me.chkTouchScroll.Enabled = Enabled
    Me.chkViewInWindowsBar.Enabled = Enabled
    Me.TrackBarOPACITY.Enabled = Enabled
    Me.chkPrintCASSA.Enabled = Enabled
    Me.chkPrintOPERATORE.Enabled = Enabled
    Me.numTolleranzaTouch.Enabled = Enabled
    Me.txtMsgDISPLAY.Enabled = Enabled
    Me.chkLOGIN.Enabled = Enabled
    Me.chkPasswordStorni.Enabled = Enabled
    Me.chkStornoSTESSA_POSTAZIONE.Enabled = Enabled
    Me.chkSTORNO_EMETTI_RESO_MERCE.Enabled = Enabled
    Me.chkSTORNO_EMETTI_BUONO.Enabled = Enabled
    Me.numGiorniSTORNO.Enabled = Enabled
    Me.txtEseguiAVVIO.Enabled = Enabled
    Me.txtEseguiUSCITA.Enabled = Enabled
    Me.chkStornoSTESSO_OPERATORE.Enabled = Enabled
    Me.chkStornoSTESSA_SESSIONE.Enabled = Enabled
    Me.chkStornoEMETTI_NOTA_DI_CREDITO.Enabled = Enabled
    Me.chkUnlockPausaStessoOperatore.Enabled = Enabled
    Me.numPAUSA_AUTOMATICA.Enabled = Enabled
    Me.chkPasswordUnlockService.Enabled = Enabled
    Me.cmbTipoAccesso.Enabled = Enabled
    Me.cmbBarCodeCassa.Enabled = Enabled
    Me.cmbBadgeReaderCassa.Enabled = Enabled
    Me.txtBadgeReaderCassa.Enabled = Enabled
    Me.cmbBilancia.Enabled = Enabled
    Me.txtBilancia.Enabled = Enabled
    Me.cmbCashDrawer.Enabled = Enabled
    Me.txtCashDrawer.Enabled = Enabled
    Me.chkCashDrawerOPEN_START.Enabled = Enabled
    Me.chkCashDrawerOPEN_EXIT.Enabled = Enabled
    Me.chkCashDrawerOPEN_CASH.Enabled = Enabled
    Me.chkCashDrawerBEFORE_PRINT.Enabled = Enabled
    Me.txtLoginParams.Enabled = Enabled
    Me.chkRichiediSemprePassword.Enabled = Enabled
    Me.chkSESSIONE.Enabled = Enabled
    Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Enabled = Enabled
    Me.chkPausaDopoEmissioneAutomatica.Enabled = Enabled
    Me.chkCassaJOLLY.Enabled = Enabled
    Me.chkCassaMANAGER_JOLLY.Enabled = Enabled
    Me.chkAUTOLOGON.Enabled = Enabled
    Me.chkSTATISTICHE_CASSA.Enabled = Enabled
    Me.chkRICERCA_CASSA.Enabled = Enabled
    Me.numPercSconto.Enabled = Enabled
    Me.chkScontoOperatore.Enabled = Enabled
    Me.chkNotaSconto.Enabled = Enabled
    Me.chkScontoSoloRighe.Enabled = Enabled
    Me.chkCouponModalitaSconto.Enabled = Enabled
    Me.chkIconizzaAvvioEvBox.Enabled = Enabled
    Me.cmbCassaCinema.Enabled = Enabled
    If Enabled Then
      Me.cmbTastiere.Enabled = True
      Me.cmbUbicazione.Enabled = True
      Me.chkTipDocSCONTRINO.Enabled = True
      Me.chkComSempreAperta.Enabled = True
      Me.chkCheckDataOraStampanteFiscale.Enabled = True
      Me.chkSCONTRINO_ORDINE_TAVOLO.Enabled = True
      Me.chkGeneraCamande.Enabled = True
      Me.chkTipDocORDINE.Enabled = True
      Me.chkTipDocORDINE_RIEPILOGO.Enabled = True
      ' When enabling, the prefincato, blackmark and double options follow their parent document
      ' checkbox. For example, with chkTipDocFATTURA unchecked, the three FATTURA sub-options stay
      ' disabled even though Enabled is True.
      Me.chkTipDocFATTURA_Prefincato.Enabled = Me.chkTipDocFATTURA.Checked
      Me.chkTipDocFATTURA_Blackmark.Enabled = Me.chkTipDocFATTURA.Checked
      Me.chkTipDocFATTURA_Double.Enabled = Me.chkTipDocFATTURA.Checked
      Me.chkTipDocRICEVUTA_Prefincato.Enabled = Me.chkTipDocRICEVUTA.Checked
      Me.chkTipDocRICEVUTA_Blackmark.Enabled = Me.chkTipDocRICEVUTA.Checked
      Me.chkTipDocRICEVUTA_DOUBLE.Enabled = Me.chkTipDocRICEVUTA.Checked
    End If
    Me.CheckedListBoxModPag.Enabled = Enabled
    Me.radioMODPAG_ALL.Enabled = Enabled
    Me.radioMODPAG_CHECKED.Enabled = Enabled
    Me.radioMODPAG_AUTO.Enabled = Enabled
    Me.txtMaxQta.Enabled = Enabled
    Me.txtMaxVal.Enabled = Enabled
    Me.chkLockOverQtaValore.Enabled = Enabled
    ' Scrolling of the properties panel follows the same flag, so the panel can only be scrolled
    ' while editing is on.
    Me.panelProperties.AutoScroll = Enabled

  End Sub
  ''' <summary>
  ''' Returns the form to its "no workstation selected" state and reloads cmbCASSE from postazioni.
  ''' A progress window is shown while this runs.
  ''' </summary>
  Private Sub InitPostazioni()
    Dim fr As New frmProgressBar
    fr.ApplyHourglassImage()
    fr.InfoText = "Inizializzazione..."
    fr.MaxValue = 1
    fr.Value = 1
    fr.Show()
    ' Lets the progress window paint before the blocking queries start.
    My.Application.DoEvents()

    ' Drops any workstation being edited. Together with the disabled controls, Delete and Undo,
    ' only New and the workstation list stay usable.
    Me.oPostazione = Nothing
    Me.AbilitaDisabilitaControlli(False)
    Me.btnDelete.Enabled = False
    Me.btnUndo.Enabled = False

    Me.txtDESCR.Text = ""
    Me.txtIDSecurity.Text = ""

    Me.cmbCASSE.Items.Clear()
    Me.cmbTastiere.SelectedItem = Nothing
    Me.chkCassetto.Checked = False
    Me.chkLOGIN.Checked = False
    Me.chkPasswordStorni.Checked = False
    Me.chkStornoSTESSA_POSTAZIONE.Checked = False
    Me.chkStornoSTESSO_OPERATORE.Checked = False
    Me.chkStornoSTESSA_SESSIONE.Checked = False
    Me.chkStornoEMETTI_NOTA_DI_CREDITO.Checked = False
    Me.chkSTORNO_EMETTI_RESO_MERCE.Checked = False
    Me.chkSTORNO_EMETTI_BUONO.Checked = False
    Me.numGiorniSTORNO.Value = 0D
    Me.txtEseguiAVVIO.Text = ""
    Me.txtEseguiUSCITA.Text = ""
    Me.chkUnlockPausaStessoOperatore.Checked = False
    Me.numPAUSA_AUTOMATICA.Value = 0D
    Me.chkPasswordUnlockService.Checked = False
    Me.cmbTipoAccesso.SelectedItem = Nothing
    Me.cmbBarCodeCassa.SelectedItem = Nothing
    Me.cmbBadgeReaderCassa.SelectedItem = Nothing
    Me.txtBadgeReaderCassa.Text = ""
    Me.cmbBilancia.SelectedItem = Nothing
    Me.txtBilancia.Text = ""
    Me.cmbCashDrawer.SelectedItem = Nothing
    Me.txtCashDrawer.Text = ""
    Me.chkCashDrawerOPEN_START.Checked = False
    Me.chkCashDrawerOPEN_EXIT.Checked = False
    Me.chkCashDrawerOPEN_CASH.Checked = False
    Me.chkCashDrawerBEFORE_PRINT.Checked = False
    Me.txtLoginParams.Text = ""
    Me.chkRichiediSemprePassword.Checked = False
    Me.chkSESSIONE.Checked = False
    Me.chkSCONTRINO_CHIUSURA_FISCALE_OBBLIGATORIA.Checked = False
    Me.chkPausaDopoEmissioneAutomatica.Checked = False
    Me.chkCassaJOLLY.Checked = False
    Me.chkCassaMANAGER_JOLLY.Checked = False
    Me.chkAUTOLOGON.Checked = False
    Me.chkSTATISTICHE_CASSA.Checked = False
    Me.chkRICERCA_CASSA.Checked = False
    Me.numPercSconto.Value = 0D
    Me.chkScontoOperatore.Checked = False
    Me.chkNotaSconto.Checked = False
    Me.chkScontoSoloRighe.Checked = False
    Me.chkCouponModalitaSconto.Checked = False

    Me.chkIconizzaAvvioEvBox.Checked = False
    Me.chkDisplay.Checked = False
    Me.chkFooterRicevuta.Checked = False
    Me.txtFooterRicevuta1.Text = ""
    Me.txtFooterRicevuta2.Text = ""

    Me.chkHideWindowsBar.Checked = False
    Me.chkTouchScroll.Checked = False
    Me.chkViewInWindowsBar.Checked = False
    ' Not every default is False or empty: opacity is reset to 100, paper checking to on, the
    ' workstation type to CASSA, every ListViewFunzioni item to checked, and the printer check to
    ' the SEMPRE mode.
    Me.TrackBarOPACITY.Value = 100

    Me.chkPrintCASSA.Checked = False
    Me.chkPrintOPERATORE.Checked = False
    Me.numTolleranzaTouch.Value = 0D

    ' The cinema cash-desk list is only emptied here. Nothing in this routine refills it.
    Me.cmbCassaCinema.Items.Clear()

    Me.txtMsgDISPLAY.Text = ""
    Me.cmbUbicazione.SelectedItem = Nothing
    Me.cmbPrinterFATTURA.SelectedItem = Nothing
    Me.cmbPrinterRICEVUTA.SelectedItem = Nothing
    Me.cmbPrinterSCONTRINO.SelectedItem = Nothing
    Me.cmbControlliStampante.SelectedItem = constMOD_CHECK_STAMPANTE_SEMPRE
    Me.cmbPrinterORDINI.SelectedItem = Nothing
    Me.cmbPrinterORDINI_RIEPILOGO.SelectedItem = Nothing
    Me.chkTipDocFATTURA.Checked = False
    Me.chkTipDocFATTURA_Prefincato.Checked = False
    Me.chkTipDocFATTURA_Blackmark.Checked = False
    Me.chkTipDocFATTURA_Double.Checked = False
    Me.chkTipDocRICEVUTA.Checked = False
    Me.chkTipDocRICEVUTA_Prefincato.Checked = False
    Me.chkTipDocRICEVUTA_Blackmark.Checked = False
    Me.chkTipDocRICEVUTA_DOUBLE.Checked = False
    Me.chkTipDocSCONTRINO.Checked = False
    Me.chkComSempreAperta.Checked = False
    Me.chkCheckDataOraStampanteFiscale.Checked = False
    Me.chkSCONTRINO_ORDINI_CLIENTE.Checked = False
    Me.chkSCONTRINO_ORDINE_TAVOLO.Checked = False
    Me.chkGeneraCamande.Checked = False
    Me.chkTipDocORDINE.Checked = False
    Me.chkTipDocORDINE_RIEPILOGO.Checked = False
    Me.radioTIPO_CASSA.Checked = True
    Me.radioTIPO_FATTURA.Checked = False
    Me.radioTIPO_ORDINE.Checked = False
    Me.chkControlloCarta.Checked = True
    Me.cmbTipoIdentificativo.SelectedItem = Nothing

    For Each val As ListViewItem In Me.ListViewFunzioni.Items()
      val.Checked = True
    Next

    Me.cmbZona.SelectedItem = Nothing
    Me.radioMODPAG_ALL.Checked = True
    Me.radioMODPAG_CHECKED.Checked = False
    Me.radioMODPAG_AUTO.Checked = False

    Try
      Dim sSql As String = "select * from postazioni order by descr"
      Dim oRec As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery(sSql)
      ' The progress bar counts one step per row. For example, if RecordCount is 5, MaxValue
      ' becomes 5 and Value goes from 0 up to 5 as each row is read.
      fr.MaxValue = Convert.ToInt64(oRec.RecordCount)
      fr.Value = 0
      While Not oRec.EOF
        fr.Value += 1
        ' Each row becomes a ClientPC built from the connection and idpostazione, listed in descr
        ' order.
        Me.cmbCASSE.Items.Add(New ClassiInterfaccia.ClientPC(Me.oConnection, CType(oRec.Fields("idpostazione").Value, Long)))
        oRec.MoveNext()
      End While
      oRec.Close()
      ' The selector is enabled only when at least one workstation exists. If the query fails, it
      ' keeps its previous enabled state with an empty list.
      Me.cmbCASSE.Enabled = (Me.cmbCASSE.Items.Count > 0)
    Catch ex As Exception
    End Try
    ' New stays available even when no workstation or no connection is present.
    Me.btnNew.Enabled = True
    Me.txtMaxQta.Value = 0D
    Me.txtMaxVal.Value = 0D
    Me.chkLockOverQtaValore.Checked = False
    ' The progress window is closed and disposed on every path, because the query errors are
    ' caught above. The final DoEvents lets the form repaint after the window goes away.
    fr.Close()
    fr.Dispose()
    My.Application.DoEvents()
  End Sub
#End Region

End Class
