' Sets which buttons of the function menu are enabled, using the available printers, workstation
' properties, general database properties and operator rights, and can then click the button that
' matches a preset operation. InitButtonsFromStampanti first disables everything and then resolves
' the fiscal printer through CheckFiscalPrinter. That call leaves oPrinter and lPrinterFiscale
' set, and the button rules then read them. Each button then combines printer availability with
' one or more boolean helpers. The property helper and the two query helpers swallow their own
' errors and return False.
Imports System.Data.OleDb

Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti.mdlGestionePosti
Imports ClassiInterfaccia
Imports ClassiAnagrafica.clsAnagrafica

Imports ClasseOperatore

Imports IConnection

Imports MelnoTia
Imports EvBox.mdlBox
Imports Priradex.Data
Imports libTicket.mdlTicket
Imports Printers


Imports EV.PrintDocuments
Imports libPrintDocuments

Namespace EvBox
Partial Public Class frmMenuFunzioni
  Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' AllEnabled bypasses the STATISTICHE_CASSA check and most per-button property checks, though
    ''' not all of them. Operatore may be Nothing, in which case operator rights never enable a
    ''' button.
    ''' </summary>
    Private Sub InitButtonsFromStampanti(ByVal AllEnabled As Boolean, ByVal Operatore As clsOperatoreBox)
    Dim lAbilitaBtns As Boolean = True

    ' Buttons not assigned below stay disabled. When lAbilitaBtns ends up False, nothing in the
    ' block re-enables them.
    DisableAllbuttons()

    ' The printer list maps the FISCALE key to a printer id. CheckFiscalPrinter is called only for
    ' its side effects on oPrinter and lPrinterFiscale, and its status result is ignored here.
    If oListaStampantiDisponibili.Contains("FISCALE") Then
      nIdPrinterScontrino = oListaStampantiDisponibili("FISCALE")
        CheckFiscalPrinter()
    End If

    If AllEnabled Then
      lAbilitaBtns = True
    Else
      ' Without AllEnabled, every button rule below depends on whatever GetProprieta returns for
      ' STATISTICHE_CASSA being exactly "ABILITATO".
      lAbilitaBtns = oClientPC.GetProprieta("STATISTICHE_CASSA", "ABILITATO") = "ABILITATO"
    End If

    ' The five fiscal buttons share one rule. They need lPrinterFiscale and a non-Nothing
    ' oPrinter, plus one of three grants: AllEnabled, the workstation property named by the
    ' button's Tag, or the operator passing FUNC_FISCAL_PRINTER. OrElse short-circuits, so the
    ' operator login is attempted only when the first two grants fail, and it may be attempted
    ' again for each button.
    If lAbilitaBtns Then
      ' e' possibile effettuare le funzioni di stampante fiscale solo se quest'ultima
      'lavora come stampante fiscale
      btnReparti.Enabled = lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso (AllEnabled OrElse _
                                                           CheckEnableDisableButtonsFromPropertyPostazione(btnReparti) OrElse _
                                                           (Not Operatore Is Nothing AndAlso _
                                                            Operatore.TryLoginByOperazione("FUNC_FISCAL_PRINTER")))
      btnCHIUSURA.Enabled = lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso (AllEnabled OrElse _
                                                           CheckEnableDisableButtonsFromPropertyPostazione(btnCHIUSURA) OrElse _
                                                          (Not Operatore Is Nothing AndAlso _
                                                            Operatore.TryLoginByOperazione("FUNC_FISCAL_PRINTER")))
      btnDataOra.Enabled = lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso (AllEnabled OrElse _
                                                           CheckEnableDisableButtonsFromPropertyPostazione(btnDataOra) OrElse _
                                                          (Not Operatore Is Nothing AndAlso _
                                                           Operatore.TryLoginByOperazione("FUNC_FISCAL_PRINTER")))
      btnRistampaChiusura.Enabled = lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso (AllEnabled OrElse _
                                                           CheckEnableDisableButtonsFromPropertyPostazione(btnRistampaChiusura) OrElse _
                                                           (Not Operatore Is Nothing AndAlso _
                                                            Operatore.TryLoginByOperazione("FUNC_FISCAL_PRINTER")))
      btnGiornale.Enabled = lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso (AllEnabled OrElse _
                                                           CheckEnableDisableButtonsFromPropertyPostazione(btnGiornale) OrElse _
                                                          (Not Operatore Is Nothing AndAlso _
                                                            Operatore.TryLoginByOperazione("FUNC_FISCAL_PRINTER")))
      Try
        ' The cash drawer object is rebuilt on every call. If construction fails it stays Nothing,
        ' and the rule below then treats it as absent.
        oCashDrawer = New ClassiArticolo.ClassiArticoli.clsCashDrawerControl(oClientPC, oConnection)
      Catch ex As Exception
        oCashDrawer = Nothing
      End Try

      ' AndAlso binds tighter than OrElse, so the first group reads: fiscal printer ready, or any
      ' of the four listed printers, or an enabled cash drawer. Example: with no fiscal printer
      ' and a RICEVUTE printer, AllEnabled False and the property disabled, an operator granted
      ' OPEN_CASHDRAWER still enables the button.
      btnOpenCashDrawer.Enabled = (lPrinterFiscale AndAlso Not oPrinter Is Nothing OrElse _
                                                (oListaStampantiDisponibili.Contains("RICEVUTE") OrElse _
                                                oListaStampantiDisponibili.Contains("FATTURE") OrElse _
                                                 oListaStampantiDisponibili.Contains("ORDINI") OrElse _
                                                                oListaStampantiDisponibili.Contains("RIEPILOGO") OrElse _
                                                               (Not oCashDrawer Is Nothing AndAlso oCashDrawer.Enabled _
                                        ))) AndAlso _
                                                           (AllEnabled _
                                                           OrElse CheckEnableDisableButtonsFromPropertyPostazione(btnOpenCashDrawer) _
                                                           OrElse (Not Operatore Is Nothing AndAlso _
                                                                Operatore.TryLoginByOperazione("OPEN_CASHDRAWER") _
                                                               ))
      ' Needs a RICEVUTE or FATTURE printer, with no operator fallback.
      btnFunzionRicevuteFatture.Enabled = (oListaStampantiDisponibili.Contains("RICEVUTE") OrElse oListaStampantiDisponibili.Contains("FATTURE")) AndAlso (AllEnabled OrElse CheckEnableDisableButtonsFromPropertyPostazione(btnFunzionRicevuteFatture))
      ' Same precedence as the cash drawer rule: either a ready fiscal printer, or an ORDINI or
      ' RIEPILOGO printer is enough.
      btnIncassoOperatore.Enabled = (lPrinterFiscale AndAlso Not oPrinter Is Nothing OrElse _
                                                      (oListaStampantiDisponibili.Contains("ORDINI") OrElse _
                                                       oListaStampantiDisponibili.Contains("RIEPILOGO"))) AndAlso (AllEnabled OrElse CheckEnableDisableButtonsFromPropertyPostazione(btnIncassoOperatore))
      btnPrezzi.Enabled = (lPrinterFiscale AndAlso Not oPrinter Is Nothing OrElse _
                                                      (oListaStampantiDisponibili.Contains("ORDINI") OrElse _
                                                        oListaStampantiDisponibili.Contains("RIEPILOGO"))) _
                                                        AndAlso (AllEnabled OrElse CheckEnableDisableButtonsFromPropertyPostazione(btnPrezzi))
      ' Stricter than its siblings. Unless AllEnabled is set, both this button's property and the
      ' cashier-collection button's property must be enabled.
      btnAltriReports.Enabled = (lPrinterFiscale AndAlso Not oPrinter Is Nothing OrElse _
                                                      (oListaStampantiDisponibili.Contains("ORDINI") OrElse _
                                                        oListaStampantiDisponibili.Contains("RIEPILOGO"))) _
                                                        AndAlso (AllEnabled OrElse (CheckEnableDisableButtonsFromPropertyPostazione(btnAltriReports) AndAlso CheckEnableDisableButtonsFromPropertyPostazione(btnIncassoOperatore)))
      btnAssegnaOrdineAOperatore.Enabled = False
      ' No AllEnabled bypass here: both a pending-orders row for this workstation and the button
      ' property are required.
      btnOrdiniDaFatturare.Enabled = CheckEnableOrdiniDaFatturare() AndAlso CheckEnableDisableButtonsFromPropertyPostazione(btnOrdiniDaFatturare)
      ' These fixed values are provisional. The delivered-orders button and the cards button are
      ' reassigned further down.
      btnOrdiniConsegnati.Enabled = True
      btnRitiro.Enabled = True
      btnPreferiti.Enabled = False
      btnCards.Enabled = False

      ' Replaces the True set above, and AllEnabled is ignored. GENERA_COMANDE_SCONTRINO must read
      ' "ABILITATO" and the button property must be enabled.
      btnOrdiniConsegnati.Enabled = (oClientPC.GetProprieta("GENERA_COMANDE_SCONTRINO", "DISABILITATO") = "ABILITATO") AndAlso CheckEnableDisableButtonsFromPropertyPostazione(btnOrdiniConsegnati)

      ' Both of these need an open session and a fiscal printer, and neither can be forced by
      ' AllEnabled.
      btnPrelievoBancomat.Enabled = Not oClientPC.Sessione Is Nothing AndAlso lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso CheckEnableDisableButtonsFromPropertyPostazione(btnPrelievoBancomat)
      btnDROP.Enabled = Not oClientPC.Sessione Is Nothing AndAlso lPrinterFiscale AndAlso Not oPrinter Is Nothing AndAlso CheckEnableDisableButtonsFromPropertyPostazione(btnDROP)
      ' Driven only by the general scratch-card settings, not by a workstation property.
      btnValoriBollati.Enabled = CheckEnableGrattaVinci()
      btnCards.Enabled = AllEnabled OrElse CheckEnableDisableButtonsFromPropertyPostazione(btnCards)
    End If

    ' With a preset operation, a button matches only if it is enabled and its Tag equals the
    ' operation. A disabled button is skipped, so an operation the rules above refused is not run.
    ' A control that is not a clsBoxButton fails the cast, and the inner Catch skips it.
    If Me.Operazione.Trim <> "" Then
            Dim btn As ClassiInterfaccia.clsBoxButton
            Dim item As Control
            btn = Nothing
            If btn Is Nothing Then
                Try
                    For Each item In Me.grpFISCALI.Controls
                        Try
                            With CType(item, ClassiInterfaccia.clsBoxButton)
                                If .Enabled AndAlso .Tag IsNot Nothing AndAlso .Tag.ToString = Me.Operazione Then
                                    btn = CType(item, ClassiInterfaccia.clsBoxButton)
                                    Exit For
                                End If
                            End With
                        Catch eee As Exception


                        End Try

                    Next
                Catch eeee As Exception

                End Try

            End If
            ' Later groups are searched only while no button has been found.
            If btn Is Nothing Then
                Try
                    For Each item In Me.grpREPORTS.Controls
                        Try
                            With CType(item, ClassiInterfaccia.clsBoxButton)
                                If .Enabled AndAlso .Tag IsNot Nothing AndAlso .Tag.ToString = Me.Operazione Then
                                    btn = CType(item, ClassiInterfaccia.clsBoxButton)
                                    Exit For
                                End If
                            End With
                        Catch eee As Exception


                        End Try

                    Next
                Catch eeee As Exception

                End Try

            End If
            ' The groups are searched in a fixed order: FISCALI, REPORTS, RICEVUTE_FATTURE,
            ' FUNZIONI. If two groups hold the same Tag, the earlier group wins.
            If btn Is Nothing Then
                Try
                    For Each item In Me.grpRICEVUTE_FATTURE.Controls
                        Try
                            With CType(item, ClassiInterfaccia.clsBoxButton)
                                If .Enabled AndAlso .Tag IsNot Nothing AndAlso .Tag.ToString = Me.Operazione Then
                                    btn = CType(item, ClassiInterfaccia.clsBoxButton)
                                    Exit For
                                End If
                            End With
                        Catch eee As Exception


                        End Try

                    Next
                Catch eeee As Exception

                End Try

            End If
            If btn Is Nothing Then
                Try
                    For Each item In Me.grpFUNZIONI.Controls
                        Try
                            With CType(item, ClassiInterfaccia.clsBoxButton)
                                If .Enabled AndAlso .Tag IsNot Nothing AndAlso .Tag.ToString = Me.Operazione Then
                                    btn = CType(item, ClassiInterfaccia.clsBoxButton)
                                    Exit For
                                End If
                            End With
                        Catch eee As Exception


                        End Try

                    Next
                Catch eeee As Exception

                End Try

            End If
            ' The button found is clicked once; an error of its job is shown, not swallowed.
            If btn IsNot Nothing Then
                Try
                    DirectCast(btn, Button).PerformClick()
                Catch exClick As Exception
                    BoxMsgBox.Message(exClick.Message, MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
                End Try
            End If

        End If


    End Sub
    ''' <summary>
    ''' The button's Tag is used as the name of the workstation property. The result is True only
    ''' when that property reads "ABILITATO". A Nothing oClientPC gives False, and so does a Nothing
    ''' Tag, whose ToString error the Catch absorbs.
    ''' </summary>
    Private Function CheckEnableDisableButtonsFromPropertyPostazione(ByVal oButton As clsBoxButton) As Boolean
        Dim lReturnValue As Boolean = False
    Try
      If Not oClientPC Is Nothing Then
        lReturnValue = (oClientPC.GetProprieta(oButton.Tag.ToString(), "ABILITATO") = "ABILITATO")
      End If
            Catch ex As Exception
      lReturnValue = False
    End Try
    Return lReturnValue
  End Function

  Private Function CheckEnableOrdiniDaFatturare() As Boolean
    Dim lReturnValue As Boolean = False
    Try
      ' The workstation id is concatenated into the SQL as a number. Any row in
      ' STAMPA_ORDINI_ALTRE_POSTAZIONI for it makes the result True, and any query error leaves it
      ' False.
      Dim sSQL As String = "SELECT * FROM STAMPA_ORDINI_ALTRE_POSTAZIONI where IDPOSTAZIONE = " + oClientPC.ClientID.ToString
      Dim oRs As IRecordSet = oConnection.ExecuteQuery(sSQL)
      lReturnValue = Not oRs.EOF
    Catch ex As Exception

    End Try
    Return lReturnValue
  End Function

  ''' <summary>
  ''' Two general properties must agree: GRATTA_VINCI must be "ABILITATO", and
  ''' GRATTA_VINCI_ID_ARTICOLO must hold a positive number naming an existing ARTICOLI row. Example:
  ''' the value "abc" fails IsNumeric and stays 0, giving False. The value "12" with no article 12
  ''' is reset to 0, also giving False.
  ''' </summary>
  Private Function CheckEnableGrattaVinci() As Boolean
    Dim lReturnValue As Boolean = False
    Try
      Dim nIdArticolo As Long = 0

      Dim sSQL As String = "select * from PROPRIETA_GENERALI where PROPRIETA = 'GRATTA_VINCI' and VALORE = 'ABILITATO'"
      Dim oRs As IRecordSet = oConnection.ExecuteQuery(sSQL)
            Dim lEnabled = Not oRs.EOF
            ' The first recordset is closed before oRs is reused for the next query.
            oRs.Close()

      If lEnabled Then
        sSQL = "select VALORE from PROPRIETA_GENERALI where PROPRIETA = 'GRATTA_VINCI_ID_ARTICOLO'"
        oRs = oConnection.ExecuteQuery(sSQL)
        If Not oRs.EOF Then
          If Not oRs.Fields("valore").IsNull Then
            If IsNumeric(oRs.Fields("valore").Value.ToString) Then
              nIdArticolo = CType(oRs.Fields("valore").Value.ToString, Long)
            End If
          End If
        End If
        oRs.Close()

        If nIdArticolo > 0 Then
          'verifichiamo se l'articolo esiste
          sSQL = "select IDARTICOLO from ARTICOLI where IDARTICOLO = " & nIdArticolo.ToString
          oRs = oConnection.ExecuteQuery(sSQL)
          If oRs.EOF Then
            nIdArticolo = 0
          End If
                    oRs.Close()
                End If
      End If

      lReturnValue = nIdArticolo > 0
    Catch ex As Exception
      lReturnValue = False
    End Try
    Return lReturnValue
  End Function

  ''' <summary>
  ''' Returns True only when the printer reports a good status after at most one close-and-reopen
  ''' retry. The retry status checks sit outside any Try, so an error raised there reaches the
  ''' caller. That caller is InitButtonsFromStampanti, which ignores the result.
  ''' </summary>
  Private Function CheckFiscalPrinter() As Boolean
    Dim lPrinterOK As Boolean = False
        If oPrinter Is Nothing Then
            ' With an id of zero or less, nothing is created, lPrinterFiscale is left as it was,
            ' and the result is False.
            If nIdPrinterScontrino > 0 Then
                Dim OPrintDef As New Printers.mdlPrintDef.clsPrinter(nIdPrinterScontrino, oConnection)
                ' The flag is set before the printer is initialized and is never cleared on a
                ' failed status. The menu therefore enables fiscal buttons whenever oPrinter
                ' exists, even if this check returns False.
                lPrinterFiscale = True
                Call InitStampanteStandardFiscale(OPrintDef)
                ' oPrinter is tested again after the call, because InitStampanteStandardFiscale is
                ' where it may be created.
                If Not oPrinter Is Nothing Then
                    Try
                        oPrinter.Open()
                        lPrinterOK = oPrinter.CheckStatus(True)
                    Catch ex As Exception

                    End Try
                    If Not lPrinterOK Then
                        Try
                            oPrinter.CloseComPort()
                            oPrinter.Open()
                        Catch ex As Exception

                        End Try
                        lPrinterOK = oPrinter.CheckStatus(True)
                    End If
                Else
                    lPrinterOK = False
                End If
            Else
                lPrinterOK = False
            End If
        Else
            If Not oPrinter.IsOpen Then
                ' A closed printer with ComPort 0 is rebuilt from its stored definition before
                ' opening. A non-zero port is reopened as it is.
                If oPrinter.ComPort = 0 Then
                    Dim OPrintDef As New Printers.mdlPrintDef.clsPrinter(nIdPrinterScontrino, oConnection)
                    lPrinterFiscale = True
                    Call InitStampanteStandardFiscale(OPrintDef)
                End If
                Try
                    oPrinter.Open()
                    lPrinterOK = oPrinter.CheckStatus(True)
                Catch ex As Exception

                End Try
            Else
                ' An already open printer is only queried, not reopened.
                lPrinterOK = oPrinter.CheckStatus(True)
            End If
            ' One retry only: close the COM port, reopen it, and take the second status as final.
            If Not lPrinterOK Then
                Try
                    oPrinter.CloseComPort()
                    oPrinter.Open()
                Catch ex As Exception

                End Try
                lPrinterOK = oPrinter.CheckStatus(True)
            End If
        End If
        Return lPrinterOK
    End Function
End Class
End Namespace
