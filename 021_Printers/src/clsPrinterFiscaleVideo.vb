''' <summary>
''' Simulates a fiscal printer on screen by writing each receipt, invoice or non-fiscal document as
''' text lines into a lazily created frmDemoPrinter, with each document marked "NON FISCALE". Sale,
''' discount and payment amounts go into three per-document lists, and the closing call sums them
''' into total, paid and change. Sale and discount amounts also go to a shared per-department
''' register that outlives documents and instances. The expected order is open (which clears the
''' lists and the form and prints the company header), rows, payments, close, then a cut or CLOSE
''' call that exposes the form and drops it, so the next document gets a new form. Day closing and
''' department reading print the register, and day closing also zeroes it, while the hardware,
''' serial and error members do no work and report success or fixed values.
''' </summary>
Public Class clsPrinterFiscaleVideo
	Implements IPrinterFiscale
       ''' <summary>
       ''' Backing field for FormToView; Nothing means no form is open and the next access builds a
       ''' new one.
       ''' </summary>
       Private oFrmView As frmDemoPrinter
       Private Property FormToView() As frmDemoPrinter
           Get
               ' Lazy creation: after a method sets FormToView to Nothing, the next AddText, Clear
               ' or DisplayText call starts on a fresh, empty form.
               If oFrmView Is Nothing Then oFrmView = New frmDemoPrinter
               Return oFrmView
           End Get
           Set(ByVal Value As frmDemoPrinter)
               oFrmView = Value
           End Set
       End Property
       ''' <summary>
       ''' Per-document amounts keyed by their insertion count (0, 1, 2, ...), so keys never collide
       ''' and the sorted order matches insertion order. Open calls empty them and close calls sum
       ''' them.
       ''' </summary>
       Private oPagamenti As New SortedList
       ''' <summary>
       ''' Gross sale amounts added by RigaVenditaRepartoFiscale, summed into TOTALE.
       ''' </summary>
       Private oImporti As New SortedList
       ''' <summary>
       ''' Discount amounts, stored as positive values and subtracted from TOTALE when the document
       ''' closes.
       ''' </summary>
       Private oSconti As New SortedList

       ''' <summary>
       ''' Last sale description and department number, set by each sale line and exposed through
       ''' the CheckLast properties.
       ''' </summary>
       Private cCheckDesc As String = ""
       Private nCheckReparto As Integer = 0
       ''' <summary>
       ''' Description of the most recent payment line, set by RigaPagamento.
       ''' </summary>
       Private cCheckLastDescPagamento As String = ""

       ''' <summary>
       ''' Only stores the connection and printer id; nothing is opened, and the form is created on
       ''' first use.
       ''' </summary>
       Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal IdPrinterValue As Long)
           Me.Connection = Connection
           nIdPrinter = IdPrinterValue
       End Sub

       ''' <summary>
       ''' Cancelling does not touch the lists or the form, so the lines already shown stay until
       ''' the next open call clears them.
       ''' </summary>
       Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
           Return True
       End Function

       Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
           Return True
       End Function

       ''' <summary>
       ''' Starts a receipt by emptying the three amount lists and the form, then printing the "NON
       ''' FISCALE" banner, one centred line per company header entry, and a blank separator.
       ''' </summary>
       Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
           oPagamenti.Clear()
           oImporti.Clear()
           oSconti.Clear()

           FormToView.Clear()
           ' Comes from the shared cache in clsInfoMiaAzienda, so only the first successful read
           ' queries the database.
           Dim oInfoAzienda As SortedList = clsInfoMiaAzienda.GetData(Connection)
           FormToView.AddText("NON FISCALE", HorizontalAlignment.Center)
           Dim dicIterator2 As IDictionaryEnumerator = oInfoAzienda.GetEnumerator()
           While dicIterator2.MoveNext()
               Dim de As DictionaryEntry = dicIterator2.Current
               FormToView.AddText(de.Value.ToString(), HorizontalAlignment.Center)
           End While
           FormToView.AddText(" ", HorizontalAlignment.Left)

           Return True
       End Function

       ''' <summary>
       ''' Same header as ApriScontrino; Importo and IdFattura do not affect the output.
       ''' </summary>
       Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal IdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
           oPagamenti.Clear()
           oImporti.Clear()
           oSconti.Clear()

           FormToView.Clear()
           Dim oInfoAzienda As SortedList = clsInfoMiaAzienda.GetData(Connection)
           FormToView.AddText("NON FISCALE", HorizontalAlignment.Center)
           Dim dicIterator2 As IDictionaryEnumerator = oInfoAzienda.GetEnumerator()
           While dicIterator2.MoveNext()
               Dim de As DictionaryEntry = dicIterator2.Current
               FormToView.AddText(de.Value.ToString(), HorizontalAlignment.Center)
           End While
           FormToView.AddText(" ", HorizontalAlignment.Left)
           Return True
       End Function

       ''' <summary>
       ''' Shares its closing logic with ChiudiScontrino. The lists are left filled, so a second
       ''' close without reopening prints the same totals again.
       ''' </summary>
       Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura

           FormToView.AddText(" ", HorizontalAlignment.Left)
           Dim Totale As Decimal = 0
           Dim Pagato As Decimal = 0
           Dim dicSommatorie As IDictionaryEnumerator = oImporti.GetEnumerator()
           While dicSommatorie.MoveNext()
               Dim de As DictionaryEntry = dicSommatorie.Current
               ' Values are Object and are added under late binding into a Decimal total.
               Totale += de.Value
           End While
           Dim dicSconti As IDictionaryEnumerator = oSconti.GetEnumerator()
           While dicSconti.MoveNext()
               Dim de As DictionaryEntry = dicSconti.Current
               Totale -= de.Value
           End While

           Dim dicPagamenti As IDictionaryEnumerator = oPagamenti.GetEnumerator()
           While dicPagamenti.MoveNext()
               Dim de As DictionaryEntry = dicPagamenti.Current
               Pagato += de.Value
           End While
           ' TOTALE is sales minus discounts. For example, a 10.00 sale and a 2.00 discount give
           ' 8.00, and a 10.00 payment then adds RESTO 2.00.
           FormToView.AddText("TOTALE", Totale)
           FormToView.AddText("PAGATO", Pagato)
           ' Change is printed only when the customer paid more than the total; an exact or short
           ' payment prints no RESTO line.
           If Pagato > Totale Then
               FormToView.AddText("RESTO", Pagato - Totale)
           End If
           ' The close stamp uses the local clock in day-month-year hours.minutes form.
           FormToView.AddText(Format(Now(), "dd-MM-yyyy HH.mm"), HorizontalAlignment.Center)
           FormToView.AddText("NON FISCALE", HorizontalAlignment.Center)
           Return True
       End Function

       ''' <summary>
       ''' Zeroes every department total in the shared register; the current document's lists are
       ''' left alone.
       ''' </summary>
       Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
           clsTotalizzatoriPerReparto.AzzeraReparti()
           Return True
       End Function

       ''' <summary>
       ''' Serial settings have no meaning for the on-screen printer: the getter returns a fixed
       ''' value and the setter drops what it is given.
       ''' </summary>
       Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
           Get
               Return 0
           End Get
           Set(ByVal Value As Integer)

           End Set
       End Property

       ''' <summary>
       ''' Status checks always succeed, so callers never see a paper, cover or busy condition from
       ''' this printer.
       ''' </summary>
       Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
           Return True
       End Function

       Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
           Return True
       End Function

       ''' <summary>
       ''' Sums oImporti minus oSconti into the total and oPagamenti into the amount paid, then
       ''' prints TOTALE, PAGATO, an optional RESTO, a timestamp and the closing banner. It does not
       ''' expose the form; a cut call does that.
       ''' </summary>
       Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino


           FormToView.AddText(" ", HorizontalAlignment.Left)
           Dim Totale As Decimal = 0
           Dim Pagato As Decimal = 0
           Dim dicSommatorie As IDictionaryEnumerator = oImporti.GetEnumerator()
           While dicSommatorie.MoveNext()
               Dim de As DictionaryEntry = dicSommatorie.Current
               Totale += de.Value
           End While
           Dim dicSconti As IDictionaryEnumerator = oSconti.GetEnumerator()
           While dicSconti.MoveNext()
               Dim de As DictionaryEntry = dicSconti.Current
               Totale -= de.Value
           End While

           Dim dicPagamenti As IDictionaryEnumerator = oPagamenti.GetEnumerator()
           While dicPagamenti.MoveNext()
               Dim de As DictionaryEntry = dicPagamenti.Current
               Pagato += de.Value
           End While
           FormToView.AddText("TOTALE", Totale)
           FormToView.AddText("PAGATO", Pagato)
           If Pagato > Totale Then
               FormToView.AddText("RESTO", Pagato - Totale)
           End If
           FormToView.AddText(Format(Now(), "dd-MM-yyyy HH.mm"), HorizontalAlignment.Center)
           FormToView.AddText("NON FISCALE", HorizontalAlignment.Center)
           Return True
       End Function

       ''' <summary>
       ''' Prints the day-closing report built by clsTotalizzatoriPerReparto.ChiusuraGiornata, shows
       ''' it, and drops the form. Building that report zeroes every department, so a second call
       ''' shows a total of 0.00.
       ''' </summary>
       Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
           FormToView.Clear()
           ' Each word is centred in 20 characters, giving a 40-character text made of two halves.
           DisplayText = clsTotalizzatoriPerReparto.PadCenter("CHIUSURA", 20) & clsTotalizzatoriPerReparto.PadCenter("GIORNATA", 20)

           Dim reparti As IDictionaryEnumerator = clsTotalizzatoriPerReparto.ChiusuraGiornata(Connection).GetEnumerator()
           While reparti.MoveNext()
               Dim de As DictionaryEntry = reparti.Current
               FormToView.AddText(de.Value.ToString(), HorizontalAlignment.Left)
           End While

           FormToView.AddText(" ", HorizontalAlignment.Left)
           FormToView.Expose()
           ' Drops the reference so that the following document starts on a new form.
           FormToView = Nothing
           ' Clearing the lists here means a close issued after the day closing prints zero
           ' totals.
           oPagamenti.Clear()
           oImporti.Clear()
           oSconti.Clear()
           Return True
       End Function

       Public Function CloseComPort() As Boolean Implements IPrinterFiscale.CloseComPort
           Return True
       End Function

       Public Property ComPort() As Integer Implements IPrinterFiscale.ComPort
           Get
               Return 0
           End Get
           Set(ByVal Value As Integer)

           End Set
       End Property

       ''' <summary>
       ''' Paper checking is not simulated, so it reads as disabled and cannot be turned on.
       ''' </summary>
       Public Property ControlloCarta() As Boolean Implements IPrinterFiscale.ControlloCarta
           Get
               Return False
           End Get
           Set(ByVal Value As Boolean)

           End Set
       End Property

       Public Property DataBits() As Byte Implements IPrinterFiscale.DataBits
           Get
               Return 0
           End Get
           Set(ByVal Value As Byte)

           End Set
       End Property

       ''' <summary>
       ''' Write-only, and forwarded straight to the form's own DisplayText; it creates the form if
       ''' none exists.
       ''' </summary>
       Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
           Set(ByVal Value As String)
               FormToView.DisplayText = Value
           End Set
       End Property

       ''' <summary>
       ''' Ends a non-fiscal document by exposing the form built since DocNonFiscaleOPEN and
       ''' releasing it.
       ''' </summary>
       Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
           FormToView.Expose()
           FormToView = Nothing
           Return True
       End Function

       ''' <summary>
       ''' Prints the same company header as the open calls but without clearing the form, so it
       ''' belongs after DocNonFiscaleOPEN.
       ''' </summary>
       Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
           Dim oInfoAzienda As SortedList = clsInfoMiaAzienda.GetData(Connection)
           FormToView.AddText("NON FISCALE", HorizontalAlignment.Center)
           Dim dicIterator2 As IDictionaryEnumerator = oInfoAzienda.GetEnumerator()
           While dicIterator2.MoveNext()
               Dim de As DictionaryEntry = dicIterator2.Current
               FormToView.AddText(de.Value.ToString(), HorizontalAlignment.Center)
           End While
           FormToView.AddText(" ", HorizontalAlignment.Left)
           Return True
       End Function

       ''' <summary>
       ''' Only clears the form; the receipt amount lists are not touched by non-fiscal documents.
       ''' </summary>
       Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN
           FormToView.Clear()
           Return True
       End Function

       ''' <summary>
       ''' The font choice is ignored; every plain non-fiscal line is left-aligned.
       ''' </summary>
       Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
           FormToView.AddText(cDesc, HorizontalAlignment.Left)
           Return True
       End Function

       ''' <summary>
       ''' Uses the AddText overload that takes an amount, the same one used for sale and total
       ''' lines.
       ''' </summary>
       Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
           FormToView.AddText(cDesc, Importo)
           Return True
       End Function

       ''' <summary>
       ''' Returns a two-element array with the second element set to an empty string.
       ''' </summary>
       Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
           Dim cRighe(1) As String
           Try
               cRighe(1) = ""
           Catch ex As Exception
           End Try
           Return cRighe
       End Function

       ''' <summary>
       ''' Set by each sale line to the latest product description.
       ''' </summary>
       Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
           Get
               Return cCheckDesc
           End Get
           Set(ByVal value As String)
               cCheckDesc = value
           End Set
       End Property

       ''' <summary>
       ''' Set from Integer.Parse of the department string, so "05" is stored as 5.
       ''' </summary>
       Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
           Get
               Return nCheckReparto
           End Get
           Set(ByVal value As Integer)
               nCheckReparto = value
           End Set
       End Property

       Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
           Get
               Return cCheckLastDescPagamento
           End Get
           Set(ByVal Value As String)
               cCheckLastDescPagamento = Value
           End Set
       End Property

       ''' <summary>
       ''' Error reporting is inert: the description is always empty and the number codes are always
       ''' zero, and setters discard their values.
       ''' </summary>
       Public Property ErrorDescription() As String Implements IPrinterFiscale.ErrorDescription
           Get
               Return ""
           End Get
           Set(ByVal Value As String)

           End Set
       End Property

       Public Property ErrorNumber() As Integer Implements IPrinterFiscale.ErrorNumber
           Get
               Return 0
           End Get
           Set(ByVal Value As Integer)

           End Set
       End Property

       Public Property ExternalErrorCode() As Integer Implements IPrinterFiscale.ExternalErrorCode
           Get
               Return 0
           End Get
           Set(ByVal Value As Integer)

           End Set
       End Property

       ''' <summary>
       ''' The simulated clock cannot be set; GetDataOra always returns the machine's current time.
       ''' </summary>
       Public Function ImpostaDataOra(ByVal dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra
           Return True
       End Function

       Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
           Return True
       End Function

       ''' <summary>
       ''' Shows the current department totals under the company header, then exposes and drops the
       ''' form. Unlike ChiusuraGiornata it leaves the totals unchanged.
       ''' </summary>
       Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
           DisplayText = clsTotalizzatoriPerReparto.PadCenter("LETTURA", 20) & clsTotalizzatoriPerReparto.PadCenter("REPARTI", 20)

           FormToView.Clear()
           Dim oInfoAzienda As SortedList = clsInfoMiaAzienda.GetData(Connection)
           FormToView.AddText("NON FISCALE", HorizontalAlignment.Center)

           Dim dicIterator2 As IDictionaryEnumerator = oInfoAzienda.GetEnumerator()
           While dicIterator2.MoveNext()
               Dim de As DictionaryEntry = dicIterator2.Current
               FormToView.AddText(de.Value.ToString(), HorizontalAlignment.Center)
           End While
           FormToView.AddText(" ", HorizontalAlignment.Left)

           Dim reparti As IDictionaryEnumerator = clsTotalizzatoriPerReparto.LetturaReparti().GetEnumerator()
           While reparti.MoveNext()
               Dim de As DictionaryEntry = reparti.Current
               FormToView.AddText(de.Value.ToString(), HorizontalAlignment.Left)
           End While
           FormToView.AddText(" ", HorizontalAlignment.Left)
           FormToView.Expose()
           FormToView = Nothing
           Return True
       End Function

       ''' <summary>
       ''' Fixed model name reported to callers for the on-screen printer.
       ''' </summary>
       Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
           Get
               Return "DEMO FISCALE"
           End Get
       End Property

       Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
           Get
               Return ""
           End Get
       End Property

       ''' <summary>
       ''' Opening and port handling succeed without doing anything, since no device is attached.
       ''' </summary>
       Public Function Open() As Boolean Implements IPrinterFiscale.Open
           Return True
       End Function

       Public Property OpenComPort() As Integer Implements IPrinterFiscale.OpenComPort
           Get
               Return 0
           End Get
           Set(ByVal Value As Integer)

           End Set
       End Property

       Public Property Parity() As System.IO.Ports.Parity Implements IPrinterFiscale.Parity
           Get
               Return IO.Ports.Parity.None
           End Get
           Set(ByVal Value As System.IO.Ports.Parity)

           End Set
       End Property

       Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
           Return True
       End Function

       ''' <summary>
       ''' Adds a blank separator before the first payment of the document, then records the amount
       ''' and prints the line. Several payments are summed at close, for example 5.00 cash plus
       ''' 10.00 card gives PAGATO 15.00.
       ''' </summary>
       Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento


           ' Guards against a Nothing list even though the field is created when declared and only
           ' cleared elsewhere.
           If oPagamenti Is Nothing Then oPagamenti = New SortedList
           If oPagamenti.Count = 0 Then FormToView.AddText(" ", HorizontalAlignment.Left)
           oPagamenti.Add(oPagamenti.Count, Importo)
           ' Remembered for CheckLastDescPagamento; later payments overwrite it.
           cCheckLastDescPagamento = Descrizione

           FormToView.AddText(Descrizione, Importo)

           Return True
       End Function

       ''' <summary>
       ''' The line is printed with a negative amount, the list keeps the positive discount for
       ''' subtraction at close, and the department total is reduced by the same amount.
       ''' </summary>
       Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale
           FormToView.AddText(cReparto & " " & Descrizione, -ImportoSconto)
           oSconti.Add(oSconti.Count, ImportoSconto)
           ' A department code not in the register, such as "5" instead of "05", is silently
           ' ignored by AddValueReparto.
           clsTotalizzatoriPerReparto.AddValueReparto(cReparto, -ImportoSconto)
           Return True
       End Function

       ''' <summary>
       ''' Description-only line; it adds nothing to the totals or the department register.
       ''' </summary>
       Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
           FormToView.AddText(Descrizione, HorizontalAlignment.Left)
           Return True
       End Function

       Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
           FormToView.AddText(Descrizione, Importo)
           Return True
       End Function
       ''' <summary>
       ''' Prints the line, adds the amount to the document total, records the last description and
       ''' department, and adds the amount to the department register.
       ''' </summary>
       Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
           FormToView.AddText(cReparto & " " & Descrizione, Importo)
           oImporti.Add(oImporti.Count, Importo)
           Me.CheckLastDescProd = Descrizione
           ' Integer.Parse throws on a non-numeric department code, and because it runs before
           ' AddValueReparto, such a line is counted in oImporti but not in the register.
           Me.CheckLastReparto = Integer.Parse(cReparto)
           clsTotalizzatoriPerReparto.AddValueReparto(cReparto, Importo)
           Return True
       End Function
       ''' <summary>
       ''' Quantity appears only in the printed text; Importo is taken as the line amount and is not
       ''' multiplied by Quantita.
       ''' </summary>
       Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale
           FormToView.AddText(cReparto & " " & Descrizione & " x " & Quantita.ToString.Trim, Importo)
           oImporti.Add(oImporti.Count, Importo)
           Me.CheckLastDescProd = Descrizione
           Me.CheckLastReparto = Integer.Parse(cReparto)
           clsTotalizzatoriPerReparto.AddValueReparto(cReparto, Importo)
           Return True
       End Function

       ''' <summary>
       ''' Period reports are not simulated; the ByRef command and error arguments are returned
       ''' unchanged.
       ''' </summary>
       Public Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
           Return True
       End Function

       Public Function StampaGiornalePeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
           Return True
       End Function

       Public Property StopBit() As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
           Get
               Return IO.Ports.StopBits.None
           End Get
           Set(ByVal Value As System.IO.Ports.StopBits)

           End Set
       End Property

       Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra
           Return Now
       End Function

       ''' <summary>
       ''' Both cut calls end a document by exposing the form and dropping it, so the next output
       ''' opens a new form.
       ''' </summary>
       Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
           FormToView.Expose()
           FormToView = Nothing
           Return True
       End Function

       Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
           FormToView.Expose()
           FormToView = Nothing
           Return True
       End Function

       ''' <summary>
       ''' Used by every header and day-closing call to read company data.
       ''' </summary>
       Public Property Connection() As Priradex.Data.IConnection Implements IPrinterFiscale.Connection
           Get
               Return oConnection
           End Get
           Set(ByVal Value As Priradex.Data.IConnection)
               oConnection = Value
           End Set
       End Property
       Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal, ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String, ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog
           Return True
       End Function

       ''' <summary>
       ''' Printer id given to the constructor; only stored and returned.
       ''' </summary>
       Private nIdPrinter As Long = 0
       Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
           Get
               Return nIdPrinter
           End Get
           Set(ByVal Value As Long)
               nIdPrinter = Value
           End Set
       End Property

       Private oConnection As Priradex.Data.IConnection


       ''' <summary>
       ''' Returns are accepted but not printed or subtracted from the department register.
       ''' </summary>
       Public Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
           Return True
       End Function

       ''' <summary>
       ''' Shared cache of the company header lines. Every instance and every connection sees the
       ''' data from the first successful read.
       ''' </summary>
       Private Class clsInfoMiaAzienda
           Private Shared Data As SortedList
           Private Shared Initialized As Boolean = False
           Private Sub New()

           End Sub
           Public Sub InitData(ByVal Connection As Priradex.Data.IConnection)

           End Sub
           ''' <summary>
           ''' The cached list is keyed 0 to 4 in print order: name, address with street number,
           ''' postcode locality (province), phone, fax.
           ''' </summary>
           Public Shared Function GetData(ByVal Connection As Priradex.Data.IConnection) As SortedList
               If Not Initialized Then
                   ' Set only once the query and every field read succeed. A failed attempt leaves
                   ' it clear, so the next call retries, and this call gets an empty header.
                   Try
                       ' NVL turns missing columns into a single space, so each header line still
                       ' prints even when fields are empty.
                       Dim cSQL As String = "select  NVL(RAG_SOC,' ') AS RAG_SOC, NVL(INDIRIZZO,' ') AS INDIRIZZO, NVL(CIVICO,' ') AS CIVICO, NVL(CAP,' ') AS CAP, NVL(LOCALITA,' ') AS LOCALITA, NVL(PROV,' ') AS PROV, NVL(IDNAZ,' ') AS IDNAZ, NVL(TELEFONO,' ') AS TELEFONO, NVL(FAX,' ') AS FAX from ANAGRAFICA where IDANAGRAFICA = 1"
                       Dim rs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(cSQL)
                       Data = New SortedList
                       ' Only the first row of the result is read, and each key is the current
                       ' count, so keys follow the order of the Add calls.
                       Data.Add(Data.Count, rs.Fields("rag_soc").Value.ToString)
                       Data.Add(Data.Count, rs.Fields("indirizzo").Value.ToString & " " & rs.Fields("civico").Value.ToString)
                       Data.Add(Data.Count, rs.Fields("cap").Value.ToString.Trim & " " & rs.Fields("localita").Value.ToString.Trim & " (" & rs.Fields("prov").Value.ToString.Trim & ")")
                       Data.Add(Data.Count, "Tel. " & rs.Fields("telefono").Value.ToString.Trim)
                       Data.Add(Data.Count, "Fax. " & rs.Fields("fax").Value.ToString.Trim)
                       rs.Close()
                       Initialized = True
                   Catch ex As Exception
                       ' A failed read yields an empty list, so callers print only their banner
                       ' lines with no company header.
                       Data = New SortedList
                   End Try
               End If
               Return Data

           End Function
       End Class
       ''' <summary>
       ''' Process-wide register of 99 departments keyed "01" to "99", each holding a Decimal
       ''' running total. Sale lines add to it, discount lines subtract from it, and day closing
       ''' reads and resets it.
       ''' </summary>
       Private Class clsTotalizzatoriPerReparto
           Private Shared oReparti As New SortedList
           Private Sub New()
               InitListaReparti()
           End Sub
           ''' <summary>
           ''' Rebuilds the register from scratch with every total at zero; AzzeraReparti and the
           ''' Reparti getter both rely on this.
           ''' </summary>
           Private Shared Sub InitListaReparti()
               Try
                   oReparti.Clear()
                   Dim ir As Integer = 1
                   While ir <= 99
                       ' Format(ir, "00") gives two-digit keys, so 7 becomes "07", and lookups
                       ' must use that exact text.
                       oReparti.Add(Format(ir, "00"), Decimal.Parse("0"))
                       ir += 1
                   End While
               Catch ex As Exception
               End Try
           End Sub
           ''' <summary>
           ''' Fills the register again if it has been left empty, so readers always get the 99
           ''' departments.
           ''' </summary>
           Public Shared ReadOnly Property Reparti() As System.Collections.SortedList
               Get
                   Try
                       If oReparti.Count = 0 Then
                           InitListaReparti()
                       End If
                   Catch ex As Exception
                   End Try
                   Return oReparti
               End Get
           End Property

           ''' <summary>
           ''' Adds Value to one department total. An unknown key changes nothing, and any exception
           ''' is swallowed, so the caller never sees a failure.
           ''' </summary>
           Public Shared Sub AddValueReparto(ByVal Reparto As String, ByVal Value As Decimal)
               Try
                   If Reparti.ContainsKey(Reparto) Then
                       Dim dicIterator2 As IDictionaryEnumerator = oReparti.GetEnumerator()
                       While dicIterator2.MoveNext()
                           Dim de As DictionaryEntry = dicIterator2.Current
                           ' Matching uses late-bound equality between the Object key and the
                           ' given string.
                           If de.Key = Reparto Then
                               Dim nValore As Decimal = Decimal.Parse(de.Value.ToString)
                               nValore = nValore + Value
                               ' A SortedList entry is replaced by removing and re-adding it,
                               ' which keeps the key position. For example, "03" holding 4.50 plus
                               ' 2.00 becomes 6.50.
                               oReparti.RemoveAt(oReparti.IndexOfKey(Reparto))
                               oReparti.Add(Reparto, nValore)
                               Exit While
                           End If
                       End While
                   End If

               Catch ex As Exception
               End Try
           End Sub
           ''' <summary>
           ''' Returns one 40-character line per department, keyed by position. "REPARTO 01" is
           ''' padded to 24 characters, followed by a space and the amount right-aligned in 15
           ''' characters; with comma thousands and dot decimals, 1234.5 prints as 1,234.50.
           ''' </summary>
           Public Shared Function LetturaReparti() As SortedList
               Dim oRet As New SortedList
               Try
                   Dim dicIterator2 As IDictionaryEnumerator = Reparti.GetEnumerator()
                   While dicIterator2.MoveNext()
                       Dim de As DictionaryEntry = dicIterator2.Current
                       oRet.Add(oRet.Count, ("REPARTO " & de.Key).ToString.PadRight(24) & " " & Format(de.Value, "#,##0.00").PadLeft(15))
                   End While

               Catch ex As Exception
               End Try
               Return oRet

           End Function
           ''' <summary>
           ''' Resets all departments to zero; used directly by the printer and after each day
           ''' closing.
           ''' </summary>
           Public Shared Function AzzeraReparti() As Boolean
               InitListaReparti()
               Return True
           End Function

           ''' <summary>
           ''' Builds the closing report: banner, rule, company header, grand total of all
           ''' departments, timestamp and banner. It then zeroes the register, so the report is the
           ''' only record of that day's totals.
           ''' </summary>
           Public Shared Function ChiusuraGiornata(ByVal Connection As Priradex.Data.IConnection) As SortedList
               Dim oRet As New SortedList
               oRet.Add(oRet.Count, PadCenter("NON  FISCALE", 40))
               oRet.Add(oRet.Count, "----------------------------------------")
               Dim dicIterator2 As IDictionaryEnumerator = clsInfoMiaAzienda.GetData(Connection).GetEnumerator()
               While dicIterator2.MoveNext()
                   Dim de As DictionaryEntry = dicIterator2.Current
                   oRet.Add(oRet.Count, de.Value.ToString)
               End While

               Dim TotAll As Decimal = 0
               ' Reads the field directly rather than through Reparti, so an empty register gives
               ' a total of 0.00.
               Dim dicIterator1 As IDictionaryEnumerator = oReparti.GetEnumerator()
               While dicIterator1.MoveNext()
                   Dim de As DictionaryEntry = dicIterator1.Current
                   TotAll += de.Value
               End While

               oRet.Add(oRet.Count, PadCenter("TOTALE", 40))
               oRet.Add(oRet.Count, Format(TotAll, "#,##0.00").PadLeft(40))
               oRet.Add(oRet.Count, (Format(Now(), "dd-MM-yyyy HH.mm")))
               oRet.Add(oRet.Count, PadCenter("NON  FISCALE", 40))
               AzzeraReparti()
               Return oRet
           End Function
           ''' <summary>
           ''' Trims the text, cuts it to Width, then puts half the free space on the left (rounded
           ''' down) and the rest on the right. For example, "LETTURA" at width 20 gets 6 spaces
           ''' before and 7 after.
           ''' </summary>
           Public Shared Function PadCenter(ByVal Text As String, ByVal Width As Integer) As String
               Dim cString As String = Text.Trim
               If cString.Length > Width Then
                   cString = cString.Substring(0, Width)
               End If
               Return cString.PadLeft(cString.Length + ((Width - cString.Length) \ 2)).PadRight(Width)
           End Function
       End Class

       ''' <summary>
       ''' Images are not drawn on the simulated printout.
       ''' </summary>
       Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As System.Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
           Return True
       End Function


       ''' <summary>
       ''' Credit notes are accepted without output and without changing the totals.
       ''' </summary>
       Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
           Return True
       End Function

       Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
           Return True
       End Function

       ''' <summary>
       ''' Nothing is released here; the shared department register and company cache remain for
       ''' later instances.
       ''' </summary>
       Public Sub Dispose() Implements IPrinterFiscale.Dispose

       End Sub
   End Class
