' Handles the till's receipt and invoice services: feeding and cutting paper on a non-fiscal
' printer, turning a pre-bill (PRE_CONTO) into a receipt or an invoice and printing it, and
' printing an issued receipt or invoice again. The document-based actions ask for a document
' number through frmNumeroIntero. MenuGetIdPrinter then picks a printer from the category list
' given to the constructor, and the action dispatches on the printer's Modello to one of the
' StampaRicevutaFattura_ routines. Each routine loads the clsDocumento with its payment schedules
' and opens the device through a parser of the printer's semicolon-separated Parametri string. It
' fills a KubeBill with issuer, recipient, lines, discounts, payments and footer, builds its
' print_commands and sends them line by line. The routines return True on success, and the
' conversion uses that result to choose between committing and rolling back its transaction.
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Collections.Generic

Imports System.Drawing.Printing

Imports ClassiInterfaccia
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports CheckGiornaleDiFondo
Imports Priradex.Data
Imports Printers
Imports Printers.mdlPrintDef

Namespace EvBox
''' <summary>
''' The form holds only the objects injected by the constructor. Each handler that asks for a
''' document number hides the form while its dialogs run and calls Show after its Try block, so the
''' form reappears even when an exception was swallowed inside it.
''' </summary>
Public Class frmMenuFunzioniRicFat

    ''' <summary>
    ''' Database connection used for every query here, for the pre-bill conversion transaction, and
    ''' as the data source of each clsPrinter, clsDocumento and clsOperatoreBox built in this form.
    ''' </summary>
    Dim oConnection As IConnection = Nothing
    ''' <summary>
    ''' Settings of this workstation. Its GetProprieta values switch double copies, footer lines,
    ''' black mark and pre-printed paper on or off, and its Descr fills the cash-desk header on the
    ''' Custom Kube prints.
    ''' </summary>
    Dim oClientPC As ClassiInterfaccia.ClientPC = Nothing

    Dim oOperatore As clsOperatoreBox = Nothing

    Dim oTastiera As ClassiArticolo.clsTastiera

    ''' <summary>
    ''' Available printers keyed by category text such as "RICEVUTE" or "FATTURE", with the printer
    ''' id as value. Being a SortedList, it holds at most one printer per category. The constructor
    ''' replaces this empty instance with the caller's list, so both refer to the same object.
    ''' </summary>
    Dim oListaStampantiDisponibili As SortedList = New SortedList

    ''' <summary>
    ''' Only keeps references to the objects the handlers need. Nothing is used or checked until a
    ''' button is pressed.
    ''' </summary>
    Public Sub New(ByVal ListaStampanti As SortedList,
                   ByVal Tastiera As ClassiArticolo.clsTastiera,
                   ByVal Connection As IConnection,
                   ByVal oOperatore As clsOperatoreBox,
                   ByVal oClientPC As ClientPC)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.oListaStampantiDisponibili = ListaStampanti
        Me.oTastiera = Tastiera
        Me.oConnection = Connection
        Me.oOperatore = oOperatore
        Me.oClientPC = oClientPC
    End Sub

    ''' <summary>
    ''' Turns a semicolon-separated list of categories into one clsPrinter. A single matching
    ''' printer is returned at once, several are offered in a menu, and no match or "Abbandona"
    ''' gives Nothing. Callers use the result late-bound, reading Tipo, Modello and Parametri.
    ''' </summary>
    Private Function MenuGetIdPrinter(ByVal Tipi As String) As clsPrinter

        ' Appends a separator when none is present, so a single category still splits into an
        ' array. "FATTURE" becomes "FATTURE;" and gives {"FATTURE", ""}. "RICEVUTE;FATTURE" is
        ' split as it is into two names.
        Dim aTmp() As String = CStr(Tipi & IIf(Tipi.Contains(";"), "", ";")).Split(";")

        Dim aTipi As SortedList = New SortedList

        Dim oStampante As clsPrinter = Nothing

        ' Empty or blank entries, such as the trailing one produced above, are skipped. Matching
        ' uses the entry untrimmed, so " FATTURE" would not match the key "FATTURE".
        For Each sCur As String In aTmp
            If sCur.Trim() <> "" Then
                ' Scans every available printer and keeps those whose category key equals the
                ' requested name exactly. The key is compared as an Object against the string, and
                ' the value is converted to a Long printer id.
                For Each oCur As DictionaryEntry In oListaStampantiDisponibili
                    If oCur.Key = sCur Then
                        Dim nDef As Long = oCur.Value
                        ' Entries are keyed "category,id", for example "FATTURE,3". The same
                        ' printer registered under two requested categories appears twice, while a
                        ' repeated category in Tipi adds nothing new. Because aTipi is a
                        ' SortedList, the menu below lists the entries in the order of these keys.
                        If Not aTipi.ContainsKey(sCur + "," + nDef.ToString()) Then
                            aTipi.Add(sCur + "," + nDef.ToString(), nDef)
                        End If
                    End If
                Next
            End If
        Next

        If aTipi.Count > 0 Then
            ' With exactly one candidate there is nothing to choose, so the printer is built
            ' directly and no menu or hide/show happens.
            If aTipi.Count = 1 Then
                For Each oCur0 As DictionaryEntry In aTipi
                    oStampante = New clsPrinter(oCur0.Value, Me.oConnection)
                    Exit For
                Next
            Else
                Dim oCol As New Collection

                For Each oCur0 As DictionaryEntry In aTipi
                    Dim oPrinter As clsPrinter = New clsPrinter(oCur0.Value, Me.oConnection)
                    ' Every key built above contains a comma, so the label always starts with the
                    ' category framed by spaces. "RICEVUTE,5" with printer name "Kube" gives "
                    ' RICEVUTE Kube". The option's value is the printer's trimmed IdPrint.
                    Dim DefAggiuntivo As String = IIf(oCur0.Key.ToString().Contains(","), " " + oCur0.Key.ToString().Split(",")(0).Trim() + " ", "")
                    oCol.Add(New frmBoxMenu.BoxMsgBoxOptionMenu(DefAggiuntivo + oPrinter.Nome, oPrinter.IdPrint.ToString().Trim()))
                Next

                ' The exit option returns "0", which the check below treats as no choice. A real
                ' printer whose IdPrint is 0 therefore could never be selected from this menu.
                oCol.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "0"))

                ' The form is hidden only while the menu is open. Its callers may have hidden it
                ' already, and Show here makes it visible again before they continue.
                Me.Hide()
                Dim sIdStampanteSelected As String = BoxMsgBox.MessageMenuFreeResult("Selezionare la stampante", "", oCol, True, Nothing)
                Me.Show()

                If sIdStampanteSelected <> "0" Then

                    ' The printers are built again to find the one whose IdPrint matches the
                    ' chosen value. The first match in key order wins, so a printer listed under
                    ' two categories resolves to the same object either way.
                    For Each oCur0 As DictionaryEntry In aTipi
                        Dim oPrinter As clsPrinter = New clsPrinter(oCur0.Value, Me.oConnection)
                        If oPrinter.IdPrint.ToString().Trim() = sIdStampanteSelected Then
                            oStampante = oPrinter
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        ' Nothing when no requested category exists in the list, or when the user picked
        ' "Abbandona". Every caller checks for Nothing before using the result.
        Return oStampante
    End Function


#Region " CONTROLLO POSTI "

    ''' <summary>
    ''' Setting DialogResult closes the form when it was shown with ShowDialog, and the caller
    ''' receives OK.
    ''' </summary>
    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEXIT.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

