' Sets up a checkout form for a group of order numbers, with one button per printable document
' type. The constructor stores the connection, station and operator, reads the station's allowed
' payment modes into oListModPagClientPc and enables each document button whose printer is
' configured. It also sets the invoice button caption, initialises every generic function module
' and picks an electronic-invoice check provider. On the first activation a worker thread only
' marshals InitRigheOrdini back onto the UI thread, where InitRigheOrdiniInternal loads the rows.
' The NUM_FATTURA_MANUALE setter keeps the invoice caption matched to the manual or next automatic
' invoice number.
Namespace EvBox
Partial Public Class frmRicevutaFattura
  Inherits ClassiInterfaccia.frmBase


  Dim dStartMouseDownFattura As DateTime = DateTime.MinValue
  Private ScaleFactor As New System.Drawing.SizeF(1.0F, 1.0F)

  Private oConnection As Priradex.Data.IConnection = Nothing
  Private oClientPc As ClassiInterfaccia.ClientPC = Nothing
  Private oNumeriOrdini As New Collection
  Private oOrdini As New Collection
  Private nSaldoIniziale As Decimal = 0
  Private nTotaleElaborato As Decimal = 0
  Private nTotaleDocumento As Decimal = 0
  Private nPercScontoRicevuta As Decimal = 0
  Private nScontoRicevuta As Decimal = 0
  Private lForstActivation As Boolean = False
  Private nIdAnagraficaDefault As Long = 0
  Private ModPagSelected As ClassiArticolo.ClassiArticoli.clsModPag = Nothing
  ''' <summary>
  ''' Allowed payment mode ids for this station, keyed by the id as a trimmed string with the id as
  ''' a Long value, so a repeated id is stored once.
  ''' </summary>
  Private oListModPagClientPc As New Collection
  Private oDocumentiEmessi As New Collection
  Private oRigheOrdiniTolte As New Collection
  Private oRigheOrdiniEliminate As New Collection
  Private oRigheNonElaborate As New Collection
  Private oRigheCopertiBackup As New Collection
  Private nIdArticoloCopertoBackup As Long = 0
  Private oDocumentiACredito As New Collection
  Private oDocumentiTicketsDaFatturare As New Collection
  Private oThreadLoadRighe As System.Threading.Thread = Nothing
  Private nTotaleDaSaldare As Decimal = 0
  Private nNumeroCoperti As Decimal = 0
  Private nTotalePagato As Decimal = 0
  Private oListaPagamenti As New SortedList
  Private ListaCoupon As New SortedList
  Private oListaTickets As New SortedList
  Private lEmettiContoScalare As Boolean = False
  Private oListaDocumentiContoScalare As New SortedList
  Private oOperatore As clsOperatoreBox = Nothing
  Private oTimerMouseDownFattura As System.Timers.Timer = Nothing

  Private nNUM_FATTURA_MANUALE As Long = 0
  Private nIdAnagraficaACredito As Long = 0
  Private oBitmapContoScalare As System.Drawing.Bitmap = Nothing

  Private FatturaElettronicaProvider As ClassiAnagrafica.ICheckDatiAnagrafici = Nothing
  Private FattureElettronicheEmesse As New Dictionary(Of Long, Long)
  Private oItemCheckFatturaElettronicaSent As ClassiAnagrafica.ICheckDatiAnagrafici = Nothing
  Private IdExpEF_Documento As Long = 0

  Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal oClientPc As ClassiInterfaccia.ClientPC, ByVal NumeriOrdini As Collection, ByVal Operatore As clsOperatoreBox, ByVal ScaleFactor As System.Drawing.SizeF)
    InitializeComponent()
    ' Set first because the lookups further down read the connection, both through this property
    ' and through the oConnection field behind it.
    Me.Connection = Connection
    Me.oClientPc = oClientPc

    ' The station's default customer id is taken only when the property is numeric; otherwise it
    ' stays 0.
    If IsNumeric(Me.oClientPc.ProprietaGenerali.GetProprieta("CLIENTE_ABITUALE_ORD", "")) Then
      nIdAnagraficaDefault = CLng(Me.oClientPc.ProprietaGenerali.GetProprieta("CLIENTE_ABITUALE_ORD", ""))
    End If
    Me.NumeriOrdini = NumeriOrdini
    oOperatore = Operatore

    oListModPagClientPc.Clear()
    Try
      ' The property takes four forms: a comma list of ids, 0 for every row of mod_pag, -1 for the
      ' lowest id whose TIPO is 'C', or a single id. For example "3, 5,3" yields the keys "3" and
      ' "5".
      Dim nIdMod_Pag As String = Me.oClientPc.GetProprieta("MODALITA_PAGAMENTO_PREVISTE", "").Trim()
      If nIdMod_Pag <> "" Then
        If nIdMod_Pag.Contains(",") = True Then
          ' Non-numeric entries are dropped. A repeated id is added only once.
          Dim nIdModPag_List() As String = nIdMod_Pag.Split(",")
          For Each sIdModPag As String In nIdModPag_List
            If IsNumeric(sIdModPag) = True AndAlso oListModPagClientPc.Contains(sIdModPag.Trim()) = False Then
              oListModPagClientPc.Add(CLng(sIdModPag), sIdModPag.Trim())
            End If
          Next
        Else
          If IsNumeric(nIdMod_Pag) Then
            If CLng(nIdMod_Pag) = 0 Then
              'caso in cui vengono inserite tutte le modalità di pagamento tipo "L"
              Dim sSQL As Object = "select * from mod_pag order by idmod_pag"
              Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)
              While oRs.EOF = False

                If oListModPagClientPc.Contains(oRs.Fields("idmod_pag").Value.ToString) = False Then
                  oListModPagClientPc.Add(oRs.Fields("idmod_pag").Value, oRs.Fields("idmod_pag").Value.ToString)
                End If

                oRs.MoveNext()
              End While
              oRs.Close()
            ElseIf CLng(nIdMod_Pag) = -1 Then
              'caso in cui viene inserita solo la prima modalità di pagamento contante

              Dim sSQL As String = "SELECT MIN(IDMOD_PAG) AS IDMOD_PAG FROM MOD_PAG WHERE TIPO=" & "'C'"
              Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(sSQL)
              If oRs.EOF = False AndAlso Not oRs.Fields("idmod_pag").IsNull Then
                Dim sIdModPagContante As String = oRs.Fields("idmod_pag").Value.ToString()
                If oListModPagClientPc.Contains(sIdModPagContante) = False Then
                  oListModPagClientPc.Add(CLng(sIdModPagContante), sIdModPagContante)
                End If
              Else
                ' With no cash mode found, the user is warned and the list is left empty.
                ClassiInterfaccia.BoxMsgBox.Message("Attenzione !!! Nessuna modalità di pagamento prevista per questa postazione.", MsgBoxStyle.Critical, Drawing.ContentAlignment.MiddleCenter)

              End If
              oRs.Close()
            Else
              If oListModPagClientPc.Contains(nIdMod_Pag) = False Then
                oListModPagClientPc.Add(CLng(nIdMod_Pag), nIdMod_Pag)
              End If

            End If
          End If
        End If
      End If
    Catch ex As Exception

    End Try

    ' A button is enabled only when the station has a printer configured for that document type,
    ' meaning the lookup returns an id above 0.
    btnPRECONTO.Enabled = Me.oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.PRECONTO) > 0
    btnSCONTRINO.Enabled = Me.oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.SCONTRINO) > 0
    btnRICEVUTA.Enabled = Me.oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.DOCUMENTO_NON_FISCALE) > 0
    btnAnagrafica.Enabled = Me.oClientPc.GetStampante(ClassiInterfaccia.enumTipiPrinterFatture.FATTURE) > 0

    btnPRECONTO.FocusedButton = False
    btnSCONTRINO.FocusedButton = False
    btnRICEVUTA.FocusedButton = False
    ' Default focus goes to the first enabled button in the order till slip, non-fiscal document,
    ' invoice. The pre-bill button never receives focus here.
    If btnSCONTRINO.Enabled = True Then
      btnSCONTRINO.FocusedButton = True
    Else
      btnSCONTRINO.FocusedButton = False
      btnPRECONTO.FocusedButton = False
      If btnRICEVUTA.Enabled = True Then
        btnRICEVUTA.FocusedButton = True
      Else
        btnRICEVUTA.FocusedButton = False
        If btnAnagrafica.Enabled = True Then
          btnAnagrafica.FocusedButton = True
        Else
          btnAnagrafica.FocusedButton = False
        End If
      End If
    End If


    ' Both calls run after the buttons are set up, because the first writes the invoice button
    ' caption.
    InitNextNumeroFattura()
    InitHandlerModPag()

    'Carica tutti i moduli per la gestione delle funzionalità specifiche
    Try
      ' Each module is initialised in its own Try, so one module's failure does not stop the rest.
      For Each oItemModule As DictionaryEntry In ClassiArticolo.ClassiArticoli.clsFunzioniGenericheCollector.oModules
        Try
          'Inizializza il modulo
          CType(oItemModule.Value, ClassiArticolo.ClassiArticoli.clsFunzioneGenericaAssembly).CreateInstance.Initialize(Me.Connection)
        Catch ex As Exception

        End Try

      Next
    Catch ex As Exception

    End Try

    'Carica Fattura Elettronica
    Try
      ' The first module whose enabled actions include the electronic-invoice check becomes the
      ' provider. If none qualifies or every module throws, FatturaElettronicaProvider stays
      ' Nothing.
      Dim oModules As SortedList = ClassiAnagrafica.clsFunzioniCheckAnagraficaCollector.GetModulesPerTipo(oConnection, ClassiAnagrafica.defCheckAnagraficaActions.CheckEmissioneFatturaElettronica)
      If oModules.Count > 0 Then
        For Each oItem As DictionaryEntry In oModules
          Try
            Dim oModule As ClassiAnagrafica.ICheckDatiAnagrafici = oItem.Value
            Dim sActionList As List(Of ClassiAnagrafica.defCheckAnagraficaActions) = oModule.ActionsEnabled(Me.Connection)
            If (sActionList Is Nothing = False AndAlso sActionList.Count > 0 AndAlso sActionList.Contains(ClassiAnagrafica.defCheckAnagraficaActions.CheckEmissioneFatturaElettronica) = True) Then
              FatturaElettronicaProvider = oModule
              Exit For
            End If
          Catch ex As Exception

          End Try
        Next
      End If
    Catch ex As Exception

    End Try

    ' Nothing converts to an empty SizeF, so a passed size of (0,0) skips scaling and the field
    ' keeps its 1.0 default.
    If ScaleFactor <> Nothing Then
      Me.ScaleFactor = ScaleFactor
      Me.Scale(Me.ScaleFactor)
    End If
  End Sub

  Private Sub InitNextNumeroFattura()
    Try

      ' A missing property counts as enabled. In that case the caption shows the next progressive
      ' without reserving it, for example 42 gives "Fatt.N.42"; otherwise it reads "Fattura". On
      ' any exception the caption is blanked.
      If oClientPc.ProprietaGenerali.GetProprieta("NUMERI_FATTURA_MANUALI", "ABILITATO") = "ABILITATO" Then
        Dim nProgressivo As Long = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(Connection, ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, 0)
        Dim sTesto As String = String.Concat("Fatt.N.", nProgressivo.ToString().Trim())
        ' Assigning 0 runs the property setter, which computes the same caption; the next line
        ' then writes it again.
        NUM_FATTURA_MANUALE = 0
        btnAnagrafica.TextNextVoid = sTesto
      Else
        Dim sTesto As String = "Fattura"
        NUM_FATTURA_MANUALE = 0
        btnAnagrafica.TextNextVoid = sTesto
      End If

    Catch ex As Exception
      btnAnagrafica.TextNextVoid = ""
    End Try
  End Sub
  Private Property NUM_FATTURA_MANUALE() As Long
    Get
      Return nNUM_FATTURA_MANUALE
    End Get
    Set(ByVal value As Long)
      nNUM_FATTURA_MANUALE = value

      Dim nProgressivo As Long = 0
      Dim oText As String = ""

      ' 0 means automatic numbering and produces the same caption as InitNextNumeroFattura.
      If nNUM_FATTURA_MANUALE = 0 Then

        If oClientPc.ProprietaGenerali.GetProprieta("NUMERI_FATTURA_MANUALI", "ABILITATO") = "ABILITATO" Then
          Try
            nProgressivo = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(Connection, ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, 0)
            oText = String.Concat("Fatt.N.", nProgressivo.ToString().Trim())
          Catch ex As Exception

          End Try
        Else
          Try
            oText = "Fattura"
          Catch ex As Exception

          End Try
        End If

      Else
        Try
          nProgressivo = ClassiArticolo.ClassiArticoli.clsProgressivoDocumento.GetProgressivoDocumentoReadOnly(Connection, ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.DocumentoFATTURA_IMMEDIATA, 0)
          ' The manual number is checked against the next progressive, but the
          ' NUMERI_FATTURA_MANUALI switch is not checked. If next is 42, setting 42 stores 0 and
          ' shows "Fatt.N.42", while setting 40 keeps 40 and shows "Fatt.N.40". If the lookup
          ' throws, the stored value stays but the caption is blanked.
          If nNUM_FATTURA_MANUALE = nProgressivo Then
            oText = String.Concat("Fatt.N.", nProgressivo.ToString().Trim()) : nNUM_FATTURA_MANUALE = 0
          Else
            oText = String.Concat("Fatt.N.", nNUM_FATTURA_MANUALE.ToString().Trim())
          End If
        Catch ex As Exception

        End Try
      End If

      btnAnagrafica.TextNextVoid = oText

    End Set
  End Property

  Private Sub frmRicevutaFattura_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    ' The flag makes this block run on the first activation only, since Activated fires again
    ' whenever the form regains focus.
    If lForstActivation = False Then
      lForstActivation = True

      ' The sales panel takes half the width left beside pnlAnagrafica: a 1200-wide client area
      ' with a 400-wide panel gives 400.
      pnlVendite.Width = (Me.ClientRectangle.Width - pnlAnagrafica.Width) / 2
      Me.Refresh()

      ' Lets the resize and repaint show before row loading starts.
      My.Application.DoEvents()

      'Start load  ORDINI
      oThreadLoadRighe = New System.Threading.Thread(AddressOf InitRigheOrdini)
      oThreadLoadRighe.Start()
    End If

  End Sub

  Private lMustRemoveAllRighe As Boolean = False
  Public Property MustRemoveAllRighe() As Boolean
    Get
      Return lMustRemoveAllRighe
    End Get
    Set(ByVal value As Boolean)
      lMustRemoveAllRighe = value
    End Set
  End Property

  Public Property Connection() As Priradex.Data.IConnection
    Get
      Return oConnection
    End Get
    Set(ByVal value As Priradex.Data.IConnection)
      oConnection = value
    End Set
  End Property
  Private Property NumeriOrdini() As Collection
    Get
      Return oNumeriOrdini
    End Get
    Set(ByVal value As Collection)
      oNumeriOrdini = value
    End Set
  End Property
  Private Property Ordini() As Collection
    Get
      Return oOrdini
    End Get
    Set(ByVal value As Collection)
      oOrdini = value
    End Set
  End Property
  Public Property DocumentiEmessi() As Collection
    Get
      Return oDocumentiEmessi
    End Get
    Set(ByVal value As Collection)
      oDocumentiEmessi = value
    End Set
  End Property
  Public Property RigheOrdiniTolte() As Collection
    Get
      Return oRigheOrdiniTolte
    End Get
    Set(ByVal value As Collection)
      oRigheOrdiniTolte = value
    End Set
  End Property
  Public Property RigheOrdiniEliminate() As Collection
    Get
      Return oRigheOrdiniEliminate
    End Get
    Set(ByVal value As Collection)
      oRigheOrdiniEliminate = value
    End Set
  End Property
  Public Property RigheNonElaborate() As Collection
    Get
      Return oRigheNonElaborate
    End Get
    Set(ByVal value As Collection)
      oRigheNonElaborate = value
    End Set
  End Property

  ''' <summary>
  ''' Needed because Invoke takes a delegate to call InitRigheOrdini again on the UI thread.
  ''' </summary>
  Private Delegate Sub DelegateInitRigheOrdini()
  Private Sub InitRigheOrdini()
    ' Called from the worker thread, this branch blocks on Invoke until the UI thread has run the
    ' load. On the UI thread it loads directly.
    If Me.InvokeRequired = True Then
      Dim o As DelegateInitRigheOrdini = AddressOf InitRigheOrdini
      Me.Invoke(o)
    Else
      InitRigheOrdiniInternal()
    End If

  End Sub

End Class
End Namespace
