' Implements the fiscal printer interface without driving any device: most commands return True
' and do nothing, while sale, discount and payment lines are collected in memory. ApriScontrino
' and ApriFattura clear the per-receipt lists, the Riga methods fill them, and the close methods
' sum them. Sale and discount lines also update per-department totalizers held in Shared state, so
' every instance in the process adds to the same totals. A nested class can turn those totals,
' plus company header lines read once from the database, into a 40-column non-fiscal day-close
' text. All database access goes through the Connection given to the constructor.
Imports System.Xml
Public Class clsTaxFreeGlobalBlue
	Implements IPrinterFiscale
#Region " Dichiarazioni "
	'MIE AZIENDE:
	Private Class clsInfoMiaAzienda
		Private Sub New()
		End Sub

		''' <summary>
		''' Company header lines keyed 0 to 4 in insertion order: name, street with number,
		''' postcode-town-province, phone, fax. Shared, so every printer instance sees the same
		''' cached copy.
		''' </summary>
		Private Shared Data As SortedList
		''' <summary>
		''' Set before the query runs, so the query is tried at most once per process; if it throws,
		''' Data stays Nothing for every later call.
		''' </summary>
		Private Shared Initialized As Boolean = False

		Public Sub InitData(ByVal Connection As Priradex.Data.IConnection)

		End Sub
		''' <summary>
		''' Runs the ANAGRAFICA query for row 1 on the first call only and returns the cached list
		''' afterwards. Calls after a failed first attempt get Nothing.
		''' </summary>
		Public Shared Function GetData(ByVal Connection As Priradex.Data.IConnection) As SortedList
			If Not Initialized Then
				Initialized = True
				Try
					' NVL replaces each null column with a single space, so the ToString calls
					' below never see a database null.
					Dim cSQL As String = "select  NVL(RAG_SOC,' ') AS RAG_SOC, NVL(INDIRIZZO,' ') AS INDIRIZZO, NVL(CIVICO,' ') AS CIVICO, NVL(CAP,' ') AS CAP, NVL(LOCALITA,' ') AS LOCALITA, NVL(PROV,' ') AS PROV, NVL(IDNAZ,' ') AS IDNAZ, NVL(TELEFONO,' ') AS TELEFONO, NVL(FAX,' ') AS FAX from ANAGRAFICA where IDANAGRAFICA = 1"
					Dim RS As Priradex.Data.IRecordSet
					RS = CType(Connection.ExecuteQuery(cSQL), Priradex.Data.IRecordSet)
					' Data.Count is used as the key, so keys run 0, 1, 2... and the SortedList
					' keeps lines in the order they are added.
					Data = New SortedList
					Data.Add(Data.Count, RS.Fields("rag_soc").Value.ToString)
					Data.Add(Data.Count, RS.Fields("indirizzo").Value.ToString & " " & RS.Fields("civico").Value.ToString)
					' Parts are trimmed before joining. For example, postcode 20100, town Milano
					' and province MI give "20100 Milano (MI)".
					Data.Add(Data.Count, RS.Fields("cap").Value.ToString.Trim & " " & RS.Fields("localita").Value.ToString.Trim & " (" & RS.Fields("prov").Value.ToString.Trim & ")")
					Data.Add(Data.Count, "Tel. " & RS.Fields("telefono").Value.ToString.Trim)
					Data.Add(Data.Count, "Fax. " & RS.Fields("fax").Value.ToString.Trim)
					RS.Close()
				Catch ex As Exception
				End Try
			End If
			' Returns the same shared list object on every call, not a copy.
			Return Data
		End Function
	End Class

	''' <summary>
	''' Running sale totals per department. They are Shared, so they last across receipts and
	''' printer instances until AzzeraReparti or ChiusuraGiornata resets them.
	''' </summary>
	Private Class clsTotalizzatoriPerReparto
		Private Sub New()
			InitListaReparti()
		End Sub

		''' <summary>
		''' Keys are two-digit strings "01" to "99". Values are Decimal amounts.
		''' </summary>
		Private Shared oReparti As New SortedList

		''' <summary>
		''' Refills the list with all 99 departments at zero. Any existing totals are dropped first.
		''' </summary>
		Private Shared Sub InitListaReparti()
			Try
				oReparti.Clear()
				Dim nRep As Integer
				For nRep = 1 To 99 'XX tipico valore 1..99

					' Format pads to two digits, so department 7 is stored as "07". Callers must
					' pass the padded form for their amounts to be counted.
					oReparti.Add(Format(nRep, "00"), Decimal.Parse("0"))

				Next

			Catch ex As Exception
			End Try
		End Sub
		''' <summary>
		''' Refills the list if it has been emptied. Normal use never removes keys, so it normally
		''' returns the existing totals.
		''' </summary>
		Public Shared ReadOnly Property Reparti() As SortedList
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
		''' Adds Value to one department's total. A key that is not among "01" to "99", such as "5"
		''' instead of "05", is ignored without error.
		''' </summary>
		Public Shared Sub AddValueReparto(ByVal Reparto As String, ByVal Value As Decimal)
			Try
				If Reparti.ContainsKey(Reparto) Then
					Dim oEnumReparti As IDictionaryEnumerator = oReparti.GetEnumerator
					While oEnumReparti.MoveNext
						Dim oKvpReparto As DictionaryEntry = oEnumReparti.Current
						' The key is compared as a string. The matching entry is removed and added
						' again with the new sum, for example "05" at 10.00 plus 2.50 becomes
						' 12.50.
						If oKvpReparto.Key = Reparto Then
							Dim nOldValue As Decimal = Decimal.Parse(oKvpReparto.Value.ToString)
							nOldValue = Decimal.Add(nOldValue, Value)
							' The loop exits right after this change to the list, so the
							' enumerator is not advanced again after the list is modified.
							oReparti.RemoveAt(oReparti.IndexOfKey(Reparto))
							oReparti.Add(Reparto, nOldValue)
							Exit While
						End If
					End While
				End If

			Catch ex As Exception
			End Try
		End Sub

		''' <summary>
		''' Builds one display line per department, keyed by position, with zero totals included.
		''' </summary>
		Public Shared Function LetturaReparti() As SortedList
			Dim oRes As New SortedList
			Try

				Dim oEnumReparti As IDictionaryEnumerator = Reparti.GetEnumerator
				While oEnumReparti.MoveNext
					Dim oKvpReparto As DictionaryEntry = oEnumReparti.Current
					' The label is padded to 24 characters, followed by a space and the amount
					' right-aligned in 15, giving 40 columns. For example, "REPARTO 03" and
					' 1,234.50 under the current culture's separators.
					oRes.Add(oRes.Count, ("REPARTO " & oKvpReparto.Key).ToString.PadRight(24) & " " & Format(oKvpReparto.Value, "#,##0.00").PadLeft(15))
				End While

			Catch ex As Exception
			End Try
			Return oRes
		End Function
		''' <summary>
		''' Always returns True. Any exception inside InitListaReparti is swallowed there.
		''' </summary>
		Public Shared Function AzzeraReparti() As Boolean
			InitListaReparti()
			Return True
		End Function
		''' <summary>
		''' Produces the day-close lines: a centred NON FISCALE banner, a rule, the company lines,
		''' the centred TOTALE and the grand total, a timestamp, then the banner again. After that
		''' it zeroes all departments, so calling it twice reports 0.00 the second time.
		''' </summary>
		Public Shared Function ChiusuraGiornata(ByVal Connection As Priradex.Data.IConnection) As SortedList
			Dim oRes As New SortedList

			oRes.Add(oRes.Count, PadCenter("NON  FISCALE", 40))
			oRes.Add(oRes.Count, "----------------------------------------")

			'COME PIACE A ME:
			Dim oEnumAzienda As IDictionaryEnumerator = clsInfoMiaAzienda.GetData(Connection).GetEnumerator
			' Takes the enumerator straight from GetData, so it depends on the company query
			' having succeeded at least once.
			While oEnumAzienda.MoveNext
				Dim oKvpAzienda As DictionaryEntry = oEnumAzienda.Current
				oRes.Add(oRes.Count, oKvpAzienda.Value.ToString)
			End While


			'TOTALI:
			Dim nTotGeneraleReparti As Decimal = 0
			Dim oKvp As DictionaryEntry
			' Reads oReparti directly rather than through Reparti. A list with no entries simply
			' gives a total of 0.
			Dim oEs As IDictionaryEnumerator = oReparti.GetEnumerator
			While oEs.MoveNext
				oKvp = oEs.Current
				nTotGeneraleReparti = nTotGeneraleReparti + oKvp.Value
			End While
			oRes.Add(oRes.Count, PadCenter("TOTALE", 40))
			oRes.Add(oRes.Count, Format(nTotGeneraleReparti, "#,##0.00").PadLeft(40))
			' The time uses dots, as in "25-12-2024 18.30", matching the other 40-column lines
			' only in width, not in padding.
			oRes.Add(oRes.Count, Format(Now, "dd-MM-yyyy HH.mm"))

			oRes.Add(oRes.Count, PadCenter("NON  FISCALE", 40))

			'ora azzera i totalizzatori:
			AzzeraReparti()

			Return oRes
		End Function

		''' <summary>
		''' Trims the text and cuts it to Width, then pads on the left only by half the free space,
		''' so the result is shorter than Width. For "TOTALE" (6 characters) in 40, the left pad is
		''' 17 and the length is 23.
		''' </summary>
		Public Shared Function PadCenter(ByVal Text As String, ByVal Width As Integer) As String
			Dim cRes As String = Text.Trim
			If cRes.Length > Width Then
				cRes = cRes.Substring(0, Width)
			End If
			' CInt rounds halves to even. A 5-character text in 40 gives 35/2 = 17.5, which rounds
			' to 18 spaces.
			Return cRes.PadLeft(cRes.Length + CInt((Width - cRes.Length) / 2))
		End Function
	End Class



	'FUNZIONI INTERNE molto utili:
	Private oFrmView As frmDemoPrinter
	''' <summary>
	''' Payment amounts of the current receipt, keyed 0, 1, 2... in arrival order.
	''' </summary>
	Private oPagamenti As New SortedList
	''' <summary>
	''' Sale amounts of the current receipt, keyed in the same way. They are summed in
	''' ChiudiScontrino and ChiudiFattura.
	''' </summary>
	Private oImporti As New SortedList
	''' <summary>
	''' Discount amounts stored as positive numbers. They are subtracted from the sales sum when a
	''' document is closed.
	''' </summary>
	Private oSconti As New SortedList

	'FUNZIONI INTERNE molto utili:
	Dim oXmlDoc As XmlDocument = Nothing
	''' <summary>
	''' Filled by ApriFattura from CONTATORI_DOCUMENTI or overwritten by ImpostaDataOra.
	''' </summary>
	Private DataFattura As Date = Nothing
	Private IdFattura As Long = 0
	Private AnnoFattura As Long = 0
	Private ContatoreRighe As Integer = 0
	''' <summary>
	''' Cache of VAT percentage per department, filled by GetPercIvaFromReparto.
	''' </summary>
	Private ListaIvaReparti As New SortedList

	'Variabili per l'interfaccia grafica (Brutta ma funzionale!!)
	Private cCheckDesc As String = ""
	''' <summary>
	''' Backing fields for the CheckLast properties. Each holds the most recent sale or payment
	''' line.
	''' </summary>
	Private nCheckReparto As Integer = 0
	Private cCheckLastDescPagamento As String = ""

	Private oConnection As Priradex.Data.IConnection
	Private nIdPrinter As Long = 0

#End Region

	''' <summary>
	''' Assigns through the Connection property so the value lands in oConnection, which every query
	''' in this class reads.
	''' </summary>
	Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal Idprinter As Long)
		Me.Connection = Connection
		Me.nIdPrinter = Idprinter
	End Sub

	'*****************************
	' Funzioni di utilita'
	'*****************************

	Private Function GetPercIvaFromReparto(ByVal cReparto As String) As Decimal
		' Returns the cached rate when there is one. Otherwise it queries the IVA table once and
		' caches whatever it got.
		Dim nResult As Decimal = 0
		If Me.ListaIvaReparti.ContainsKey(cReparto) Then
			nResult = CType(Me.ListaIvaReparti.Item(cReparto), Decimal)
		Else
			Try
				Dim Sql As String
				Sql = "SELECT PERC_IVA FROM IVA WHERE REPARTO = :pREPARTO"

				Dim rstData As Priradex.Data.IRecordSet
				rstData = CType(Me.Connection.ExecuteQuery(Sql, New Priradex.Data.clsParameters(":pREPARTO", cReparto)), Priradex.Data.IRecordSet)
				' With no row, a null PERC_IVA or a failed query, nResult stays 0.
				If Not rstData.EOF Then
					If Not rstData.Fields("PERC_IVA").IsNull Then
						nResult = CType(rstData.Fields("PERC_IVA").Value, Decimal)
					End If
				End If
				rstData.Close()
			Catch ex As Exception

			End Try
			' Even a 0 from a failed lookup is cached, so that department is not queried again for
			' the life of this instance.
			Me.ListaIvaReparti.Add(cReparto, nResult)
		End If
		Return nResult
	End Function

#Region " Interfecie IPrinterFiscale "

	''' <summary>
	''' Starts an invoice by clearing the per-receipt lists, loading the company data and resetting
	''' the invoice counters. It then reads number, year and date from CONTATORI_DOCUMENTI for
	''' IdDoc.
	''' </summary>
	Public Function ApriFattura(ByVal IdDoc As Long, ByVal Importo As Decimal, ByVal nIdFattura As Long) As Boolean Implements IPrinterFiscale.ApriFattura
		Dim bRet As Boolean = True

		Me.oPagamenti.Clear()
		Me.oImporti.Clear()
		Me.oSconti.Clear()


		' Only warms the shared company cache. The returned list is not used here.
		clsInfoMiaAzienda.GetData(Me.Connection)

		Me.DataFattura = Nothing
		Me.IdFattura = 0
		'Me.AnnoFattura è letto dalla connessione
		Me.ContatoreRighe = 0

		Try
			Dim sCommand As New System.Text.StringBuilder
			sCommand.Append("SELECT ANNO, CONTATORE, DATA_INS FROM CONTATORI_DOCUMENTI WHERE IDDOC = :pIDDOC")
			Dim rstDocumento As Priradex.Data.IRecordSet
			rstDocumento = CType(Me.Connection.ExecuteQuery(sCommand.ToString, New Priradex.Data.clsParameters(":pIDDOC", IdDoc)), Priradex.Data.IRecordSet)
			bRet = Not rstDocumento.EOF
			If bRet Then
				' All three columns must be non-null before any of them is converted below.
				' Otherwise the CType calls would fail on null values.
				bRet = (Not rstDocumento.Fields("anno").IsNull) AndAlso (Not rstDocumento.Fields("contatore").IsNull) AndAlso (Not rstDocumento.Fields("data_ins").IsNull)
				If Not bRet Then
					Me.ErrorDescription = "Riferimenti della fattura non validi."
				End If
			Else
				Me.ErrorDescription = "Impossibile determinare numero e data della fattura."
			End If

			If bRet Then
				Me.IdFattura = CType(rstDocumento.Fields("contatore").Value, Long)
				Me.AnnoFattura = CType(rstDocumento.Fields("anno").Value, Long)
				Me.DataFattura = CType(rstDocumento.Fields("data_ins").Value, Date)

			End If
			rstDocumento.Close()
		Catch ex As Exception
			bRet = False
			Me.ErrorDescription = "Errore generico apertura fattura."
		End Try

		'Le fatture nn sono gestite... :-) :-( :-/

		bRet = True

		' bRet has just been set to True, so the method reports True whether or not the counters
		' were found. The lookup only decides what ends up in IdFattura, AnnoFattura and
		' DataFattura.
		Return bRet
	End Function
	''' <summary>
	''' Works out the net total and the payment total in locals and returns True. For example, sales
	''' 10 + 5 less a 2 discount gives 13, and one payment of 13 gives 13. Nothing compares the two
	''' totals or stores them.
	''' </summary>
	Public Function ChiudiFattura(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiFattura
		Dim oTotale As New Decimal(0)
		Dim oTotPagamenti As New Decimal(0)
		Dim oKvp As DictionaryEntry
		Dim oEs As IDictionaryEnumerator = Me.oImporti.GetEnumerator
		While oEs.MoveNext
			oKvp = oEs.Current
			oTotale = oTotale + oKvp.Value
		End While

		Dim oKvpa As DictionaryEntry
		Dim oEsa As IDictionaryEnumerator = Me.oSconti.GetEnumerator
		While oEsa.MoveNext
			oKvpa = oEsa.Current
			oTotale = oTotale - oKvpa.Value
		End While


		Dim oKvpp As DictionaryEntry
		Dim oEsp As IDictionaryEnumerator = Me.oPagamenti.GetEnumerator
		While oEsp.MoveNext
			oKvpp = oEsp.Current
			oTotPagamenti = oTotPagamenti + oKvpp.Value
		End While

		Return True
	End Function
	''' <summary>
	''' Stores the date for the invoice only. GetDataOra still returns the system clock.
	''' </summary>
	Public Function ImpostaDataOra(ByVal dDataOra As Date) As Boolean Implements IPrinterFiscale.ImpostaDataOra
		Me.DataFattura = dDataOra
		Return True
	End Function
	''' <summary>
	''' Records one payment amount. Its type and ids are not kept. The description becomes
	''' CheckLastDescPagamento.
	''' </summary>
	Public Function RigaPagamento(ByVal IdDoc As Long, ByVal IdPag As Long, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal TypePayment As IPrinterFiscale.DefTypePayment) As Boolean Implements IPrinterFiscale.RigaPagamento
		If oPagamenti Is Nothing Then
			oPagamenti = New SortedList

		End If
		' The key is the current count, so payments keep their order and can never collide on a
		' key.
		oPagamenti.Add(oPagamenti.Count, Importo)




		Me.CheckLastDescPagamento = Descrizione
		Return True
	End Function
	''' <summary>
	''' Records a discount both in oSconti, as a positive amount, and as a negative amount on the
	''' department. For example, 3.00 on "02" lowers that department's total by 3.00.
	''' </summary>
	Public Function RigaScontoRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal ImportoSconto As Decimal) As Boolean Implements IPrinterFiscale.RigaScontoRepartoFiscale

		Me.oSconti.Add(oSconti.Count, ImportoSconto)
		clsTotalizzatoriPerReparto.AddValueReparto(cReparto, -ImportoSconto)
		Return True
	End Function
	Public Function RigaVenditaAggiuntiva(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntiva
		Return True
	End Function
	Public Function RigaVenditaAggiuntivaValorizzata(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaAggiuntivaValorizzata
		Return True
	End Function
	''' <summary>
	''' Records the sale amount as given, for the receipt and for the department's running total.
	''' </summary>
	Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale

		oImporti.Add(oImporti.Count, Importo)

		Me.CheckLastDescProd = Descrizione
		' Integer.Parse throws on a non-numeric department code. By this point the amount is
		' already in oImporti, but the department total has not been updated yet.
		Me.CheckLastReparto = Integer.Parse(cReparto)
		clsTotalizzatoriPerReparto.AddValueReparto(cReparto, Importo)
		Return True
	End Function
	''' <summary>
	''' Same as the overload above. Quantita is not used, so Importo must already be the line total.
	''' </summary>
	Public Function RigaVenditaRepartoFiscale(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.RigaVenditaRepartoFiscale

		oImporti.Add(oImporti.Count, Importo)


		Me.CheckLastDescProd = Descrizione
		Me.CheckLastReparto = Integer.Parse(cReparto)
		clsTotalizzatoriPerReparto.AddValueReparto(cReparto, Importo)
		Return True
	End Function

	Public Function AnnullaScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.AnnullaScontrino
		Return True
	End Function
	Public Function ApriCassetto(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriCassetto
		Return True
	End Function
	''' <summary>
	''' Starts a receipt by clearing this instance's sale, discount and payment lists. The shared
	''' department totals are left as they are.
	''' </summary>
	Public Function ApriScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ApriScontrino
		Me.oPagamenti.Clear()
		Me.oImporti.Clear()
		Me.oSconti.Clear()

		clsInfoMiaAzienda.GetData(Me.Connection)

		Return True
	End Function
	''' <summary>
	''' Zeroes the shared department totals, which every instance of this class uses.
	''' </summary>
	Public Function AzzeraReparti() As Boolean Implements IPrinterFiscale.AzzeraReparti
		clsTotalizzatoriPerReparto.AzzeraReparti()
		Return True
	End Function
	Public Property BaudRate() As Integer Implements IPrinterFiscale.BaudRate
		Get
			Return 0
		End Get
		Set(ByVal Value As Integer)

		End Set
	End Property
	Public Function CheckStatus(ByVal AutoReset As Boolean) As Boolean Implements IPrinterFiscale.CheckStatus
		Return True
	End Function
	Public Function CheckStatusInStampa() As Boolean Implements IPrinterFiscale.CheckStatusInStampa
		Return True
	End Function
	''' <summary>
	''' Computes the same net total and payment total as ChiudiFattura, then discards them. Closing
	''' a receipt does not clear the lists; the next ApriScontrino does.
	''' </summary>
	Public Function ChiudiScontrino(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiScontrino
		Dim oTotale As New Decimal(0)
		Dim oTotPagamenti As New Decimal(0)
		Dim oKvp As DictionaryEntry
		Dim oEs As IDictionaryEnumerator = Me.oImporti.GetEnumerator
		While oEs.MoveNext
			oKvp = oEs.Current
			oTotale = oTotale + oKvp.Value
		End While

		Dim oKvpa As DictionaryEntry
		Dim oEsa As IDictionaryEnumerator = Me.oSconti.GetEnumerator
		While oEsa.MoveNext
			oKvpa = oEsa.Current
			oTotale = oTotale - oKvpa.Value
		End While


		Dim oKvpp As DictionaryEntry
		Dim oEsp As IDictionaryEnumerator = Me.oPagamenti.GetEnumerator
		While oEsp.MoveNext
			oKvpp = oEsp.Current
			oTotPagamenti = oTotPagamenti + oKvpp.Value
		End While


		Return True
	End Function
	''' <summary>
	''' Clears only this instance's receipt lists. The department totalizers and Descr are left
	''' untouched.
	''' </summary>
	Public Function ChiusuraGiornata(Optional ByVal Descr As String = "") As Boolean Implements IPrinterFiscale.ChiusuraGiornata
		Me.oPagamenti.Clear()
		Me.oImporti.Clear()
		Me.oSconti.Clear()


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
	Public WriteOnly Property DisplayText() As String Implements IPrinterFiscale.DisplayText
		Set(ByVal Value As String)

		End Set
	End Property
	Public Function DocNonFiscaleCLOSE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleCLOSE
		Return True
	End Function
	''' <summary>
	''' Loads the shared company header data. Nothing is printed here.
	''' </summary>
	Public Function DocNonFiscaleINTESTAZIONE(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleINTESTAZIONE
		' --- l'intestazione è la stessa di tutti i pagamenti-----
		clsInfoMiaAzienda.GetData(Me.Connection)


		' --- fine solita ripetizione -----

		Return True
	End Function
	Public Function DocNonFiscaleOPEN(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.DocNonFiscaleOPEN

		Return True
	End Function
	Public Function DocNonFiscaleRIGA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA
		Return True
	End Function
	Public Function DocNonFiscaleRIGA_VALORIZZATA(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cDesc As String, ByVal Importo As Decimal, ByVal Font As IPrinterFiscale.TypeFont) As Boolean Implements IPrinterFiscale.DocNonFiscaleRIGA_VALORIZZATA
		Return True
	End Function
	''' <summary>
	''' Returns a two-element array in which element 0 is Nothing and element 1 is an empty string.
	''' </summary>
	Public Function GetLastScontrino() As String() Implements IPrinterFiscale.GetLastScontrino
		Dim cRes(1) As String
		Try
			cRes(1) = ""
		Catch ex As Exception

		End Try

		Return cRes
	End Function
	Public Property CheckLastDescProd() As String Implements IPrinterFiscale.CheckLastDescProd
		Get
			Return Me.cCheckDesc
		End Get
		Set(ByVal Value As String)
			Me.cCheckDesc = Value
		End Set
	End Property
	Public Property CheckLastReparto() As Integer Implements IPrinterFiscale.CheckLastReparto
		Get
			Return Me.nCheckReparto
		End Get
		Set(ByVal Value As Integer)
			Me.nCheckReparto = Value
		End Set
	End Property
	Public Property CheckLastDescPagamento() As String Implements IPrinterFiscale.CheckLastDescPagamento
		Get
			Return Me.cCheckLastDescPagamento

		End Get
		Set(ByVal value As String)
			Me.cCheckLastDescPagamento = value
		End Set
	End Property
	''' <summary>
	''' The getter always returns an empty string and the setter stores nothing, so messages
	''' assigned in ApriFattura cannot be read back.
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
	Public Function IsOpen() As Boolean Implements IPrinterFiscale.IsOpen
		Return True

	End Function
	Public Function LeggiReparti() As Boolean Implements IPrinterFiscale.LeggiReparti
		Return True
	End Function

	''' <summary>
	''' A fixed model name that identifies this implementation to callers.
	''' </summary>
	Public ReadOnly Property Modello() As String Implements IPrinterFiscale.Modello
		Get
			Return "TAXFREE GLOBALBLUE"
		End Get
	End Property

	Public ReadOnly Property NumeroMatricolaFiscale() As String Implements IPrinterFiscale.NumeroMatricolaFiscale
		Get
			Return ""
		End Get
	End Property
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
			Return Nothing
		End Get
		Set(ByVal Value As System.IO.Ports.Parity)

		End Set
	End Property
	Public Function RigaBarCode(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal Tipo As Integer, ByVal BarCode As String, ByVal CodiceVisibile As Boolean) As Boolean Implements IPrinterFiscale.RigaBarCode
		Return True
	End Function
	Public Function StampaChiusuraPeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaChiusuraPeriodo
		Return True
	End Function
	Public Function StampaGiornalePeriodo(ByVal dStart As Date, ByVal dStop As Date, ByRef cCommand As String, ByRef nError As Integer) As Boolean Implements IPrinterFiscale.StampaGiornalePeriodo
		Return True
	End Function
	Public Property StopBit() As System.IO.Ports.StopBits Implements IPrinterFiscale.StopBit
		Get
			Return Nothing
		End Get
		Set(ByVal Value As System.IO.Ports.StopBits)

		End Set
	End Property

	''' <summary>
	''' Returns the current system time, not the date set by ImpostaDataOra.
	''' </summary>
	Public Function GetDataOra() As Date Implements IPrinterFiscale.GetDataOra
		Return Now
	End Function

	Public Function TaglioParziale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioParziale
		Return True
	End Function
	Public Function TaglioTotale(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.TaglioTotale
		Return True
	End Function
	''' <summary>
	''' The connection used by the company, VAT and invoice counter queries. It must be set before
	''' those methods run.
	''' </summary>
	Public Property Connection() As Priradex.Data.IConnection Implements IPrinterFiscale.Connection
		Get
			Return Me.oConnection
		End Get
		Set(ByVal Value As Priradex.Data.IConnection)
			Me.oConnection = Value
		End Set
	End Property

	Public Function WriteLog(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal IdPag As Long, ByVal Value As Decimal, ByVal IdPrinter As Long, ByVal FunctionName As String, ByVal Params As String, ByVal Log As String, ByVal Response As String) As Boolean Implements IPrinterFiscale.WriteLog
		Return True
	End Function
	''' <summary>
	''' Stored only. No method in this class reads it apart from this getter.
	''' </summary>
	Public Property IdPrinter() As Long Implements IPrinterFiscale.IdPrinter
		Get
			Return Me.nIdPrinter
		End Get
		Set(ByVal Value As Long)
			Me.nIdPrinter = Value
		End Set
	End Property
	Public Function Reso(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal cReparto As String, ByVal Descrizione As String, ByVal Importo As Decimal, ByVal Quantita As Decimal) As Boolean Implements IPrinterFiscale.Reso
		Return True
	End Function
	Public Function NotaDiCredito(ByVal IdDoc As Long, ByVal IdVend As Long, ByVal NumeroPratica As String) As Boolean Implements IPrinterFiscale.NotaDiCredito
		Return True
	End Function
	Public Function ChiudiNotaDiCredito(ByVal IdDoc As Long) As Boolean Implements IPrinterFiscale.ChiudiNotaDiCredito
		Return True
	End Function
	Public Sub Dispose() Implements IPrinterFiscale.Dispose

	End Sub
	Public Function RigaImage(ByVal IdDoc As Long, ByVal Image As System.Drawing.Image) As Boolean Implements IPrinterFiscale.RigaImage
		Return True
	End Function
#End Region
End Class