#Region " SERVIZIO - ALLINEA CARTA "

    ''' <summary>
    ''' Lets the operator feed and cut the paper of a receipt or invoice printer. It acts only on
    ''' non-fiscal network or serial printers, and other Tipo values do nothing. Any exception,
    ''' including a failed parameter parse that leaves the printer object as Nothing, is swallowed.
    ''' </summary>
    Private Sub btnAllineaCarta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllineaCarta.Click
        Try

            Dim oStmpCustomKubeEth As clsCustomKubeEth = Nothing
            Dim oStmpCustomKubeCOM As clsCustomKubeCOM = Nothing

            ' Declared as Object, so Tipo and Parametri are resolved late-bound on the returned
            ' clsPrinter.
            Dim oPrinter As Object = MenuGetIdPrinter("RICEVUTE;FATTURE")
            If oPrinter IsNot Nothing Then
                ' Network printers are opened through the IP:port parser. Serial printers in the
                ' branch below use the COM parser, but the command sequence is the same.
                If oPrinter.Tipo = TipoStampante.NonFiscaleRete Then
                    oStmpCustomKubeEth = Me.InitStampanteCustomKubeEth(oPrinter.Parametri)

                    ' The sequence is reset, page advance, then a partial cut only if the advance
                    ' reported success. Close runs only when Open succeeded.
                    If oStmpCustomKubeEth.Open() Then
                        oStmpCustomKubeEth.ResetDefaultSettings()
                        If oStmpCustomKubeEth.AvanzaPagina() Then
                            oStmpCustomKubeEth.TaglioParziale()
                        End If
                        oStmpCustomKubeEth.Close()
                    End If

                ElseIf oPrinter.Tipo = TipoStampante.NonFiscaleSeriale Then
                    oStmpCustomKubeCOM = Me.InitStampanteCustomKubeCOM(oPrinter.Parametri)

                    If oStmpCustomKubeCOM.Open() Then
                        oStmpCustomKubeCOM.ResetDefaultSettings()
                        If oStmpCustomKubeCOM.AvanzaPagina() Then
                            oStmpCustomKubeCOM.TaglioParziale()
                        End If
                        oStmpCustomKubeCOM.Close()
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts a pre-bill into a receipt or an invoice and prints it. The type change, the counter
    ''' replacement and the print run in one transaction, and the transaction is committed only if
    ''' every step succeeds.
    ''' </summary>
    Private Sub btnFatturazionePreConto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFatturazionePreConto.Click

        Dim frmgetNum As New frmNumeroIntero

        Dim Numero2Convert As Long = 0

        Me.Hide()

        Try

            frmgetNum.MaxNumber = 0
            frmgetNum.TopMost = True
            frmgetNum.TextForm = "Numero Documento"

            ' If the number dialog is cancelled, Numero2Convert stays 0 and the check below skips
            ' all database work.
            If frmgetNum.ShowDialog() = DialogResult.OK Then
                Numero2Convert = frmgetNum.Numero
            End If

            frmgetNum.Close()
            frmgetNum.Dispose()

            If Numero2Convert > 0 Then

                Dim sSql As String = ""
                ' The query finds the document only if it is still of the pre-bill type, so a
                ' number that was already converted reports "PreConto non trovato". Numero2Convert
                ' is a Long, so the concatenated text can only be digits.
                sSql = "select * from V_DOCUMENTI where IDDOC = " + Numero2Convert.ToString() + " and IDTIP_DOC = " + Long.Parse(clsDocumento.DefTipiDocumento.DocumentoPRE_CONTO).ToString()

                Dim rsIntestazione As IRecordSet = Me.oConnection.ExecuteQuery(sSql)

                If Not rsIntestazione.EOF Then

                    Dim ConRicevuta As Boolean = False
                    Dim ConFattura As Boolean = False

                    ' The menu offers only the document kinds for which a printer category exists.
                    ' With neither category, the only option left is "Abbandona".
                    For Each oCur As DictionaryEntry In Me.oListaStampantiDisponibili
                        ConRicevuta = ConRicevuta Or oCur.Key = "RICEVUTE"
                        ConFattura = ConFattura Or oCur.Key = "FATTURE"
                    Next

                    Dim oCol As New Collection

                    If ConRicevuta Then
                        oCol.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Ricevuta", "RICEVUTA"))
                    End If
                    If ConFattura Then
                        oCol.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Fattura", "FATTURA"))
                    End If
                    ' "EXIT" matches neither branch below, so oPrinterSelected stays Nothing and
                    ' nothing is changed. The same happens when MenuGetIdPrinter is abandoned.
                    oCol.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))

                    Dim sTipoDoc As String = BoxMsgBox.MessageMenuFreeResult("Selezionare il tipo documento", "", oCol, True, Nothing)
                    Dim oPrinterSelected As Object = Nothing

                    If sTipoDoc = "RICEVUTA" Then
                        oPrinterSelected = Me.MenuGetIdPrinter("RICEVUTE")
                    ElseIf sTipoDoc = "FATTURA" Then
                        oPrinterSelected = Me.MenuGetIdPrinter("FATTURE")
                    End If

                    If oPrinterSelected IsNot Nothing Then

                        If sTipoDoc = "RICEVUTA" Then
                            ' Retypes the document in place. Its IDDOC stays the same, so the
                            ' print routines later load it under its new type.
                            sSql = "update DOCUMENTI set IDTIP_DOC = " + CStr(Long.Parse(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE)) + " where IDDOC = " + Numero2Convert.ToString()
                        ElseIf sTipoDoc = "FATTURA" Then
                            sSql = "update DOCUMENTI set IDTIP_DOC = " + CStr(Long.Parse(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA)) + " where IDDOC = " + Numero2Convert.ToString()
                        End If

                        Dim bError As Boolean = False
                        ' The three database steps and the print share this transaction. bError
                        ' carries True for success from one step to the next, and the first False
                        ' skips the remaining steps.
                        Me.oConnection.BeginTransaction()
                        Try

                            ' ExecuteNonQuery's result is converted to a number. Success means
                            ' that at least one row was retyped.
                            bError = Long.Parse(Me.oConnection.ExecuteNonQuery(sSql, False)) > 0

                            If bError Then
                                ' Drops the pre-bill's counter rows. At least one row must be
                                ' deleted, so a pre-bill without a counter row makes bError False
                                ' and the conversion is rolled back.
                                sSql = "delete from CONTATORI_DOCUMENTI where IDDOC = " + Numero2Convert.ToString()
                                bError = Long.Parse(Me.oConnection.ExecuteNonQuery(sSql, False)) > 0
                            End If

                            If bError Then
                                ' Saves a counter for the document under its new type. The Boolean
                                ' returned decides whether printing starts.
                                bError = New clsDocumento(Numero2Convert, Me.oConnection).SaveContatoreDocumento(True, 0)
                            End If

                            If bError Then

                                ' Dispatches on the printer model text, which must match one of
                                ' these strings exactly. A Modello not listed leaves bError True,
                                ' so the conversion is committed without printing. A print routine
                                ' that returns False, for example when the operator refuses low
                                ' paper, undoes the conversion.
                                Select Case oPrinterSelected.Modello
                                    Case "EPSON IMPATTO"
                                        bError = StampaRicevutaFattura_EpsonSerialeImpatto(Numero2Convert, oPrinterSelected)
                                    Case "CUSTOM KUBE RETE"
                                        bError = StampaRicevutaFattura_CustomKubeRete(Numero2Convert, oPrinterSelected)
                                    Case "CUSTOM KUBE"
                                        bError = StampaRicevutaFattura_CustomKubeSeriale(Numero2Convert, oPrinterSelected)
                                    Case "EPSON TM-L90P"
                                        bError = StampaRicevutaFattura_EpsonTML90Seriale(Numero2Convert, oPrinterSelected)
                                    Case "DEMO NON FISCALE"
                                        bError = StampaRicevutaFattura_DemoNonFiscale(Numero2Convert, oPrinterSelected)
                                End Select

                            End If

                        Catch ex As Exception
                            ' An exception in any step, including inside a print routine, is
                            ' treated as failure and leads to rollback.
                            bError = False
                        End Try

                        ' Commits when every step succeeded. Otherwise all three database changes
                        ' are undone, even if some pages were already printed.
                        If bError Then
                            Me.oConnection.EndTransaction()
                        Else
                            Me.oConnection.RollBack()
                        End If

                    End If
                Else
                    BoxMsgBox.Message("PreConto non trovato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                ' Closed only on the path where the query ran. A query exception jumps to the
                ' outer Catch without reaching this line.
                rsIntestazione.Close()
            End If

        Catch ex As Exception
        End Try

        ' Runs after the outer Catch as well, so the form is shown again on every path.
        Me.Show()

    End Sub

    ''' <summary>
    ''' Prints again an issued receipt or invoice, by document number, on a printer of its kind.
    ''' Nothing in the database changes.
    ''' </summary>
    Private Sub btnRistampaRicevuteFatture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRistampaRicevuteFatture.Click

        Dim frmgetNum As New frmNumeroIntero
        Dim nIdDoc As Long = 0

        Me.Hide()

        Try
            ' The number dialog is configured exactly as in the pre-bill conversion. A cancelled
            ' dialog leaves nIdDoc at 0, which skips the lookup.
            frmgetNum.MaxNumber = 0
            frmgetNum.TopMost = True
            frmgetNum.TextForm = "Numero Documento"
            If frmgetNum.ShowDialog() = DialogResult.OK Then
                nIdDoc = frmgetNum.Numero
            End If
            frmgetNum.Close()
            frmgetNum.Dispose()

            If nIdDoc > 0 Then
                ' A parameterized query restricts the match to receipts and invoices. A pre-bill
                ' or another document type with that number reports "Documento non trovato".
                Dim oPars As New clsParameters(":pIDDOC", nIdDoc)
                oPars.Add(":pRICEVUTA", CLng(clsDocumento.DefTipiDocumento.DocumentoRICEVUTA_FISCALE))
                oPars.Add(":pFATTURA", CLng(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA))
                Dim rsDoc As IRecordSet = Me.oConnection.ExecuteQuery("select IDTIP_DOC from V_DOCUMENTI where IDDOC = :pIDDOC and IDTIP_DOC in (:pRICEVUTA, :pFATTURA)", oPars)

                If Not rsDoc.EOF Then
                    ' Invoices print on a "FATTURE" printer and every other matched type on a
                    ' "RICEVUTE" printer. As the summary says, no transaction is needed because
                    ' nothing is written.
                    Dim oPrinterSelected As Object = Me.MenuGetIdPrinter(IIf(CLng(rsDoc.Fields("IDTIP_DOC").Value) = CLng(clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA), "FATTURE", "RICEVUTE"))
                    If oPrinterSelected IsNot Nothing Then
                        ' Same model dispatch as in the conversion. The Boolean results are not
                        ' used here, and an unknown Modello simply prints nothing.
                        Select Case oPrinterSelected.Modello
                            Case "EPSON IMPATTO"
                                StampaRicevutaFattura_EpsonSerialeImpatto(nIdDoc, oPrinterSelected)
                            Case "CUSTOM KUBE RETE"
                                StampaRicevutaFattura_CustomKubeRete(nIdDoc, oPrinterSelected)
                            Case "CUSTOM KUBE"
                                StampaRicevutaFattura_CustomKubeSeriale(nIdDoc, oPrinterSelected)
                            Case "EPSON TM-L90P"
                                StampaRicevutaFattura_EpsonTML90Seriale(nIdDoc, oPrinterSelected)
                            Case "DEMO NON FISCALE"
                                StampaRicevutaFattura_DemoNonFiscale(nIdDoc, oPrinterSelected)
                        End Select
                    End If
                Else
                    BoxMsgBox.Message("Documento non trovato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                ' Closed only after the query succeeded. An exception jumps to the Catch, and the
                ' form is shown again after it.
                rsDoc.Close()
            End If

        Catch ex As Exception
        End Try

        Me.Show()

    End Sub

#End Region

#Region " CUSTOM KUBE RETE "

    ''' <summary>
    ''' Builds a network Kube printer from a parameter string such as "IP=host:9100;". Only the IP
    ''' key is read. Any exception gives Nothing, which the print routines report as "Impossibile
    ''' inizializzare la stampante".
    ''' </summary>
    Private Function InitStampanteCustomKubeEth(ByVal Parametri As String) As clsCustomKubeEth

        Dim oStampanteCustomKubeEth As clsCustomKubeEth = Nothing

        Try

            If (Parametri + ";").Contains(";") Then

                ' Each semicolon-separated piece is inspected separately. Pieces without "=" are
                ' ignored, so empty pieces left by a trailing separator do no harm.
                Dim sTmp() As String = Parametri.Split(";")
                Dim sVar As String = ""
                Dim sVal As String = ""
                Dim sCur As String = ""

                Dim sIp As String = ""
                Dim iPort As Integer = 0

                For Each sCur In sTmp
                    If sCur.Contains("=") Then

                        ' Only the first two parts are used. "IP=host:9100" gives name "IP" and
                        ' value "host:9100", and any text after a second "=" is dropped.
                        Dim sVarVal() As String = sCur.Split("=")

                        sVar = sVarVal(0)
                        sVal = sVarVal(1)

                        ' The key is compared case-sensitively, so "ip=" is not recognised.
                        If sVar = "IP" Then
                            ' The value must have the form host:port. "host:9100" gives host
                            ' "host" and port 9100, because Val reads the leading digits. A value
                            ' without a colon leaves the host empty and the port 0.
                            If sVal.Contains(":") Then
                                sIp = sVal.Split(":")(0)
                                iPort = Val(sVal.Split(":")(1))
                            End If
                        End If

                    End If
                Next

                ' The printer object is created even when no IP entry was found, with an empty
                ' host and port 0. Failures therefore surface only later, when Open is called.
                oStampanteCustomKubeEth = New clsCustomKubeEth(sIp, iPort)
            End If

        Catch ex As Exception
            oStampanteCustomKubeEth = Nothing
        End Try

        Return oStampanteCustomKubeEth

    End Function

    ''' <summary>
    ''' Declared without a return type, so callers receive Object and convert it to
    ''' clsCustomKubeCOM. It parses keys COM, BAUDRATE, PARITY, DATABITS and STOPBITS. A string
    ''' without any ";" returns Nothing.
    ''' </summary>
    Private Function InitStampanteCustomKubeCOM(ByVal Parametri As String)

        Dim oStampanteCustomKubeCOM As clsCustomKubeCOM = Nothing

        Try

            ' At least one separator is required. "COM=COM3" alone returns Nothing, while
            ' "COM=COM3;" is accepted.
            If Parametri.Contains(";") Then

                Dim sTmp() As String = Parametri.Split(";")
                Dim sVar As String = ""
                Dim sVal As String = ""
                Dim sCur As String = ""

                ' Defaults for any key that is missing: port, speed and data bits 0, Parity.None
                ' and StopBits.One.
                Dim nComPort As Integer = 0
                Dim nBaudRate As Integer = 0
                Dim oParity As Parity = Parity.None
                Dim nDataBits As Integer = 0
                Dim oStopBits As StopBits = StopBits.One

                For Each sCur In sTmp
                    If sCur.Contains("=") Then

                        Dim sVarVal() As String = sCur.Split("=")

                        sVar = sVarVal(0)
                        sVal = sVarVal(1)

                        Select Case sVar
                            Case "COM"
                                ' The port number is read after removing "COM" in upper case.
                                ' "com3" and "COM3" both give 3, and a bare "3" works too.
                                nComPort = Val(sVal.ToUpper.Replace("COM", ""))
                            Case "BAUDRATE"
                                nBaudRate = Val(sVal)
                            Case "PARITY"
                                ' Parity is matched only by enum name, case-sensitively. "None",
                                ' "Odd", "Even", "Mark" and "Space" work, while an unknown value
                                ' keeps Parity.None.
                                For Each oParitaCur As Parity In [Enum].GetValues(GetType(Parity))
                                    If oParitaCur.ToString() = sVal Then
                                        oParity = oParitaCur
                                        Exit For
                                    End If
                                Next
                            Case "DATABITS"
                                nDataBits = Val(sVal)
                            Case "STOPBITS"
                                ' Stop bits are accepted by name or by numeric value. "One" and
                                ' "1" both give StopBits.One, and "2" gives Two. Unknown text
                                ' keeps the default One.
                                For Each oStopBitCur As StopBits In [Enum].GetValues(GetType(StopBits))
                                    If oStopBitCur.ToString() = sVal OrElse CInt(oStopBitCur).ToString = sVal Then
                                        oStopBits = oStopBitCur
                                        Exit For
                                    End If
                                Next
                        End Select

                    End If
                Next

                ' As with the network parser, the printer is constructed from whatever was parsed.
                ' A bad port or speed shows up only when Open is called.
                oStampanteCustomKubeCOM = New clsCustomKubeCOM(nComPort, nBaudRate, oParity, nDataBits, oStopBits)
            End If

        Catch ex As Exception
            ' Any exception while parsing or constructing returns Nothing to the caller.
            oStampanteCustomKubeCOM = Nothing
        End Try

        Return oStampanteCustomKubeCOM

    End Function

    Private Function GetNomiTavoli(ByVal nIdDoc As Long) As String
        ' The tables of the orders the document was billed from: its rows point at the order rows
        ' (IDVEND_PREC), an order is the booking (IDPRENOTA) of its tables. Names by table id, "T1,T2".
        Dim sToReturn As String = ""
        ' Errors are swallowed, so a failing query returns the names gathered so far, or "" when
        ' there are none.
        Try
            Dim oRec As IRecordSet = Me.oConnection.ExecuteQuery("select distinct U.IDUBICAZIONE, U.NOME from VENDITE V, VENDITE O, V_OCCUPAZIONE OC, UBICAZIONE U where V.IDDOC = :pIDDOC and O.IDVEND = V.IDVEND_PREC and OC.IDPRENOTA = O.IDDOC and U.IDUBICAZIONE = OC.IDUBICAZIONE order by U.IDUBICAZIONE", New clsParameters(":pIDDOC", nIdDoc))
            While Not oRec.EOF
                ' Names are joined with commas and no spaces. Rows "T1" and "T2" give "T1,T2", and
                ' a document with no linked tables gives "".
                sToReturn &= If(sToReturn = "", "", ",") & oRec.Fields("NOME").Value.ToString
                oRec.MoveNext()
            End While
            oRec.Close()
        Catch ex As Exception
        End Try
        Return sToReturn
    End Function

    ''' <summary>
    ''' Prints a receipt or an invoice on a network Custom Kube, then asks the operator whether the
    ''' print came out right and can resend pages from a chosen page. It returns a Boolean as
    ''' Object, and True means the print went ahead.
    ''' </summary>
    Function StampaRicevutaFattura_CustomKubeRete(ByVal nIdDoc As Long,
                                                  ByVal oPrinter As clsPrinter)

        ' Despite its name, bError holds True while everything is fine. Each check below runs only
        ' if the previous ones passed.
        Dim bError As Boolean = True
        Dim bClose As Boolean = True

        ' The payment schedules must be loaded before the payment loop below reads Scadenze and
        ' Pagamenti.
        Dim oDocumento As New clsDocumento(nIdDoc, Me.oConnection)
        oDocumento.LoadScadenzePagamenti()

        Dim oStmp As clsCustomKubeEth = Me.InitStampanteCustomKubeEth(oPrinter.Parametri)
        Dim oOp As clsOperatoreBox = Nothing

        ' The waiter name printed in the header comes from the document's own operator, and an
        ' operator id of 0 or less leaves it blank.
        If oDocumento.IdOperatore > 0 Then oOp = New clsOperatoreBox(oDocumento.IdOperatore, Me.oConnection)

        bError = oStmp IsNot Nothing
        If Not bError Then BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        If bError Then
            bError = oStmp.Open()
            If Not bError Then BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        'controllo se la carta è quasi finita
        If bError AndAlso oStmp.ControlloQuasiFineCarta() Then
            ' The operator may continue with low paper. Answering No closes the connection and
            ' returns False, which makes the pre-bill conversion roll back.
            bError = BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            If Not bError Then oStmp.Close()
            bClose = True
        End If

        If bError Then
            ' A non-blank ErrorMessage after Open is treated as a printer fault. The message is
            ' shown and the printer is closed.
            bError = oStmp.ErrorMessage.Trim() = ""
            If Not bError Then
                BoxMsgBox.Message(oStmp.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                oStmp.Close()
            End If
        End If

        If bError Then

            Dim bDitta As Boolean = True

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                ' The dual-copy switch comes from a separate client property for invoices and for
                ' receipts. Only the exact text "ABILITATO" enables it.
                bDitta = oClientPC.GetProprieta("FATTURA_DOPPIA_COPIA") = "ABILITATO"
            Else
                bDitta = oClientPC.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA") = "ABILITATO"
            End If
            Dim oBill As Printers.KubeBill = New Printers.KubeBill(bDitta)

            ' Only this network variant fills the cash-desk and waiter headers. The other routines
            ' leave them blank.
            oBill.header.Cassa = Me.oClientPC.Descr
            If oOp IsNot Nothing Then
                oBill.header.Cameriere = oOp.Descrizione
            Else
                oBill.header.Cameriere = ""
            End If

            oBill.header.Tavolo = Me.GetNomiTavoli(nIdDoc)

            ' The issuer block always comes from the document's Mittente. Its address is the
            ' trimmed street plus the house number.
            oBill.emittente.Denominazione = oDocumento.Mittente.Descr
            oBill.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim() + " " + oDocumento.Mittente.Civico
            oBill.emittente.Cap = oDocumento.Mittente.Cap
            oBill.emittente.Localita = oDocumento.Mittente.Localita
            oBill.emittente.Cf = oDocumento.Mittente.CodFisc
            oBill.emittente.Pi = oDocumento.Mittente.PartitaIVA
            oBill.emittente.Tel = oDocumento.Mittente.Telefono
            oBill.emittente.Fax = oDocumento.Mittente.Fax

            ' Invoices always carry the recipient block, with the town prefixed by the province in
            ' brackets, such as "(MI) Milano". Receipts clear it first and fill it only when the
            ' document has a payment on credit.
            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                oBill.header.Isfattura = True
                oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
            Else
                oBill.header.Isfattura = False
                oBill.intestazione.Denominazione = ""
                oBill.intestazione.Indirizzo = ""
                oBill.intestazione.Cap = ""
                oBill.intestazione.Localita = ""
                oBill.intestazione.Cf = ""
                oBill.intestazione.Pi = ""

                If oDocumento.ExistPagamentoCredito Then

                    oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                    oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                    oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                    oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                    oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                    oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA

                End If

            End If

            ' The printed document number is the document's counter, which the conversion has just
            ' saved anew, not its IDDOC.
            oBill.header.Fattura = oDocumento.Contatore.ToString()
            ' Builds "dd-MM-yyyy HH:mm" from the insertion timestamp, with every part zero-padded
            ' to its fixed width.
            oBill.header.Data = oDocumento.DataIns.Day.ToString("00") + "-" + oDocumento.DataIns.Month.ToString("00") + "-" + oDocumento.DataIns.Year.ToString("0000") + " " + oDocumento.DataIns.Hour.ToString("00") + ":" + oDocumento.DataIns.Minute.ToString("00")

            oBill.footer.It_msg = ""
            oBill.footer.Eng_msg = ""

            'prospetto descrizioni
            If bError Then
                ' Body lines come from GetRigheDescrizioniRicevuteFatture rather than from the raw
                ' document rows, and each line carries quantity, text, amount, taxable amount, VAT
                ' rate, VAT value and price.
                For Each oRigaDescrizione As clsSingleRigaDescriptorRicevuteFatture In clsDocumento.GetRigheDescrizioniRicevuteFatture(oDocumento)
                    oBill.addBody(oRigaDescrizione.Qta, oRigaDescrizione.Descrizione, oRigaDescrizione.Importo, oRigaDescrizione.Imponibile, oRigaDescrizione.PercIva, oRigaDescrizione.ValIva, oRigaDescrizione.Prezzo)
                Next
            End If

            'sconto
            If bError Then
                ' Adds one negative line per entry of the discount summary. When the discount was
                ' a value, the label shows the negated gross amount, so a 2.50 discount reads
                ' "Sconto -2.50". Otherwise it shows the document percentage, such as "Sconto
                ' 10.00 %". Separators follow the current culture.
                For Each oScontoCur As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)

                    Dim oSconto As clsScontoDocumentoPerAliquota = oScontoCur.Value

                    If oSconto.ScontoInValore Then
                        oBill.addBody(1, "Sconto " + (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    Else
                        oBill.addBody(1, "Sconto " + Format(oDocumento.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    End If

                Next
            End If

            oBill.pagamento.Importo = 0
            oBill.pagamento.ImportoNonRiscosso = 0
            oBill.pagamento.Resto = 0

            Dim nTotaleContante As Decimal = 0

            Dim sModalitaPagamento As String = ""

            For Each oScad As clsScadenza In oDocumento.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti

                    ' Credit and meal-voucher payments are shown as not collected. Every other
                    ' payment adds to the collected amount, and cash payments are also totalled to
                    ' decide whether change is shown.
                    If oPag.ModPag.IsACredito OrElse oPag.ModPag.IsTicketRestaurant Then
                        oBill.pagamento.ImportoNonRiscosso += oPag.ImportoPagato
                    Else
                        oBill.pagamento.Importo += oPag.ImportoPagato
                        If oPag.ModPag.IsCash Then
                            nTotaleContante += oPag.ImportoPagato
                        End If
                        ' Payment method names are joined with commas, but a name is skipped when
                        ' the text already ends with it. Methods A, A, B give "A,B", while A, B, A
                        ' give "A,B,A".
                        If sModalitaPagamento.Trim() = "" Then
                            sModalitaPagamento = oPag.ModPag.Descr
                        Else
                            If Not sModalitaPagamento.EndsWith(oPag.ModPag.Descr) Then
                                sModalitaPagamento = sModalitaPagamento + "," + oPag.ModPag.Descr
                            End If
                        End If
                    End If

                Next
            Next

            oBill.pagamento.Descrizione = sModalitaPagamento

            ' Change is shown only when more was paid than the discounted total and some of the
            ' payment was cash. Paying 50.00 on 42.30 in cash shows 7.70.
            If oDocumento.ImportoPagato > oDocumento.ImportoScontato Then
                If nTotaleContante > 0 Then
                    oBill.pagamento.Resto = oDocumento.ImportoPagato - oDocumento.ImportoScontato
                End If
            End If

            ' Footer lines are printed only when the footer switch is exactly "ABILITATO". With no
            ' value set, the default "" keeps them blank.
            If oClientPC.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                oBill.footer.It_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                oBill.footer.Eng_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                ' Passes two flags from client properties whose default is "ABILITATO". The first
                ' is True only when the black-mark property is explicitly "DISABILITATO", and the
                ' second stays True unless the pre-printed property is set to something else.
                oBill.makeReceipt(oClientPC.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")

            Else

                oBill.makeReceipt(oClientPC.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")

            End If

            ' Blocks the UI thread for half a second after the commands are built and before the
            ' first one is sent.
            System.Threading.Thread.Sleep(500)

            ' Only the first "Tav:" line is printed bold. sTavoli keeps every sent line grouped by
            ' page so that pages can be printed again later.
            Dim PrimoTavoloStampato As Boolean = False
            Dim sTavoli As New SortedList
            Dim nCounter As Long = 1

            For Each sLine As String In oBill.print_commands
                If Not PrimoTavoloStampato AndAlso sLine.StartsWith("Tav:") Then
                    PrimoTavoloStampato = True
                    oStmp.FontBoldEnable()
                    oStmp.SendCommand(sLine, False)
                    oStmp.FontBoldDisable()
                Else
                    oStmp.SendCommand(sLine, False)
                End If

                ' Page n maps to a SortedList of its lines numbered from 1. Commands A, B, CUT, C,
                ' CUT give page 1 = {A, B, CUT} and page 2 = {C, CUT}.
                Dim oSubTavoli As SortedList = Nothing
                If Not sTavoli.ContainsKey(nCounter) Then
                    oSubTavoli = New SortedList
                    oSubTavoli.Add(oSubTavoli.Count + 1, sLine)
                    sTavoli.Add(nCounter, oSubTavoli)
                Else
                    oSubTavoli = sTavoli(nCounter)
                    oSubTavoli.Add(oSubTavoli.Count + 1, sLine)
                End If

                ' A partial-cut command closes its page, so the cut line belongs to the page it
                ' ends. Lines after the last cut form a final page of their own, which also counts
                ' in the page total.
                If sLine = oBill.TranslateSingleCommand("TAGLIA_PARZIALE") Then
                    nCounter += 1
                End If

            Next

            If bClose Then
                Dim bRistampa As Boolean = True

                While bRistampa
                    ' The question repeats after each reprint until the operator answers Yes or
                    ' gives up. The page count shown is the number of groups built above.
                    Dim bOk As Boolean = BoxMsgBox.Message("L'emissione è avvenuta correttamente ? (" + sTavoli.Count.ToString() + " Pagine)", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes

                    If Not bOk Then

                        If sTavoli.Count > 1 Then
                            BoxMsgBox.Message("Riposizionare la carta nella stampante ed indicare da quale pagina ristampare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        Else
                            BoxMsgBox.Message("Riposizionare la carta nella stampante e confermare per la ristampa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                        End If

                        Application.DoEvents()

                        Dim nPagRistampa As Long = 0

                        ' With more than one page, the operator chooses the first page to print
                        ' again, limited to the page count. With one page, the reprint starts from
                        ' page 1 without asking.
                        If sTavoli.Count > 1 Then
                            Dim frmCheckNumPag As New frmNumeroIntero
                            frmCheckNumPag.TextForm = "Numero di pagina da cui ristampare"
                            frmCheckNumPag.MaxNumber = sTavoli.Count()
                            If frmCheckNumPag.ShowDialog = DialogResult.OK Then
                                nPagRistampa = frmCheckNumPag.Numero
                            End If
                            frmCheckNumPag.Close()
                        Else
                            nPagRistampa = 1
                        End If

                        Application.DoEvents()

                        ' A cancelled dialog leaves 0 and fails this range check. Otherwise every
                        ' page from the chosen one to the last is sent again, after a page advance
                        ' that moves past the old print.
                        If nPagRistampa >= 1 And nPagRistampa <= sTavoli.Count Then

                            'far partire la carta dopo fine vecchio stampato
                            oStmp.AvanzaPagina()
                            PrimoTavoloStampato = False

                            For Each oTavoloCur As DictionaryEntry In sTavoli
                                If oTavoloCur.Key >= nPagRistampa Then
                                    For Each oCur As DictionaryEntry In oTavoloCur.Value
                                        Dim sTmp As String = oCur.Value
                                        ' PrimoTavoloStampato is reset before a reprint, so the
                                        ' first reprinted "Tav:" line is bold as on the first pass.
                                        If Not PrimoTavoloStampato AndAlso sTmp.StartsWith("Tav:") Then
                                            PrimoTavoloStampato = True
                                            oStmp.FontBoldEnable()
                                            oStmp.SendCommand(sTmp, False)
                                            oStmp.FontBoldDisable()
                                        Else
                                            oStmp.SendCommand(sTmp, False)
                                        End If
                                    Next
                                End If
                            Next
                        Else
                            ' After an invalid page number, answering Yes to "abandon?" ends the
                            ' loop, while No keeps bRistampa True and asks again from the start.
                            bRistampa = BoxMsgBox.Message("Non si è inserito alcun numero di pagina valido." + vbCrLf + "Abbandonare la ristampa ?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.No
                        End If

                    Else
                        bRistampa = False
                    End If
                End While
            End If

            ' Closed on this path only. The early failure paths above close the connection
            ' themselves when they refuse to continue.
            oStmp.Close()
            oStmp = Nothing

        End If

        ' True if the bill was sent. The operator's answers in the reprint loop do not change the
        ' result.
        Return bError
    End Function

    ''' <summary>
    ''' Serial Custom Kube version of the network routine. It retries Open once, leaves the waiter
    ''' blank, and runs the bill build, send and reprint loop inside a Try whose exception returns
    ''' False.
    ''' </summary>
    Function StampaRicevutaFattura_CustomKubeSeriale(ByVal nIdDoc As Long,
                                                     ByVal oPrinter As clsPrinter)

        Dim bError As Boolean = True
        Dim bClose As Boolean = True

        Dim oDocumento As New clsDocumento(nIdDoc, Me.oConnection)
        oDocumento.LoadScadenzePagamenti()

        Dim oStmp As clsCustomKubeCOM = Me.InitStampanteCustomKubeCOM(oPrinter.Parametri)

        bError = oStmp IsNot Nothing
        If Not bError Then BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        If bError Then
            ' If the first Open fails, the port is closed and opened once more, with errors from
            ' either call absorbed. A second failure shows the communication message.
            bError = oStmp.Open()

            If Not bError Then
                Try
                    oStmp.Close()
                Catch ex As Exception
                End Try

                Try
                    bError = oStmp.Open()
                Catch ex As Exception
                    bError = False
                End Try

            End If


            If Not bError Then BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        'controllo se la carta è quasi finita
        If bError AndAlso oStmp.ControlloQuasiFineCarta() Then
            ' Answering No to the low-paper question leaves bError False, and the close below
            ' releases the port.
            bError = BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
            bClose = True
        End If

        If bError Then
            bError = oStmp.ErrorMessage.Trim() = ""
            If Not bError Then
                BoxMsgBox.Message(oStmp.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        ' Every failed check above ends here, and the port is closed only if it is actually open.
        If Not bError AndAlso oStmp IsNot Nothing AndAlso oStmp.ComPort.IsOpen Then oStmp.Close()

        If bError Then

            Dim bDitta As Boolean = True

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                bDitta = oClientPC.GetProprieta("FATTURA_DOPPIA_COPIA") = "ABILITATO"
            Else
                bDitta = oClientPC.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA") = "ABILITATO"
            End If
            Dim oBill As Printers.KubeBill = New Printers.KubeBill(bDitta)

            oBill.header.Cassa = Me.oClientPC.Descr
            ' The serial variant prints no waiter name, although the cash-desk description is
            ' still filled.
            oBill.header.Cameriere = ""

            oBill.header.Tavolo = Me.GetNomiTavoli(nIdDoc)

            oBill.emittente.Denominazione = oDocumento.Mittente.Descr
            oBill.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim() + " " + oDocumento.Mittente.Civico
            oBill.emittente.Cap = oDocumento.Mittente.Cap
            oBill.emittente.Localita = oDocumento.Mittente.Localita
            oBill.emittente.Cf = oDocumento.Mittente.CodFisc
            oBill.emittente.Pi = oDocumento.Mittente.PartitaIVA
            oBill.emittente.Tel = oDocumento.Mittente.Telefono
            oBill.emittente.Fax = oDocumento.Mittente.Fax

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                oBill.header.Isfattura = True
                oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
            Else
                oBill.header.Isfattura = False
                oBill.intestazione.Denominazione = ""
                oBill.intestazione.Indirizzo = ""
                oBill.intestazione.Cap = ""
                oBill.intestazione.Localita = ""
                oBill.intestazione.Cf = ""
                oBill.intestazione.Pi = ""

                If oDocumento.ExistPagamentoCredito Then

                    oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                    oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                    oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                    oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                    oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                    oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA

                End If
            End If

            oBill.header.Fattura = oDocumento.Contatore.ToString()
            oBill.header.Data = oDocumento.DataIns.Day.ToString("00") + "-" + oDocumento.DataIns.Month.ToString("00") + "-" + oDocumento.DataIns.Year.ToString("0000") + " " + oDocumento.DataIns.Hour.ToString("00") + ":" + oDocumento.DataIns.Minute.ToString("00")

            oBill.footer.It_msg = ""
            oBill.footer.Eng_msg = ""

            'prospetto descrizioni
            If bError Then
                For Each oRigaDescrizione As clsSingleRigaDescriptorRicevuteFatture In clsDocumento.GetRigheDescrizioniRicevuteFatture(oDocumento)
                    oBill.addBody(oRigaDescrizione.Qta, oRigaDescrizione.Descrizione, oRigaDescrizione.Importo, oRigaDescrizione.Imponibile, oRigaDescrizione.PercIva, oRigaDescrizione.ValIva, oRigaDescrizione.Prezzo)
                Next
            End If

            'sconto
            If bError Then
                For Each oScontoCur As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)

                    Dim oSconto As clsScontoDocumentoPerAliquota = oScontoCur.Value

                    If oSconto.ScontoInValore Then
                        oBill.addBody(1, "Sconto " + (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    Else
                        oBill.addBody(1, "Sconto " + Format(oDocumento.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    End If

                Next
            End If

            oBill.pagamento.Importo = 0
            oBill.pagamento.ImportoNonRiscosso = 0
            oBill.pagamento.Resto = 0

            Dim nTotaleContante As Decimal = 0

            Dim sModalitaPagamento As String = ""

            For Each oScad As clsScadenza In oDocumento.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti

                    If oPag.ModPag.IsACredito OrElse oPag.ModPag.IsTicketRestaurant Then
                        oBill.pagamento.ImportoNonRiscosso += oPag.ImportoPagato
                    Else
                        oBill.pagamento.Importo += oPag.ImportoPagato
                        If oPag.ModPag.IsCash Then
                            nTotaleContante += oPag.ImportoPagato
                        End If
                        If sModalitaPagamento.Trim() = "" Then
                            sModalitaPagamento = oPag.ModPag.Descr
                        Else
                            If Not sModalitaPagamento.EndsWith(oPag.ModPag.Descr) Then
                                sModalitaPagamento = sModalitaPagamento + "," + oPag.ModPag.Descr
                            End If
                        End If
                    End If

                Next
            Next

            oBill.pagamento.Descrizione = sModalitaPagamento

            If oDocumento.ImportoPagato > oDocumento.ImportoScontato Then
                If nTotaleContante > 0 Then
                    oBill.pagamento.Resto = oDocumento.ImportoPagato - oDocumento.ImportoScontato
                End If
            End If


            ' Any exception while building the bill or sending it, or during the reprint dialogs,
            ' turns the result into False, so a conversion in progress rolls back.
            Try

                oBill.pagamento.Descrizione = sModalitaPagamento

                If oClientPC.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                    oBill.footer.It_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                    oBill.footer.Eng_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
                End If


                If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                    oBill.makeReceipt(oClientPC.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                      oClientPC.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")

                Else

                    oBill.makeReceipt(oClientPC.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                      oClientPC.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")

                End If

                Threading.Thread.Sleep(500)

                Dim PrimoTavoloStampato As Boolean = False
                Dim sTavoli As New SortedList
                Dim nCounter As Long = 1

                For Each sLine As String In oBill.print_commands
                    If Not PrimoTavoloStampato AndAlso sLine.StartsWith("Tav:") Then
                        PrimoTavoloStampato = True
                        oStmp.FontBoldEnable()
                        oStmp.SendCommand(sLine, False)
                        oStmp.FontBoldDisable()
                    Else
                        oStmp.SendCommand(sLine, False)
                    End If

                    Dim oSubTavoli As SortedList = Nothing
                    If Not sTavoli.ContainsKey(nCounter) Then
                        oSubTavoli = New SortedList
                        oSubTavoli.Add(oSubTavoli.Count + 1, sLine)
                        sTavoli.Add(nCounter, oSubTavoli)
                    Else
                        oSubTavoli = sTavoli(nCounter)
                        oSubTavoli.Add(oSubTavoli.Count + 1, sLine)
                    End If

                    If sLine = oBill.TranslateSingleCommand("TAGLIA_PARZIALE") Then
                        nCounter += 1
                    End If

                Next

                If bClose Then

                    Dim bRistampa As Boolean = True

                    While bRistampa

                        Dim ris As MsgBoxResult = BoxMsgBox.Message("L'emissione è avvenuta correttamente ? (" + sTavoli.Count.ToString() + " Pagine)", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter)

                        If ris = MsgBoxResult.No Then

                            If sTavoli.Count > 1 Then
                                BoxMsgBox.Message("Riposizionare la carta nella stampante ed indicare da quale pagina ristampare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            Else
                                BoxMsgBox.Message("Riposizionare la carta nella stampante e confermare per la ristampa.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                            End If

                            Application.DoEvents()

                            Dim nPagRistampa As Long = 0

                            If sTavoli.Count > 1 Then
                                Dim frmCheckNumPag As New frmNumeroIntero
                                frmCheckNumPag.TextForm = "Numero di pagina da cui ristampare"
                                frmCheckNumPag.MaxNumber = sTavoli.Count()
                                If frmCheckNumPag.ShowDialog = DialogResult.OK Then
                                    nPagRistampa = frmCheckNumPag.Numero
                                End If
                                frmCheckNumPag.Close()
                            Else
                                nPagRistampa = 1
                            End If

                            Application.DoEvents()

                            If nPagRistampa >= 1 And nPagRistampa <= sTavoli.Count Then

                                'far partire la carta dopo fine vecchio stampato
                                oStmp.AvanzaPagina()
                                PrimoTavoloStampato = False

                                For Each oTavoloCur As DictionaryEntry In sTavoli
                                    If oTavoloCur.Key >= nPagRistampa Then
                                        For Each oCur As DictionaryEntry In oTavoloCur.Value
                                            Dim sTmp As String = oCur.Value
                                            If Not PrimoTavoloStampato AndAlso sTmp.StartsWith("Tav:") Then
                                                PrimoTavoloStampato = True
                                                oStmp.FontBoldEnable()
                                                oStmp.SendCommand(sTmp, False)
                                                oStmp.FontBoldDisable()
                                            Else
                                                oStmp.SendCommand(sTmp, False)
                                            End If
                                        Next
                                    End If
                                Next
                            Else
                                bRistampa = BoxMsgBox.Message("Non si è inserito alcun numero di pagina valido." + vbCrLf + "Abbandonare la ristampa ?", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.No
                            End If
                        Else
                            bRistampa = False
                        End If

                    End While

                End If
            Catch ex As Exception
                bError = False
            End Try

            ' Reached after the Try whether it succeeded or not, so the port is released in both
            ' cases.
            If oStmp.ComPort.IsOpen Then oStmp.Close()
            oStmp = Nothing

        End If

        Return bError
    End Function


#End Region

#Region " EPSON IMPATTO COM "

    ''' <summary>
    ''' Prints a receipt or an invoice on a serial Epson impact printer. It prints the raw document
    ''' rows instead of the description rows, replaces paper cuts with line feeds and feeds seven
    ''' lines at the end. It also writes the sent text to a file and has no reprint loop.
    ''' </summary>
    Function StampaRicevutaFattura_EpsonSerialeImpatto(ByVal nIdDoc As Long,
                                                       ByVal oPrinter As clsPrinter) As Boolean

        Dim bError As Boolean = True

        Dim oDocumento As New clsDocumento(nIdDoc, Me.oConnection)
        oDocumento.LoadScadenzePagamenti()

        Dim oStmp As clsEpsonImpattoCOM = Me.InitStampanteOrdineEpsonImpatto(oPrinter.Parametri)

        bError = oStmp IsNot Nothing
        If Not bError Then BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        If bError Then
            bError = oStmp.Open()
            If Not bError Then BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        'controllo se la carta è quasi finita
        If bError AndAlso oStmp.ControlloQuasiFineCarta() Then
            bError = BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If

        If bError Then
            bError = oStmp.ErrorMessage.Trim() = ""
            If Not bError Then
                BoxMsgBox.Message(oStmp.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        If Not bError AndAlso oStmp IsNot Nothing AndAlso oStmp.ComPort.IsOpen Then oStmp.Close()

        If bError Then

            Dim bDitta As Boolean = True

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                bDitta = oClientPC.GetProprieta("FATTURA_DOPPIA_COPIA") = "ABILITATO"
            Else
                bDitta = oClientPC.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA") = "ABILITATO"
            End If
            Dim oBill As Printers.KubeBill = New Printers.KubeBill(bDitta)

            ' This variant leaves the cash-desk and waiter headers blank. Receipts never receive
            ' the recipient block, even when paid on credit.
            oBill.header.Cassa = ""
            oBill.header.Cameriere = ""
            oBill.header.Tavolo = Me.GetNomiTavoli(nIdDoc)

            oBill.emittente.Denominazione = oDocumento.Mittente.Descr
            oBill.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim() + " " + oDocumento.Mittente.Civico
            oBill.emittente.Cap = oDocumento.Mittente.Cap
            oBill.emittente.Localita = oDocumento.Mittente.Localita
            oBill.emittente.Cf = oDocumento.Mittente.CodFisc
            oBill.emittente.Pi = oDocumento.Mittente.PartitaIVA
            oBill.emittente.Tel = oDocumento.Mittente.Telefono
            oBill.emittente.Fax = oDocumento.Mittente.Fax

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                oBill.header.Isfattura = True
                oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
            Else
                oBill.header.Isfattura = False
                oBill.intestazione.Denominazione = ""
                oBill.intestazione.Indirizzo = ""
                oBill.intestazione.Cap = ""
                oBill.intestazione.Localita = ""
                oBill.intestazione.Cf = ""
                oBill.intestazione.Pi = ""
            End If

            oBill.header.Fattura = oDocumento.Contatore.ToString()
            ' Only the date is printed here, as "dd-MM-yyyy", with no time.
            oBill.header.Data = Format(oDocumento.DataIns, "dd-MM-yyyy")

            oBill.footer.It_msg = ""
            oBill.footer.Eng_msg = ""

            If bError Then
                ' Main rows print with their description. Sub-rows with a positive quantity get a
                ' "+" prefix and their amounts. Sub-rows with zero or negative quantity get a "-"
                ' prefix and zero amounts, so they add nothing to the totals.
                For Each oRiga As clsRigaDocumento In oDocumento.Righe
                    If oRiga.SubRiga > 0 Then
                        If oRiga.Qta > 0 Then
                            oBill.addBody(oRiga.Qta, "+" + oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                        Else
                            oBill.addBody(oRiga.Qta, "-" + oRiga.Articolo.Descr, 0, 0, oRiga.Iva.Perc, 0, oRiga.PrezzoLordo)
                        End If
                    Else
                        oBill.addBody(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                    End If
                Next
            End If

            'sconto
            If bError Then
                For Each oScontoCur As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)

                    Dim oSconto As clsScontoDocumentoPerAliquota = oScontoCur.Value

                    If oSconto.ScontoInValore Then
                        oBill.addBody(1, "Sconto " + (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    Else
                        oBill.addBody(1, "Sconto " + Format(oDocumento.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    End If

                Next
            End If

            ' The collected amount is the document's whole paid amount, so credit and meal-voucher
            ' payments are not separated and no change is computed.
            oBill.pagamento.Importo = oDocumento.ImportoPagato
            Dim sModalitaPagamento As String = ""

            For Each oScad As clsScadenza In oDocumento.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    If sModalitaPagamento.Trim() = "" Then
                        sModalitaPagamento = oPag.ModPag.Descr
                    Else
                        If Not sModalitaPagamento.EndsWith(oPag.ModPag.Descr) Then
                            sModalitaPagamento = sModalitaPagamento + "," + oPag.ModPag.Descr
                        End If
                    End If
                Next
            Next
            oBill.pagamento.Descrizione = sModalitaPagamento

            If oClientPC.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                oBill.footer.It_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                oBill.footer.Eng_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                oBill.makeReceipt(oClientPC.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")

            Else

                oBill.makeReceipt(oClientPC.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")

            End If

            System.Threading.Thread.Sleep(500)

            Dim sCommandFile As String = ""

            Dim bPrimoTavolo As Boolean = False

            ' Each line that this routine sends is also appended to this file in the application
            ' folder. The file is deleted first, so it holds only the latest print. Errors while
            ' writing the file never stop printing.
            sCommandFile = My.Application.Info.DirectoryPath + "\epson_send_command.txt"

            Try
                If System.IO.File.Exists(sCommandFile) Then
                    System.IO.File.Delete(sCommandFile)
                End If
            Catch ex As Exception

            End Try

            Dim nBlock As Long = 5
            Dim nCounter As Long = nBlock

            For Each sLine As String In oBill.print_commands

                nCounter -= 1

                If nCounter <= 0 Then
                    nCounter = nBlock
                    System.Threading.Thread.Sleep(1000)
                End If

                If Not bPrimoTavolo AndAlso sLine.StartsWith("Tav:") Then
                    bPrimoTavolo = True
                    oStmp.FontBoldEnable()

                    oStmp.SendCommand(sLine, False)
                    Try
                        System.IO.File.AppendAllText(sCommandFile, sLine + vbCrLf)
                    Catch ex As Exception
                    End Try

                    oStmp.FontBoldDisable()
                ElseIf oBill.TranslateSingleCommand("TAGLIA_PARZIALE") = sLine Then
                    oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
                    Try
                        System.IO.File.AppendAllText(sCommandFile, oBill.TranslateSingleCommand("AVANZA_LINEA") + vbCrLf)
                    Catch ex As Exception
                    End Try
                Else
                    oStmp.SendCommand(sLine, False)
                    Try
                        System.IO.File.AppendAllText(sCommandFile, sLine + vbCrLf)
                    Catch ex As Exception
                    End Try

                End If
            Next

            ' Seven line feeds move the last printed lines past the printer's tear-off point.
            ' These feeds are not written to the command file.
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)
            oStmp.SendCommand(oBill.TranslateSingleCommand("AVANZA_LINEA"), False)


            If oStmp.ComPort.IsOpen Then oStmp.Close()
            oStmp = Nothing

        End If

        Return bError
    End Function

    ''' <summary>
    ''' Same key parser as InitStampanteCustomKubeCOM, with the same COM, BAUDRATE, PARITY, DATABITS
    ''' and STOPBITS keys, defaults and rule requiring a ";", but it builds a clsEpsonImpattoCOM.
    ''' </summary>
    Private Function InitStampanteOrdineEpsonImpatto(ByVal Parametri As String) As clsEpsonImpattoCOM

        Dim oStampanteOrdineEpson As clsEpsonImpattoCOM = Nothing

        Try

            If Parametri.Contains(";") Then

                Dim sTmp() As String = Parametri.Split(";")
                Dim sVar As String = ""
                Dim sVal As String = ""
                Dim sCur As String = ""

                Dim nComPort As Integer = 0
                Dim nBaudRate As Integer = 0
                Dim oParity As Parity = Parity.None
                Dim nDataBits As Integer = 0
                Dim oStopBits As StopBits = StopBits.One

                For Each sCur In sTmp
                    If sCur.Contains("=") Then

                        Dim sVarVal() As String = sCur.Split("=")

                        sVar = sVarVal(0)
                        sVal = sVarVal(1)

                        Select Case sVar
                            Case "COM"
                                nComPort = Val(sVal.ToUpper.Replace("COM", ""))
                            Case "BAUDRATE"
                                nBaudRate = Val(sVal)
                            Case "PARITY"
                                For Each oParitaCur As Parity In [Enum].GetValues(GetType(Parity))
                                    If oParitaCur.ToString() = sVal Then
                                        oParity = oParitaCur
                                        Exit For
                                    End If
                                Next
                            Case "DATABITS"
                                nDataBits = Val(sVal)
                            Case "STOPBITS"
                                For Each oStopBitCur As StopBits In [Enum].GetValues(GetType(StopBits))
                                    If oStopBitCur.ToString() = sVal OrElse CInt(oStopBitCur).ToString = sVal Then
                                        oStopBits = oStopBitCur
                                        Exit For
                                    End If
                                Next
                        End Select
                    End If
                Next

                ' Built from whatever was parsed. Missing keys keep their defaults, and errors
                ' surface only when Open is called.
                oStampanteOrdineEpson = New clsEpsonImpattoCOM(nComPort, nBaudRate, oParity, nDataBits, oStopBits)
            End If

        Catch ex As Exception
            oStampanteOrdineEpson = Nothing
        End Try

        Return oStampanteOrdineEpson

    End Function

#End Region

#Region " EPSON TM-L90P "

    ''' <summary>
    ''' Prints a receipt or an invoice on a serial Epson TM-L90P, driven through the Custom Kube
    ''' serial class. It uses the same open retry as the Kube serial routine but sends the commands
    ''' once, with no page tracking or reprint loop.
    ''' </summary>
    Function StampaRicevutaFattura_EpsonTML90Seriale(ByVal nIdDoc As Long,
                                                     ByVal oPrinter As clsPrinter)

        Dim bError As Boolean = True

        Dim oDocumento As New clsDocumento(nIdDoc, Me.oConnection)
        oDocumento.LoadScadenzePagamenti()

        ' The COM parameter string uses the same format as the Kube serial printers, and commands
        ' go through clsCustomKubeCOM.
        Dim oStmp As clsCustomKubeCOM = Me.InitStampanteCustomKubeCOM(oPrinter.Parametri)

        bError = oStmp IsNot Nothing
        If Not bError Then BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

        If bError Then
            bError = oStmp.Open()

            If Not bError Then
                Try
                    oStmp.Close()
                Catch ex As Exception
                End Try

                Try
                    bError = oStmp.Open()
                Catch ex As Exception
                    bError = False
                End Try

            End If

            If Not bError Then BoxMsgBox.Message("Impossibile comunicare con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If

        'controllo se la carta è quasi finita
        If bError AndAlso oStmp.ControlloQuasiFineCarta() Then
            bError = BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If

        If bError Then
            bError = oStmp.ErrorMessage.Trim() = ""
            If Not bError Then
                BoxMsgBox.Message(oStmp.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        If Not bError AndAlso oStmp IsNot Nothing AndAlso oStmp.ComPort.IsOpen Then oStmp.Close()

        If bError Then

            Dim bDitta As Boolean = True

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                bDitta = oClientPC.GetProprieta("FATTURA_DOPPIA_COPIA") = "ABILITATO"
            Else
                bDitta = oClientPC.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA") = "ABILITATO"
            End If
            Dim oBill As Printers.KubeBill = New Printers.KubeBill(bDitta)

            oBill.header.Cassa = ""
            oBill.header.Cameriere = ""
            oBill.header.Tavolo = Me.GetNomiTavoli(nIdDoc)

            oBill.emittente.Denominazione = oDocumento.Mittente.Descr
            oBill.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim() + " " + oDocumento.Mittente.Civico
            oBill.emittente.Cap = oDocumento.Mittente.Cap
            oBill.emittente.Localita = oDocumento.Mittente.Localita
            oBill.emittente.Cf = oDocumento.Mittente.CodFisc
            oBill.emittente.Pi = oDocumento.Mittente.PartitaIVA
            oBill.emittente.Tel = oDocumento.Mittente.Telefono
            oBill.emittente.Fax = oDocumento.Mittente.Fax

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                oBill.header.Isfattura = True
                oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
            Else
                oBill.header.Isfattura = False
                oBill.intestazione.Denominazione = ""
                oBill.intestazione.Indirizzo = ""
                oBill.intestazione.Cap = ""
                oBill.intestazione.Localita = ""
                oBill.intestazione.Cf = ""
                oBill.intestazione.Pi = ""
            End If

            oBill.header.Fattura = oDocumento.Contatore.ToString()
            oBill.header.Data = Format(oDocumento.DataIns, "dd-MM-yyyy")

            oBill.footer.It_msg = ""
            oBill.footer.Eng_msg = ""

            If bError Then
                For Each oRiga As clsRigaDocumento In oDocumento.Righe
                    If oRiga.SubRiga > 0 Then
                        ' A sub-row is left out only when its quantity is exactly 1 and its unit
                        ' code is "NR". Any other quantity or unit prints it.
                        If oRiga.Qta <> 1 Or oRiga.ScalaUdm.Sigla <> "NR" Then
                            ' A printed sub-row gets " + " when its article's Varianti list holds
                            ' an entry under its own id marked InAggiunta, and " - " for an entry
                            ' of another kind. Without such an entry it gets three spaces, which
                            ' indents it under its main row.
                            If oRiga.Articolo.Varianti.Contains(oRiga.Articolo.IdArticolo.ToString()) Then
                                If CType(oRiga.Articolo.Varianti(oRiga.Articolo.IdArticolo.ToString()), ClassiArticolo.ClassiArticoli.clsVarianteArticolo).TipoVariante = ClassiArticolo.ClassiArticoli.clsVarianteArticolo.DefTipoVariante.InAggiunta Then
                                    oBill.addBody(oRiga.Qta, " + " + oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                                Else
                                    oBill.addBody(oRiga.Qta, " - " + oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                                End If
                            Else
                                oBill.addBody(oRiga.Qta, "   " + oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                            End If
                        End If
                    Else
                        oBill.addBody(oRiga.Qta, oRiga.Articolo.Descr, oRiga.ImportoScontato, oRiga.ImponibileScontato, oRiga.Iva.Perc, oRiga.ImportoScontato - oRiga.ImponibileScontato, oRiga.PrezzoLordo)
                    End If
                Next
            End If

            'sconto
            If bError Then
                For Each oScontoCur As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)

                    Dim oSconto As clsScontoDocumentoPerAliquota = oScontoCur.Value

                    If oSconto.ScontoInValore Then
                        oBill.addBody(1, "Sconto " + (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    Else
                        oBill.addBody(1, "Sconto " + Format(oDocumento.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    End If
                Next
            End If

            ' As in the impact-printer routine, the collected amount is the total paid and no
            ' change is shown.
            oBill.pagamento.Importo = oDocumento.ImportoPagato
            Dim sModalitaPagamento As String = ""

            For Each oScad As clsScadenza In oDocumento.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    If sModalitaPagamento.Trim() = "" Then
                        sModalitaPagamento = oPag.ModPag.Descr
                    Else
                        If Not sModalitaPagamento.EndsWith(oPag.ModPag.Descr) Then
                            sModalitaPagamento = sModalitaPagamento + "," + oPag.ModPag.Descr
                        End If
                    End If
                Next
            Next
            oBill.pagamento.Descrizione = sModalitaPagamento

            If oClientPC.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                oBill.footer.It_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                oBill.footer.Eng_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                oBill.makeReceipt(oClientPC.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")

            Else

                oBill.makeReceipt(oClientPC.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")

            End If

            System.Threading.Thread.Sleep(500)

            Dim bPrimoTavolo As Boolean = False

            ' The commands are sent once with the first "Tav:" line in bold. Any partial cut in
            ' the list is sent to the printer unchanged.
            For Each sLine As String In oBill.print_commands
                If Not bPrimoTavolo AndAlso sLine.StartsWith("Tav:") Then
                    bPrimoTavolo = True
                    oStmp.FontBoldEnable()
                    oStmp.SendCommand(sLine, False)
                    oStmp.FontBoldDisable()
                Else
                    oStmp.SendCommand(sLine, False)
                End If
            Next

            If oStmp.ComPort.IsOpen Then oStmp.Close()
            oStmp = Nothing

        End If

        Return bError

    End Function


#End Region

#Region " DEMO NON FISCALE "

    ''' <summary>
    ''' Renders the receipt or invoice on an on-screen non-fiscal printer with a background image.
    ''' No port is opened, but the paper and error checks, bill building and footer rules still
    ''' apply.
    ''' </summary>
    Function StampaRicevutaFattura_DemoNonFiscale(ByVal nIdDoc As Long,
                                                  ByVal oPrinter As clsPrinter) As Boolean

        Dim bError As Boolean = True

        Dim oDocumento As New clsDocumento(nIdDoc, Me.oConnection)
        oDocumento.LoadScadenzePagamenti()

        ' The on-screen printer is created directly, so the Nothing check below always passes and
        ' the background image is set.
        Dim oStmp As clsPrinterNonFiscaleVideo = New clsPrinterNonFiscaleVideo()

        bError = oStmp IsNot Nothing

        If bError Then
            oStmp.SetImage(My.Resources.BackRicevutaFattura)
        Else
            BoxMsgBox.Message("Impossibile inizializzare la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End If


        ' The low-paper question and the ErrorMessage check are kept so that this printer follows
        ' the same path as the real devices.
        If bError AndAlso oStmp.ControlloQuasiFineCarta() Then
            bError = BoxMsgBox.Message("Carta quasi finita, proseguire comunque ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes
        End If

        If bError Then
            bError = oStmp.ErrorMessage.Trim() = ""
            If Not bError Then
                BoxMsgBox.Message(oStmp.ErrorMessage, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
        End If

        If bError Then

            Dim bDitta As Boolean = True

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                bDitta = oClientPC.GetProprieta("FATTURA_DOPPIA_COPIA") = "ABILITATO"
            Else
                bDitta = oClientPC.GetProprieta("RICEVUTA_FISCALE_DOPPIA_COPIA") = "ABILITATO"
            End If
            Dim oBill As Printers.KubeBill = New Printers.KubeBill(bDitta)

            oBill.header.Cassa = ""
            oBill.header.Cameriere = ""
            oBill.header.Tavolo = Me.GetNomiTavoli(nIdDoc)

            oBill.emittente.Denominazione = oDocumento.Mittente.Descr
            oBill.emittente.Indirizzo = oDocumento.Mittente.Indirizzo.Trim() + " " + oDocumento.Mittente.Civico
            oBill.emittente.Cap = oDocumento.Mittente.Cap
            oBill.emittente.Localita = oDocumento.Mittente.Localita
            oBill.emittente.Cf = oDocumento.Mittente.CodFisc
            oBill.emittente.Pi = oDocumento.Mittente.PartitaIVA
            oBill.emittente.Tel = oDocumento.Mittente.Telefono
            oBill.emittente.Fax = oDocumento.Mittente.Fax

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then
                oBill.header.Isfattura = True
                oBill.intestazione.Denominazione = oDocumento.Destinatario.Descr
                oBill.intestazione.Indirizzo = oDocumento.Destinatario.Indirizzo.Trim() + " " + oDocumento.Destinatario.Civico
                oBill.intestazione.Cap = oDocumento.Destinatario.Cap
                oBill.intestazione.Localita = "(" + oDocumento.Destinatario.Prov.Trim() + ") " + oDocumento.Destinatario.Localita
                oBill.intestazione.Cf = oDocumento.Destinatario.CodFisc
                oBill.intestazione.Pi = oDocumento.Destinatario.PartitaIVA
            Else
                oBill.header.Isfattura = False
                oBill.intestazione.Denominazione = ""
                oBill.intestazione.Indirizzo = ""
                oBill.intestazione.Cap = ""
                oBill.intestazione.Localita = ""
                oBill.intestazione.Cf = ""
                oBill.intestazione.Pi = ""
            End If

            oBill.header.Fattura = oDocumento.Contatore.ToString()
            oBill.header.Data = Format(oDocumento.DataIns, "dd-MM-yyyy")

            oBill.footer.It_msg = ""
            oBill.footer.Eng_msg = ""

            'prospetto descrizioni
            If bError Then
                For Each oRigaDescrizione As clsSingleRigaDescriptorRicevuteFatture In clsDocumento.GetRigheDescrizioniRicevuteFatture(oDocumento)
                    oBill.addBody(oRigaDescrizione.Qta, oRigaDescrizione.Descrizione, oRigaDescrizione.Importo, oRigaDescrizione.Imponibile, oRigaDescrizione.PercIva, oRigaDescrizione.ValIva, oRigaDescrizione.Prezzo)
                Next
            End If

            'sconto
            If bError Then
                For Each oScontoCur As DictionaryEntry In clsScontoDocumentoPerAliquota.CalcProspettoSconti(oDocumento)

                    Dim oSconto As clsScontoDocumentoPerAliquota = oScontoCur.Value

                    If oSconto.ScontoInValore Then
                        oBill.addBody(1, "Sconto " + (-oSconto.TotaleScontoLordo).ToString("#,##0.00"), -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    Else
                        oBill.addBody(1, "Sconto " + Format(oDocumento.PercSconto, "#,##0.00") + " %", -oSconto.TotaleScontoLordo, -oSconto.TotaleScontoNetto, oSconto.PercIva, -oSconto.TotaleValoreIvaSconto, -oSconto.TotaleScontoLordo)
                    End If

                Next
            End If

            oBill.pagamento.Importo = oDocumento.ImportoPagato
            Dim sModalitaPagamento As String = ""

            For Each oScad As clsScadenza In oDocumento.Scadenze
                For Each oPag As clsPagamento In oScad.Pagamenti
                    If sModalitaPagamento.Trim() = "" Then
                        sModalitaPagamento = oPag.ModPag.Descr
                    Else
                        If Not sModalitaPagamento.EndsWith(oPag.ModPag.Descr) Then
                            sModalitaPagamento = sModalitaPagamento + "," + oPag.ModPag.Descr
                        End If
                    End If
                Next
            Next
            oBill.pagamento.Descrizione = sModalitaPagamento

            If oClientPC.GetProprieta("FOOTER_RICEVUTA_ABILITATO", "") = "ABILITATO" Then
                oBill.footer.It_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA1", "")
                oBill.footer.Eng_msg = oClientPC.GetProprieta("FOOTER_RICEVUTA_RIGA2", "")
            End If

            If oDocumento.TipoDocumento.IdTipoDocumento = clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA Then

                oBill.makeReceipt(oClientPC.GetProprieta("FATTURA_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("FATTURA_PREFINCATA", "ABILITATO") = "ABILITATO")

            Else

                oBill.makeReceipt(oClientPC.GetProprieta("RICEVUTA_FISCALE_BLACKMARK", "ABILITATO") = "DISABILITATO",
                                  oClientPC.GetProprieta("RICEVUTA_FISCALE_PREFINCATA", "ABILITATO") = "ABILITATO")

            End If

            Dim bPrimoTavolo As Boolean = False

            For Each sLine As String In oBill.print_commands

                ' Removes CR, LF, NUL and backspace characters from each command before it is
                ' drawn. Other control characters in the command text are left in place.
                sLine = sLine.Replace(ControlChars.CrLf, "")
                sLine = sLine.Replace(ControlChars.Cr, "")
                sLine = sLine.Replace(ControlChars.Lf, "")
                sLine = sLine.Replace(ControlChars.NullChar, "")
                sLine = sLine.Replace(ControlChars.Back, "")

                If Not bPrimoTavolo AndAlso sLine.StartsWith("Tav:") Then
                    bPrimoTavolo = True
                    oStmp.FontBoldEnable()
                    oStmp.PrintLine(sLine)
                    oStmp.FontBoldDisable()
                Else
                    oStmp.PrintLine(sLine)
                End If
            Next

            ' Ends the on-screen print with a partial cut, which is what closes the rendered page.
            oStmp.TaglioParziale()

            oStmp = Nothing

        End If

        ' True unless the operator refused to continue on low paper or the on-screen printer
        ' reported an error.
        Return bError
    End Function


#End Region

End Class
End Namespace
