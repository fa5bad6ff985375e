' Provides a process-wide offline-mode flag, locates an offline database folder beside the
' executing assembly, hands out XML connections rooted at its evolution subfolder, and verifies
' that every expected table file is present. CheckExistOfflineDatabase attaches
' CaptureCheckOfflineMessage to the shared CheckOfflineTableEvent and then runs
' CheckExistOfflineDatabaseInternal. The internal check stores each status text in cLastmessage
' and raises the event, and the handler copies that text into a progress form that is created on
' first use. Afterwards the handler is detached, and the lazily created form is closed, disposed
' and cleared so the next check starts with a new one.
Imports Priradex.Data
Imports Priradex.Data.XML

Namespace ClassiArticoli
Public Class clsOffLine
	Private Shared lOfflineMode As Boolean = False

	Private Sub New()
	End Sub

#Region "Public members"
	''' <summary>
	''' The property is untyped, so the assigned value is converted to Boolean at run time; a value
	''' that cannot be converted throws InvalidCastException.
	''' </summary>
	Public Shared Property OfflineMode()
		Get
			Return lOfflineMode
		End Get
		Set(ByVal value)
			lOfflineMode = value
		End Set
	End Property
	''' <summary>
	''' Ritorna un IConnection di tipo XML
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function GetConnection() As IConnection
		Dim oConn As New XMLConnection
		' With the assembly in C:\App this yields C:\App\OfflineDB\evolution\; if the folder could
		' not be resolved, only the relative path evolution\ remains.
		oConn.ConnectionString = OfflineDatabasePath & "evolution\"
		Return oConn
	End Function
	''' <summary>
	''' Ritorna il percorso del database offline
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared ReadOnly Property OfflineDatabasePath()
		Get
			Dim cPath As String = ""
			Dim Fi As System.IO.FileInfo
			Try
				' The folder comes from the physical location of this assembly, not from the
				' current working directory.
				Fi = New System.IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
				cPath = Fi.DirectoryName
				' DirectoryName of a drive root such as C:\ already ends in a backslash, and other
				' folders do not, so the backslash is added only when it is absent.
				If Not cPath.EndsWith("\") Then
					cPath &= "\"
				End If
				cPath &= "OfflineDB\"
			Catch ex As Exception
				' Any failure yields an empty string, which CheckExistOfflineDatabaseInternal
				' treats as an unresolved folder.
				cPath = ""
			End Try
			Return cPath
		End Get
	End Property
#End Region

#Region "Public for check table exist"
	''' <summary>
	''' Parameterless; the text to display travels through cLastmessage, which must be set before
	''' each RaiseEvent.
	''' </summary>
	Public Shared Event CheckOfflineTableEvent()
	Private Shared cLastmessage As String = ""
	''' <summary>
	''' Controlla che il database offline esista
	''' e che ci siano tutte le tabelle necessarie
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function CheckExistOfflineDatabase() As Boolean
		Dim lRet As Boolean = False
		Dim ofrm As New ClassiInterfaccia.frmProgressBar
		Try

			' The event is Shared, so the handler is removed after the check to keep handlers from
			' piling up across repeated calls, which would update the form once for each
			' duplicate.
			AddHandler CheckOfflineTableEvent, AddressOf CaptureCheckOfflineMessage

			lRet = CheckExistOfflineDatabaseInternal()

			RemoveHandler CheckOfflineTableEvent, AddressOf CaptureCheckOfflineMessage
		Catch ex As Exception

		End Try
		ofrm.Close()
		ofrm.Dispose()
		' Clearing the field makes frmProgressOffline create and show a fresh form on the next
		' check instead of reusing a disposed one.
		If oFrmCheck IsNot Nothing Then
			oFrmCheck.Close()
			oFrmCheck.Dispose()
			oFrmCheck = Nothing
		End If
		Return lRet
	End Function
	Private Shared oFrmCheck As ClassiInterfaccia.frmProgressBar = Nothing
	Private Shared ReadOnly Property frmProgressOffline() As ClassiInterfaccia.frmProgressBar
		Get
			' The form is created and shown topmost with empty text on first access, which happens
			' when the internal check sets MaxValue.
			If oFrmCheck Is Nothing Then
				oFrmCheck = New ClassiInterfaccia.frmProgressBar
				oFrmCheck.ApplyHourglassImage()
				oFrmCheck.InfoText = ""
				oFrmCheck.TopMost = True
				oFrmCheck.Show()
			End If
			Return oFrmCheck
		End Get
	End Property
	Public Shared Sub CaptureCheckOfflineMessage()
		' Refresh repaints right away, so each message appears while the checking loop keeps the
		' calling thread busy.
		frmProgressOffline.InfoText = cLastmessage
		frmProgressOffline.Refresh()
	End Sub
	''' <summary>
	''' Returns True only if the path resolves and every name from GetTablesNames exists as
	''' &lt;name&gt;.XML in the evolution subfolder of that folder.
	''' </summary>
	Public Shared Function CheckExistOfflineDatabaseInternal() As Boolean
		Dim lRet As Boolean = False
		Try
			Dim cPath As String = OfflineDatabasePath
			' When the folder is unresolved, no table is checked and the result stays False.
			If cPath.Trim <> "" Then
				Dim oList As Collection = GetTablesNames()
				' Value is incremented before each file test, so a full pass ends at the list
				' count, and a miss on the third table leaves the bar at 3.
				frmProgressOffline.MaxValue = oList.Count
				frmProgressOffline.Value = 0
				' The result starts as True and is set to False by the first missing file, which
				' also ends the loop, so later tables are never reported.
				lRet = True
				For Each cTabella As String In oList
					cLastmessage = "Verifica tabella " & cTabella
					frmProgressOffline.Value += 1
					RaiseEvent CheckOfflineTableEvent()
					' For ARTICOLI this tests <OfflineDatabasePath>evolution\ARTICOLI.XML, the
					' same folder that GetConnection points to.
					If Not System.IO.File.Exists(cPath & "evolution\" & cTabella & ".XML") Then
						cLastmessage = "Impossibile trovare la tabella " & cTabella
						RaiseEvent CheckOfflineTableEvent()
						lRet = False
						Exit For
					End If
				Next
			End If
		Catch ex As Exception
			' Any exception, including one raised while updating the progress form, is reported as
			' a missing database.
			lRet = False
		End Try
		Return lRet
	End Function
	''' <summary>
	''' Builds a new collection on every call; the insertion order is the order in which tables are
	''' checked and reported.
	''' </summary>
	Public Shared Function GetTablesNames() As Collection
		Dim con As New Collection
		con.Add("ANAGRAFICA")
		con.Add("ANAGRAFICA_UBICAZIONI")
		con.Add("APP_MESSAGES")
		con.Add("ARTICOLI")
		con.Add("ARTICOLI_CINEMA")
		con.Add("ARTICOLI_CINEMA_PARAMS")
		con.Add("ARTICOLI_DA_PESARE")
		con.Add("ARTICOLI_SERIALI")
		con.Add("ARTICOLI_TIPO_CAUSALE")
		con.Add("ARTICOLI_VARIANTI")
		con.Add("ATTRIBUTI")
		con.Add("B_IDMIO_NEGOZIO")
		con.Add("CAMPI_CRITERI_GIAC")
		con.Add("CAPS")
		con.Add("CATEGORIA_ANAGRAFICA")
		con.Add("CATEGORIA_ARTICOLI")
		con.Add("CATEGORIE_GIACENZA")
		con.Add("CATEGORIE_NOTE_ANAGRAFICA")
		con.Add("CAUSALI")
		con.Add("COND_PAG")
		con.Add("CONTATORI_DOCUMENTI")
		con.Add("CRITERI_GIACENZA")
		con.Add("DESC_CRITERI_GIAC")
		con.Add("DISTINTA_BASE")
		con.Add("DOC_DA_FATTURARE")
		con.Add("DOC_IMPORTED_DATA")
		con.Add("DOC_IMPORTED_DETAILS")
		con.Add("DOC_IMPORTED_ORIGINAL")
		con.Add("DOCUMENTI")
		con.Add("DOCUMENTI_COUPON")
		con.Add("ERRORI")
		con.Add("ESTENSIONE_FILE")
		con.Add("FLAG_SERIALE")
		con.Add("FRAZIONI_COND_PAG")
		con.Add("FUNZIONI_OPERATORI")
		con.Add("GALLERIA_ARTICOLI")
		con.Add("GIACENZE")
		con.Add("GIAC_MOV_DET")
		con.Add("GIAC_MOV_TOT")
		con.Add("GIORNI_SETTIMANA")
		con.Add("GRUPPI_OPERATORI")
		con.Add("GRUPPI_OPERATORI_LINK")
		con.Add("GRUPPI_VENDITE")
		con.Add("IMAGE_BACK_UBICAZIONE")
		con.Add("IMMAGINE_CATEGORIA_ARTICOLI")
		con.Add("IMMAGINE_MOD_PAG")
		con.Add("IMMAGINI_ARTICOLO")
		con.Add("IMMAGINI_TIPO_UBICAZIONE")
		con.Add("IMMAGINI_VALUTA")
		con.Add("IVA")
		con.Add("IVA_ARTICOLI")
		con.Add("LAYOUT_TAGLI_VALUTA")
		con.Add("LISTINI_ARTICOLI")
		con.Add("LISTINO")
		con.Add("LISTINO_FASCE")
		con.Add("LOCALITA")
		con.Add("LOG_APERTURE_CASSETTO")
		con.Add("LOG_DOCUMENTI_ANN")
		con.Add("LOG_FISCALE")
		con.Add("LOG_USER_ADMIN")
		con.Add("LOG_VENDITE_ANN")
		con.Add("MENU_ARTICOLI")
		con.Add("MENU_INTERNI")
		con.Add("MM_SESSIONI_DOCUMENTI")
		con.Add("MOD_ARTICOLI_VARIANTI_VENDITA")
		con.Add("MOD_ARTICOLO_VARIANTI_VENDITA")
		con.Add("MODELLI_ANAGRAFICA")
		con.Add("MODELLI_ARTICOLI")
		con.Add("MODELLI_DOCUMENTI")
		con.Add("MODELLI_LISTINI")
		con.Add("MODELLI_VENDITE")
		con.Add("MOD_PAG")
		con.Add("MOVIMENTI")
		con.Add("NAZIONI")
		con.Add("NODI_TASTIERA")
		con.Add("NOMI_GRUPPI_OPERATORI")
		con.Add("NOMI_MODELLI_ANAGRAFICA")
		con.Add("NOMI_MODELLI_ARTICOLI")
		con.Add("NOMI_MODELLI_DOCUMENTI")
		con.Add("NOMI_MODELLI_LISTINI")
		con.Add("NOMI_MODELLI_VENDITE")
		con.Add("NOMI_PROPRIETA_ADDIZIONALI")
		con.Add("NOMI_PROPRIETA_ANAGRAFICA")
		con.Add("NOMI_PROPRIETA_ARTICOLI")
		con.Add("NOMI_PROPRIETA_DOCUMENTI")
		con.Add("NOMI_PROPRIETA_LISTINI")
		con.Add("NOMI_PROPRIETA_VENDITE")
		con.Add("NOTA_ANAGRAFICA")
		con.Add("NOTE_ANAGRAFICA")
		con.Add("NOTE_DOCUMENTI")
		con.Add("NOTE_GRUPPI_VENDITE")
		con.Add("NOTE_VENDITE")
		con.Add("OCCUPAZIONE")
		con.Add("OCCUPAZIONE_ARCHIVE")
		con.Add("OPERATORI")
		con.Add("OPERAZIONI")
		con.Add("OPERAZIONI_ABILITATE_GRUPPI")
		con.Add("OPERAZIONI_ABILITATE_OPERATORI")
		con.Add("PAGAMENTI")
		con.Add("PERMESSI_GRUPPI_OPERATORI")
		con.Add("PIN_OPERATORI")
		con.Add("POSTAZIONI")
		con.Add("POSTAZIONI_PROPRIETA")
		con.Add("POSTAZIONI_PROPRIETA_DEFAULT")
		con.Add("POSTAZIONI_TIPDOC_STAMPANTI")
		con.Add("POSTAZIONI_TIPDOC_STAMPANTI_DF")
		con.Add("PROGRESSIVI_DOCUMENTI")
		con.Add("PROPRIETA_ADDIZIONALI")
		con.Add("PROPRIETA_ANAGRAFICA")
		con.Add("PROPRIETA_ANAGRAFICA_VALORI")
		con.Add("PROPRIETA_ARTICOLI")
		con.Add("PROPRIETA_ARTICOLI_VALORI")
		con.Add("PROPRIETA_DOCUMENTI")
		con.Add("PROPRIETA_GENERALI")
		con.Add("PROPRIETA_LISTINI")
		con.Add("PROPRIETA_LISTINI_VALORI")
		con.Add("PROPRIETA_VENDITE")
		con.Add("PROVINCIA")
		con.Add("PWD_OPERATORI")
		con.Add("REFLECTOR_STATUS_CODE")
		con.Add("REFLECTOR_TICKETS_TO_SELL")
		con.Add("RICHIESTE_CINEMA")
		con.Add("SCADENZE")
		con.Add("SCALA_UDM")
		con.Add("SCARICO_VENDITE")
		con.Add("SCARICO_VENDITE_ARTICOLI")
		con.Add("SCARICO_VENDITE_DETTAGLIO")
		con.Add("SCARICO_VENDITE_ROOT")
		con.Add("SCONTI_LISTINO")
		con.Add("STAMPA_NOTE_ORDINI")
		con.Add("STAMPA_NOTE_ORDINI_ARCHIVE")
		con.Add("STAMPANTI")
		con.Add("STAMPANTI_ARTICOLI")
		con.Add("STAMPANTI_ARTICOLO")
		con.Add("STAMPANTI_CATEGORIA")
		con.Add("STAMPA_ORDINI_ALTRE_POSTAZIONI")
		con.Add("STAMPA_RIGHE_ORDINI")
		con.Add("STAMPA_RIGHE_ORDINI_ARCHIVE")
		con.Add("STATI_FLAG")
		con.Add("STATI_STAMPA_ORDINI")
		con.Add("STATI_STAMPA_ORDINI_ARCHIVE")
		con.Add("STATO_ANAGRAFICA")
		con.Add("STATO_ARTICOLI")
		con.Add("STATO_AVANZAMENTO")
		con.Add("STATO_DOCUMENTI")
		con.Add("STATO_GIACENZE")
		con.Add("STATO_MOVIMENTI")
		con.Add("STATO_PAGAMENTI")
		con.Add("STATO_RIGA")
		con.Add("STATO_SCADENZE")
		con.Add("STILE_MODELLI_LISTINI")
		con.Add("STORICIZZAZIONE")
		con.Add("STORICO_DOC_DA_FATTURARE")
		con.Add("STORICO_DOCUMENTI")
		con.Add("STORICO_GIACENZE")
		con.Add("STORICO_GIAC_MOV_DET")
		con.Add("STORICO_GIAC_MOV_TOT")
		con.Add("STORICO_MM_SESSIONI_DOCUMENTI")
		con.Add("STORICO_MOVIMENTI")
		con.Add("STORICO_PAGAMENTI")
		con.Add("STORICO_PIN_OPERATORI")
		con.Add("STORICO_PWD_OPERATORI")
		con.Add("STORICO_SCADENZE")
		con.Add("STORICO_VENDITE")
		con.Add("TASTIERE")
		con.Add("TASTIERE_POSTAZIONI")
		con.Add("TASTIERE_UPDATES_REQUEST")
		con.Add("TIPO_ANAGRAFICA")
		con.Add("TIPO_ANAGRAFICA_ADDIZIONALE")
		con.Add("TIPO_CARICO_SCARICO")
		con.Add("TIPO_CATEGORIE_GIACENZA")
		con.Add("TIPO_CAUSALE")
		con.Add("TIPO_DATO")
		con.Add("TIPO_DOCUMENTO")
		con.Add("TIPO_GIACENZA")
		con.Add("TIPO_LISTINO")
		con.Add("TIPO_MOVIMENTO")
		con.Add("TIPO_NOTE_ANAGRAFICA")
		con.Add("TIPO_NOTE_DOCUMENTI")
		con.Add("TIPO_NOTE_VENDITE")
		con.Add("TIPO_PAGAMENTO")
		con.Add("TIPO_SCADENZA")
		con.Add("TIPO_UBICAZIONE")
		con.Add("TIPO_UBICAZIONE_LAYOUT")
		con.Add("TIPO_UBICAZIONE_LAYOUT_STATI")
		con.Add("TURNI_OCCUPAZIONE")
		con.Add("UBICAZIONE")
		con.Add("UDM")
		con.Add("UDM_BILANCIA")
		con.Add("VALUTA")
		con.Add("VENDITE")
		con.Add("VERSIONE_APPLICAZIONI")
		con.Add("VERSIONE_DATABASE")
		con.Add("VERSIONE_POSTAZIONI")
		con.Add("WEB_IIS_REQUEST")
		con.Add("ZONE_LOCALE")
		Return con
	End Function
#End Region
End Class
End Namespace
