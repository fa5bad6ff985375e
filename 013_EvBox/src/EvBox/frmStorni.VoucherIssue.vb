' Part of frmStorni that looks up payment modes, checks the fiscal printer and issues a voucher
' (buono) for a document. EmissioneBuono creates a coupon through clsCouponDocumento, then either
' keeps it in oBuonoProssimoScontrino, read through BuonoProssimoScontrino, or prints it as a
' non-fiscal document on oPrinterFiscale with a retry loop the user controls.
' EseguiControlloStampanteFiscale reopens the printer and re-checks its status until it reports
' ready or the user stops retrying, and returns True when no printer object is set. The two lookup
' functions return a clsModPag for the lowest mod_pag id of a given tipo, or Nothing.
#Region " Imports "

Imports System.Data.OleDb

Imports Microsoft.VisualBasic
Imports ClassiAnagrafica
Imports ClassiArticolo
Imports Borsellino
Imports HardwareInterfaces
Imports CheckGiornaleDiFondo

#End Region

Namespace EvBox

    Partial Public Class frmStorni
        Inherits ClassiInterfaccia.frmBase

#Region "Funzioni private"

        ''' <summary>
        ''' Returns Nothing when no mod_pag row has tipo 'C', because nvl turns the empty min into 0
        ''' and 0 fails the &gt; 0 test, or when the query or constructor throws, so callers must
        ''' handle Nothing. With ids 3 and 7 of that tipo, id 3 is loaded.
        ''' </summary>
        Private Function GetModPagContantiPerNotaDiCredito() As ClassiArticolo.ClassiArticoli.clsModPag
            Dim oRet As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
            Try
                Dim sSQL As String
                sSQL = "select nvl(min(idmod_pag),0) as idmod_pag from mod_pag where tipo = 'C'"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)
                If Not (oRs.EOF) Then
                    If oRs.Fields("idmod_pag").Value > 0 Then
                        oRet = New ClassiArticolo.ClassiArticoli.clsModPag(CLng(oRs.Fields("idmod_pag").Value), Connection, False)
                    End If
                End If
                oRs.Close()
            Catch ex As Exception
                oRet = Nothing
            End Try
            Return oRet
        End Function

        ''' <summary>
        ''' Same lookup as GetModPagContantiPerNotaDiCredito but for tipo 'X', with the same Nothing
        ''' results.
        ''' </summary>
        Private Function GetModPagCouponPerNotaDiCredito() As ClassiArticolo.ClassiArticoli.clsModPag
            Dim oRet As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
            Try
                Dim sSQL As String
                sSQL = "select nvl(min(idmod_pag),0) as idmod_pag from mod_pag where tipo = 'X'"
                Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)
                If Not (oRs.EOF) Then
                    If oRs.Fields("idmod_pag").Value > 0 Then
                        oRet = New ClassiArticolo.ClassiArticoli.clsModPag(CLng(oRs.Fields("idmod_pag").Value), Connection, False)
                    End If
                End If
                oRs.Close()
            Catch ex As Exception
                oRet = Nothing
            End Try
            Return oRet
        End Function

        ''' <summary>
        ''' Returns True when the printer is ready or no printer object exists. Returns False when
        ''' the status stays bad and the user answers No, or when an exception occurs, which also
        ''' shows a warning.
        ''' </summary>
        Private Function EseguiControlloStampanteFiscale() As Boolean
            Dim bRet As Boolean = False
            If Not (oPrinterFiscale Is Nothing) Then
                Try
                    ' An Open failure is swallowed here, so CheckStatus alone decides the outcome.
                    If Not (oPrinterFiscale.IsOpen()) Then
                        Try
                            oPrinterFiscale.Open()
                        Catch ex As Exception

                        End Try
                    End If
                    bRet = oPrinterFiscale.CheckStatus(True)
                    If Not (bRet) Then
                        Try
                            ' Second attempt: the COM port is closed before reopening to reset the
                            ' connection, and the status is then checked once more.
                            oPrinterFiscale.CloseComPort()
                            oPrinterFiscale.Open()
                        Catch ex As Exception

                        End Try

                        bRet = oPrinterFiscale.CheckStatus(True)

                        If Not (bRet) Then
                            Dim bProsegui As Boolean = True
                            ' Loops until CheckStatus succeeds or the user declines. Each Yes
                            ' re-checks the status without reopening the port.
                            While bProsegui
                                bProsegui = (ClassiInterfaccia.BoxMsgBox.TopMostMessage("Errore stampante." & vbCrLf & oPrinterFiscale.ErrorDescription & vbCrLf & vbCrLf & "Riprovare ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes)
                                If bProsegui Then
                                    'Eseguo un nuovo controllo ...
                                    '... l'utente ha provato a correggere il problema della stampante.
                                    bRet = oPrinterFiscale.CheckStatus(True)
                                    If bRet Then
                                        bProsegui = False
                                    End If
                                End If
                            End While
                        End If
                    End If
                Catch ex As Exception
                    bRet = False
                    ClassiInterfaccia.BoxMsgBox.TopMostMessage("Errore stampante. Impossibile procedere.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
                End Try
            Else
                'Se la stampante è disattivata allora posso stampare.
                bRet = True
            End If
            Return bRet
        End Function

        ''' <summary>
        ''' EmissioneBuono sets this when the user picks NO_PRINT, so the caller can apply the
        ''' voucher to the next receipt instead of printing it.
        ''' </summary>
        Public ReadOnly Property BuonoProssimoScontrino() As ClassiArticolo.ClassiArticoli.clsCouponDocumento
            Get
                Return oBuonoProssimoScontrino
            End Get
        End Property

        Public ReadOnly Property IdDocSospeso() As Long
            Get
                Return nIdDocSospeso
            End Get
        End Property

        ''' <summary>
        ''' CreateNewCoupon and InitCoupon run before the menu, so the user's choice never affects
        ''' their call. Returns True when the coupon is kept for the next receipt or is printed and
        ''' closed without errors. Returns False when printing failed and the user stopped retrying,
        ''' or when an exception occurred.
        ''' </summary>
        Private Function EmissioneBuono(ByVal IdDoc As Long, ByVal nValore As Decimal) As Boolean
            Try
                Dim oCpDoc As New ClassiArticolo.ClassiArticoli.clsCouponDocumento(Connection)
                oCpDoc.CreateNewCoupon(IdDoc, nValore)
                oCpDoc.InitCoupon()

                Dim oOptItems As New Collection
                oOptItems.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Stampare il buono", "PRINT"))
                oOptItems.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Utilizzare il buono per il prossimo scontrino", "NO_PRINT"))
                Dim sOpt As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Emissione del buono", "Il buono deve essere stampato" & vbCrLf & "oppure" & vbCrLf & "viene utilizzato come credito per il prossimo scontrino ?", oOptItems, True, New Font("Tahoma", 12, FontStyle.Bold))

                Dim bRet As Boolean = False

                ' Any result other than NO_PRINT, including a dismissed menu, falls through to
                ' printing.
                If sOpt = "NO_PRINT" Then
                    'il buono viene utilizzato nel prossimo scontrino, non viene stampato.
                    oBuonoProssimoScontrino = oCpDoc
                    bRet = True

                Else
                    ' Each pass reprints the whole voucher from OPEN to CLOSE. The loop repeats
                    ' only after a failed pass when the user does not answer No.
                    Do
                        Try
                            bRet = oPrinterFiscale.DocNonFiscaleOPEN(IdDoc)
                            If bRet Then
                                bRet = oPrinterFiscale.DocNonFiscaleINTESTAZIONE(IdDoc)
                                If Not (bRet) Then
                                    ClassiInterfaccia.BoxMsgBox.Message("Errore di comunicazione con la stampante fiscale." & vbCrLf & oPrinterFiscale.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                                End If
                            Else
                                ClassiInterfaccia.BoxMsgBox.Message("Impossibile comunicare con la stampante fiscale." & vbCrLf & oPrinterFiscale.ErrorDescription, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            End If

                            If bRet Then
                                '#########################################################
                                'stampo il buono
                                '#########################################################

                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.CONDENSED)

                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, "BUONO SPESA", Printers.IPrinterFiscale.TypeFont.CONDENSED)

                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.CONDENSED)
                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, "EURO".PadLeft(30), Printers.IPrinterFiscale.TypeFont.CONDENSED)
                                ' For an amount of length L, VALORE is padded to 31 - L
                                ' characters, then a space and the amount follow, so the line is
                                ' always 32 characters wide. For example, 12,50 (5 characters)
                                ' pads VALORE to 26.
                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, "VALORE".PadRight(30 - Format(nValore, "#,##0.00").Trim.Length + 1) & " " & Format(nValore, "#,##0.00").Trim, Printers.IPrinterFiscale.TypeFont.CONDENSED)
                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.CONDENSED)

                                ' Both comparisons test for an unset date, since Nothing converts
                                ' to the default DateTime. In that case only a blank line is
                                ' printed.
                                If (oCpDoc.Scadenza = Nothing) OrElse (oCpDoc.Scadenza = CDate(Nothing)) Then
                                    oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.SMALL)
                                Else
                                    ' The date is built by hand as dd-MM-yyyy, so the printed form
                                    ' does not depend on culture settings.
                                    oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, "Scadenza " & oCpDoc.Scadenza.Day.ToString("00") & "-" & oCpDoc.Scadenza.Month.ToString("00") & "-" & oCpDoc.Scadenza.Year.ToString("0000"), Printers.IPrinterFiscale.TypeFont.CONDENSED)
                                    oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.SMALL)
                                End If

                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.SMALL)
                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " Codice", Printers.IPrinterFiscale.TypeFont.SMALL)

                                ' The coupon id is left-padded with zeros to 10 digits, e.g. 42
                                ' becomes 0000000042.
                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " " & oCpDoc.IdCoupon.ToString.Trim.PadLeft(10, CChar("0")), Printers.IPrinterFiscale.TypeFont.CONDENSED)

                                oPrinterFiscale.DocNonFiscaleRIGA(IdDoc, 0, " ", Printers.IPrinterFiscale.TypeFont.SMALL)

                                ' The barcode payload is BRS plus the same 10-digit code printed
                                ' above, e.g. BRS0000000042.
                                oPrinterFiscale.RigaBarCode(IdDoc, 0, 4, "BRS" & oCpDoc.IdCoupon.ToString.Trim.PadLeft(10, CChar("0")), True)

                            End If
                            ' CLOSE runs even when OPEN or the header failed; the retry prompt is
                            ' shown when any of them failed.
                            bRet = oPrinterFiscale.DocNonFiscaleCLOSE(IdDoc) AndAlso bRet
                        Catch ex As Exception
                            ' An exception inside one print attempt is reported and counted as a
                            ' failed attempt, so the retry prompt still follows.
                            ClassiInterfaccia.BoxMsgBox.Message("Errore durante la stampa del buono." & vbCrLf & ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                            bRet = False
                        End Try

                    Loop While (Not (bRet)) AndAlso (ClassiInterfaccia.BoxMsgBox.Message("Si sono verificati errori durante la stampa del buono.Se il buono non è uscito correttamente riprovare." & vbCrLf & "Riprovare a stampare il buono ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) <> MsgBoxResult.No)
                End If

                Return bRet
            Catch ex As Exception
                ' This outer catch covers coupon creation and the menu, and it ends without
                ' retrying.
                ClassiInterfaccia.BoxMsgBox.Message("Errore durante l'emissione del buono." & vbCrLf & ex.ToString, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                Return False
            End Try
        End Function

#End Region

    End Class

End Namespace
