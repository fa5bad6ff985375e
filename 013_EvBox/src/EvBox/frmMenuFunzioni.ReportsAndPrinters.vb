' Prints a voucher summary on the fiscal printer, opens the reports, receipts and invoices
' submenus, picks a printer from the available list and builds Custom Kube printer objects from
' parameter strings. The summary and the submenus hide this form while they run and show it again
' at the end, even after an exception. Every routine here uses the shared fields oConnection,
' oPrinter and oListaStampantiDisponibili. The voucher summary must run CheckFiscalPrinter before
' it prints and CloseFiscalPrinter afterwards. The RESTART and Cards buttons only store a code in
' cSelection and then call CloseMenuFunzioni.
Imports System.Windows.Forms
Imports System.Drawing
Imports ClassiInterfaccia.frmBoxMenu
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports ClassiAnagrafica
Imports ClassiGestionePosti
Imports Printers.mdlPrintDef
Imports Printers

Namespace EvBox
Partial Public Class frmMenuFunzioni
    Inherits ClassiInterfaccia.frmBase


    ''' <summary>
    ''' Sums p.resto for documents that issued a coupon (documenti_coupon.iddoc_emissione) in the
    ''' time window, then prints the sum as a non-fiscal document. It returns True when nothing
    ''' matches or CheckFiscalPrinter fails. It returns False when opening the document, printing
    ''' the header or any step throws.
    ''' </summary>
    Private Shadows Function IncassoBUONI_EMESSI_RITIRATI(Inizio As Date, Termine As Date, IdPostazione As Long, DescPostazione As String, IdOperatore As Long, DescOperatore As String) As Boolean
        Dim vRet As Boolean = True
        Try

            Dim vSQL As String = ""
            Dim rsData As Priradex.Data.IRecordSet = Nothing

            vSQL = " select"
            vSQL &= " 'EMESSI' as tipo_riga,"
            vSQL &= " sum(p.resto) as importo"
            vSQL &= " from"
            vSQL &= " v_documenti d,"
            vSQL &= " v_scadenze s,"
            vSQL &= " v_pagamenti p,"
            vSQL &= " documenti_coupon c"
            vSQL &= " where"
            ' The .NET format "dd-MM-yyyy HH.mm" matches the Oracle mask 'DD-MM-YYYY HH24.MI', so
            ' both bounds are cut to the minute. For example, a Termine of 14:05:59 becomes 14.05,
            ' so a document stamped 14:05:30 falls outside the range.
            vSQL &= " d.data_ins >= to_date('" & Format(Inizio, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            vSQL &= " and "
            vSQL &= " d.data_ins <= to_date('" & Format(Termine, "dd-MM-yyyy HH.mm") & "','DD-MM-YYYY HH24.MI')"
            ' An id of zero or less adds no filter. The header then prints "Tutte le Casse" or
            ' "Tutti gli Operatori" to match.
            If IdPostazione > 0 Then
                vSQL &= " and d.idpostazione = " & IdPostazione.ToString
            End If
            If IdOperatore > 0 Then
                vSQL &= " and d.idoperatore = " & IdOperatore.ToString
            End If
            vSQL &= " and"
            vSQL &= " s.iddoc = d.iddoc"
            vSQL &= " and"
            vSQL &= " p.idscad = s.idscad"
            vSQL &= " and"
            vSQL &= " c.iddoc_emissione = d.iddoc"
            ' Grouping by a constant gives at most one row. With no matching documents it gives no
            ' row at all rather than a NULL sum, so EOF is true and nothing is printed.
            vSQL &= " group by"
            vSQL &= " 'EMESSI'"

            rsData = oConnection.ExecuteQuery(vSQL)
            If rsData.EOF = False Then

                If CheckFiscalPrinter() = True Then

                    ' Blocks the UI thread for four seconds before the document is opened.
                    Threading.Thread.Sleep(4000)
                    ' If opening fails, nothing is printed and CLOSE is not called. If the header
                    ' fails, the rows are skipped, but CLOSE still runs because the open
                    ' succeeded.
                    vRet = oPrinter.DocNonFiscaleOPEN(0)
                    If vRet = True Then
                        vRet = oPrinter.DocNonFiscaleINTESTAZIONE(0)

                        If vRet = True Then
                            ' Every line is laid out for 30 columns: titles are centred to 30, the
                            ' separator is 30 dashes and amounts are right-aligned to 30.
                            oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Riepilogo Buoni"), 30), IPrinterFiscale.TypeFont.Grande)
                            If IdPostazione > 0 Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Grande)
                                oPrinter.DocNonFiscaleRIGA(0, 0, ClassiInterfaccia.clsCulturMessages.Translate("Cassa"), IPrinterFiscale.TypeFont.Piccolo)
                                oPrinter.DocNonFiscaleRIGA(0, 0, DescPostazione, IPrinterFiscale.TypeFont.Piccolo)
                            Else
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Grande)
                                oPrinter.DocNonFiscaleRIGA(0, 0, ClassiInterfaccia.clsCulturMessages.Translate("Tutte le Casse"), IPrinterFiscale.TypeFont.Piccolo)
                            End If
                            If IdOperatore > 0 Then
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Grande)
                                oPrinter.DocNonFiscaleRIGA(0, 0, ClassiInterfaccia.clsCulturMessages.Translate("Operatore"), IPrinterFiscale.TypeFont.Piccolo)
                                oPrinter.DocNonFiscaleRIGA(0, 0, DescOperatore, IPrinterFiscale.TypeFont.Piccolo)
                            Else
                                oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Grande)
                                oPrinter.DocNonFiscaleRIGA(0, 0, ClassiInterfaccia.clsCulturMessages.Translate("Tutti gli Operatori"), IPrinterFiscale.TypeFont.Piccolo)
                            End If

                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Grande)
                            oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("Da") & " " & Format(Inizio, "dd-MM-yyyy HH.mm"), 30), IPrinterFiscale.TypeFont.Grande)
                            oPrinter.DocNonFiscaleRIGA(0, 0, PadCenter(ClassiInterfaccia.clsCulturMessages.Translate("A") & " " & Format(Termine, "dd-MM-yyyy HH.mm"), 30), IPrinterFiscale.TypeFont.Grande)

                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Grande)
                            oPrinter.DocNonFiscaleRIGA(0, 0, "-".PadRight(30).Replace(" ", "-"), IPrinterFiscale.TypeFont.Medio)

                            ' Prints a label line each time tipo_riga changes. The query returns
                            ' only 'EMESSI', so this gives one label followed by one amount.
                            Dim vLastTipoRiga As String = ""
                            Do Until rsData.EOF

                                If vLastTipoRiga <> rsData.Fields("tipo_riga").Value.ToString Then
                                    vLastTipoRiga = rsData.Fields("tipo_riga").Value.ToString
                                    oPrinter.DocNonFiscaleRIGA(0, 0, " " & vLastTipoRiga, IPrinterFiscale.TypeFont.Medio)
                                End If
                                ' For example, 1234.5 is formatted as "1,234.50" in the current
                                ' culture's separators and padded on the left to 30 characters.
                                oPrinter.DocNonFiscaleRIGA(0, 0, (Format(rsData.Fields("importo").Value, "#,##0.00")).PadLeft(30), IPrinterFiscale.TypeFont.Medio)

                                rsData.MoveNext()
                            Loop

                            oPrinter.DocNonFiscaleRIGA(0, 0, " ", IPrinterFiscale.TypeFont.Medio)

                        End If
                        oPrinter.DocNonFiscaleCLOSE(0)
                    End If
                End If
            End If
            ' The recordset is closed whether or not any rows were printed.
            rsData.Close()

            Threading.Thread.Sleep(4000)
            ' This runs whether or not anything was printed. After an exception the Catch closes
            ' the printer instead.
            CloseFiscalPrinter()
        Catch ex As Exception
            ' Any exception from the query, the printer calls or the recordset turns the result
            ' into False.
            vRet = False
            CloseFiscalPrinter()
        End Try
        Return vRet
    End Function

    ''' <summary>
    ''' Shows a three-choice menu. For either invoicing choice, it opens frmAnagraficaFatturazione
    ''' with the company not editable and reads IdAnagrafica only when the dialog returns OK.
    ''' </summary>
    Private Shadows Sub btnAltriReports_Click(sender As Object, e As EventArgs) Handles btnAltriReports.Click

        Me.Hide()

        Try

            Dim oColl As New Collection
            ' The keys are built from Count + 1, so the options get the keys "1", "2" and "3" in
            ' insertion order.
            oColl.Add(New BoxMsgBoxOptionMenu("Fatturazione Tickets ", "DA_FATTURARE_TICKETS"), CStr(oColl.Count + 1))
            oColl.Add(New BoxMsgBoxOptionMenu("Faturazione Clienti a Credito", "DA_FATTURARE_A_CREDITO"), CStr(oColl.Count + 1))
            oColl.Add(New BoxMsgBoxOptionMenu("Abbandona", "EXIT"), CStr(oColl.Count + 1))

            Dim oFrmMenu As New frmBoxMenu
            Dim cChoose As String = oFrmMenu.MsgBoxMenu(True, "Reports", "Reports", oColl, True, New Font(Me.Font.FontFamily, 12, FontStyle.Bold), Nothing)
            oFrmMenu.Close()
            oFrmMenu.Dispose()
            oFrmMenu = Nothing
            If cChoose <> "EXIT" Then


                Dim oFrmAnagrafica As ClassiAnagrafica.frmAnagraficaFatturazione
                Dim vIdAnagrafica As Long = 0

                If cChoose = "DA_FATTURARE_TICKETS" OrElse cChoose = "DA_FATTURARE_A_CREDITO" Then
                    oFrmAnagrafica = New ClassiAnagrafica.frmAnagraficaFatturazione(oConnection, 0, Nothing)
                    oFrmAnagrafica.CanEditAzienda = False
                    If oFrmAnagrafica.ShowDialog = Windows.Forms.DialogResult.OK Then

                        vIdAnagrafica = oFrmAnagrafica.IdAnagrafica
                    End If
                    oFrmAnagrafica.Close()
                    oFrmAnagrafica.Dispose()
                    oFrmAnagrafica = Nothing

                End If

            End If


        Catch ex As Exception

        End Try

        ' Sits after the Try so the form reappears even when an exception inside was swallowed by
        ' the empty Catch.
        Me.Show()

    End Sub

    ''' <summary>
    ''' Centres Text in Lenght columns; longer text is cut to Lenght. For "Riepilogo Buoni" (15
    ''' characters) at width 30, nToLeft is Int(15 / 2) = 7, which gives 7 + 15 + 7 = 29 characters,
    ''' and one more space makes 30. When nToLeft is 0 or 1, only one trailing space is added: a
    ''' 28-character text at width 30 becomes 29 characters.
    ''' </summary>
    Private Function PadCenter(ByVal Text As String, ByVal Lenght As Integer) As String
        Dim oRet As String = Text
        Dim nToLeft As Integer = 0
        If oRet.Length > Lenght Then
            oRet = oRet.Substring(0, Lenght)
        Else
            nToLeft = Int((Lenght - Text.Length) / 2)
            If nToLeft > 1 Then
                oRet = (" ").PadRight(nToLeft) & oRet
                oRet &= (" ").PadRight(nToLeft)
                If oRet.Length < Lenght Then
                    oRet &= " "
                End If
            Else
                oRet &= " "
            End If
        End If

        Return oRet
    End Function

    ''' <summary>
    ''' Tipi is a semicolon-separated list of printer types. Entries in oListaStampantiDisponibili
    ''' whose key equals one of the types are collected without duplicates. No match returns
    ''' Nothing, one match returns that printer directly, and several matches ask the user to
    ''' choose.
    ''' </summary>
    Private Function MenuGetIdPrinter(Tipi As String) As clsPrinter

        ' A trailing ";" is added when there is none, so "A" becomes "A;" and splits to {"A", ""}.
        ' The blank entry is skipped below.
        Dim vSplitTipi() As String = CStr(Tipi & IIf(Tipi.Contains(";"), "", ";")).Split(";")
        ' Keys take the form "type,id", and a SortedList orders them as strings. For example,
        ' "B,10" sorts before "B,9", and that order is the order of the menu.
        Dim lPrinters As New SortedList
        Dim oPrinter As clsPrinter = Nothing

        For Each vTipo In vSplitTipi
            If vTipo.Trim <> "" Then
                Dim de As IDictionaryEnumerator = oListaStampantiDisponibili.GetEnumerator()
                While de.MoveNext()

                    Dim a As System.Collections.DictionaryEntry = de.Current

                    If a.Key = vTipo Then
                        Dim vIdDtoPrinter As Long = CLng(a.Value)
                        If lPrinters.ContainsKey(vTipo & "," & vIdDtoPrinter.ToString) = False Then
                            lPrinters.Add(vTipo & "," & vIdDtoPrinter.ToString, vIdDtoPrinter)
                        End If
                    End If
                End While

            End If
        Next

        If lPrinters.Count > 0 Then
            If lPrinters.Count = 1 Then

                Dim de As IDictionaryEnumerator = lPrinters.GetEnumerator()
                While de.MoveNext()

                    Dim a As System.Collections.DictionaryEntry = de.Current
                    oPrinter = New clsPrinter(CLng(a.Value), oConnection)
                    Exit While

                End While
            Else
                Dim oColl As New Collection
                Dim de As IDictionaryEnumerator = lPrinters.GetEnumerator()
                While de.MoveNext()

                    Dim a As System.Collections.DictionaryEntry = de.Current
                    Dim vIdDtoPrinter As Long = CLng(a.Value)
                    Dim oDtoPrinter As clsPrinter = New clsPrinter(vIdDtoPrinter, oConnection)
                    ' Every key here was built with a comma, so each label is prefixed with its
                    ' type between spaces, for example " B " followed by the printer name.
                    Dim cAggText As String = IIf(a.Key.ToString.Contains(","), " " & a.Key.ToString.Split(",")(0).Trim & " ", "")

                    oColl.Add(New BoxMsgBoxOptionMenu(cAggText & oDtoPrinter.Nome, oDtoPrinter.IdPrint.ToString.Trim), , , )

                End While

                ' The "Abbandona" option returns "0", which leaves oPrinter as Nothing.
                oColl.Add(New BoxMsgBoxOptionMenu("Abbandona", "0"), , , )
                Me.Hide()
                Dim cSel As String = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Selezionare la stampante", "", oColl, True, Nothing)
                Me.Show()
                If cSel <> "0" Then
                    ' Matches the choice back by IdPrint, loading each clsPrinter again. The first
                    ' entry in key order with that IdPrint is returned.
                    de = lPrinters.GetEnumerator()
                    While de.MoveNext()

                        Dim a As System.Collections.DictionaryEntry = de.Current
                        Dim vIdDtoPrinter As Long = CLng(a.Value)
                        Dim oDtoPrinter As clsPrinter = New clsPrinter(vIdDtoPrinter, oConnection)
                        If oDtoPrinter.IdPrint.ToString.Trim <> cSel Then
                            Continue While
                        End If
                        oPrinter = oDtoPrinter

                        Exit While

                    End While
                End If

            End If
        End If

        Return oPrinter
    End Function

    ''' <summary>
    ''' Opens the receipts and invoices form modally, handing it the shared printer list, keyboard,
    ''' connection, operator and client objects. Any error is swallowed and this form is shown
    ''' again.
    ''' </summary>
    Private Sub btnFunzionRicevuteFatture_Click(sender As Object, e As EventArgs) Handles btnFunzionRicevuteFatture.Click

        Me.Hide()

        Try


            Dim frm As New frmMenuFunzioniRicFat(oListaStampantiDisponibili, oTastiera, oConnection, oOperatore, oClientPC)
            frm.TopMost = True
            frm.ShowDialog()
            frm.Close()
            frm.Dispose()
            frm = Nothing

        Catch ex As Exception

        End Try
        Me.Show()

    End Sub

    ''' <summary>
    ''' Reads "KEY=VALUE" pairs separated by ";" and uses only IP=host:port. For example,
    ''' "IP=printer1:9100" gives host "printer1" and port 9100. The check on the concatenated string
    ''' is always true. A Nothing argument makes Split throw, so the function returns Nothing.
    ''' Without an IP pair, the object is created with an empty host and port 0.
    ''' </summary>
    Private Function InitStampanteCustomKubeEth(ByVal Parametri As String) As clsCustomKubeEth

        Dim oRet As clsCustomKubeEth = Nothing
        Try


            If (Parametri & ";").Contains(";") Then
                Dim vSplit() As String = Parametri.Split(";")

                Dim vKey As String = ""
                Dim vValue As String = ""
                Dim vItem As String = ""

                Dim vIP As String = ""
                Dim vPort As Integer = 0

                For Each vItem In vSplit
                    If vItem.Contains("=") Then

                        ' Only the text between the first and second "=" becomes the value. Keys
                        ' are compared case-sensitively, so "ip=" is ignored.
                        Dim vSplitKey() As String = vItem.Split("=")
                        vKey = vSplitKey(0)
                        vValue = vSplitKey(1)

                        If vKey = "IP" AndAlso vValue.Contains(":") Then
                            vIP = vValue.Split(":")(0)
                            ' Val reads leading digits only: "91ab" gives 91, and text with no
                            ' digits gives 0.
                            vPort = Val(vValue.Split(":")(1))
                        End If
                    End If
                Next

                oRet = New clsCustomKubeEth(vIP, vPort)

            End If
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet
    End Function

    ''' <summary>
    ''' Declared without a return type, so callers receive an Object holding a clsCustomKubeCOM or
    ''' Nothing. A string without ";" returns Nothing, even a single "COM=COM4" pair.
    ''' </summary>
    Private Function InitStampanteCustomKubeCOM(ByVal Parametri As String)

        Dim oRet As clsCustomKubeCOM = Nothing
        Try

            If Parametri.Contains(";") Then
                Dim vSplit() As String = Parametri.Split(";")

                Dim vKey As String = ""
                Dim vValue As String = ""
                Dim vItem As String = ""

                Dim vCom As Integer = 0
                Dim vBaudRate As Integer = 0
                Dim vParity As System.IO.Ports.Parity = IO.Ports.Parity.None
                Dim vDataBits As Integer = 0
                Dim vStopBits As System.IO.Ports.StopBits = IO.Ports.StopBits.One

                'COM=COM4;BAUDRATE=9200;PARITY=NONE;DATABITS=8;STOPBITS=1.AND.STOPBITS=2

                For Each vItem In vSplit
                    If vItem.Contains("=") Then

                        Dim vSplitKey() As String = vItem.Split("=")
                        vKey = vSplitKey(0)
                        vValue = vSplitKey(1)

                        If vKey = "COM" Then
                            ' "COM4" and "com4" both become 4 after upper-casing and removing
                            ' "COM".
                            vCom = Val(vValue.ToUpper.Replace("COM", ""))
                        ElseIf vKey = "BAUDRATE" Then
                            vBaudRate = Val(vValue)
                        ElseIf vKey = "PARITY" Then
                            ' Parity names must match the enum name exactly. "Even" matches, but
                            ' "EVEN" or "NONE" do not, and then Parity.None is kept.
                            For Each oPar As IO.Ports.Parity In System.Enum.GetValues(GetType(System.IO.Ports.Parity))
                                If oPar.ToString = vValue Then
                                    vParity = oPar
                                    Exit For
                                End If
                            Next
                        ElseIf vKey = "DATABITS" Then
                            ' Baud rate and data bits also go through Val, so a missing or
                            ' non-numeric value becomes 0.
                            vDataBits = Val(vValue)
                        ElseIf vKey = "STOPBITS" Then
                            For Each oPar As IO.Ports.StopBits In System.Enum.GetValues(GetType(System.IO.Ports.StopBits))
                                ' An exact StopBits member name or its numeric value is taken;
                                ' otherwise StopBits.One is kept.
                                If oPar.ToString = vValue OrElse CInt(oPar).ToString = vValue Then
                                    vStopBits = oPar
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next

                oRet = New clsCustomKubeCOM(vCom, vBaudRate, vParity, vDataBits, vStopBits)

            End If
        Catch ex As Exception
            oRet = Nothing
        End Try
        Return oRet

    End Function

    Private Sub btnRESTART_Click(sender As Object, e As EventArgs) Handles btnRESTART.Click
        ' Stores the action code in cSelection before the menu is closed by CloseMenuFunzioni.
        cSelection = "RESTART_APPLICATION"
        CloseMenuFunzioni()
    End Sub

    Private Sub btnCards_Click(sender As Object, e As EventArgs) Handles btnCards.Click
        cSelection = "FUNZ_SERVIZIO_CARDS"
        CloseMenuFunzioni()
    End Sub

    ''' <summary>
    ''' Disabling the box while it runs makes a repeated click do nothing. Checked is flipped here
    ''' in code. The per-workstation setting is written only when the client's
    ''' GENERA_COMANDE_SCONTRINO property is "ABILITATO" (default "DISABILITATO"). If that write
    ''' fails, the error is ignored and the box keeps its new state.
    ''' </summary>
    Private Shadows Sub chkStampaComande_Click(sender As Object, e As EventArgs) Handles chkStampaComande.Click
        If chkStampaComande.Enabled = True Then
            chkStampaComande.Enabled = False

            chkStampaComande.Checked = Not chkStampaComande.Checked

            Try
                If oClientPC IsNot Nothing AndAlso oClientPC.GetProprieta("GENERA_COMANDE_SCONTRINO", "DISABILITATO") = "ABILITATO" Then
                    clsPostazioneProprietaVolatile.SetValore(oConnection, oClientPC.ClientID, "EVBOX_PRINT_COMANDE", IIf(chkStampaComande.Checked = True, "ABILITATO", "DISABILITATO"))
                End If
            Catch ex As Exception
            End Try

            chkStampaComande.Enabled = True
        End If
    End Sub
End Class
End Namespace
