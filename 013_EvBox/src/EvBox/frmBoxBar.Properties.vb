' Shared cinema lookups and form-level properties for the bar form. The shared members keep one
' lazily created Oracle connection in oConCinema. GetConnessioneCinema opens it, or reopens it
' after a failed sysdate probe, and ResetConnessioneCinema tears it down. SetLastIdCalendRichiesta
' runs its query on that connection and caches the hall, date/time and title of the last calendar
' id requested. The instance properties forward values to the receipt view and the keyboard user
' control, and the IdTastiera setter reloads the keyboard behind a wait form that
' CaptureLoaderNodeAdded updates as nodes load.
Imports Priradex.Data
Imports System.IO
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiArticolo.ClassiArticoli.clsTastiera
Imports ClassiArticolo.ClassiArticoli.clsAnagrafica
Imports ClassiArticolo.ClassiArticoli.clsDocumentoVenditaBanco
Imports ClassiArticolo.ClassiArticoli.clsRigaBuono
Imports ClassiArticolo.ClassiArticoli.clsIvaScorporo
Imports ClasseOperatore.clsOperatore
Imports ClassiInterfaccia
Imports ClassiFunzioniPerScontrini
Imports Borsellino
Imports BorsellinoCOM
Imports ClassiTariffe
Imports CLI = ClassiGestionePosti
Imports FCD = FunzioniClassiDocumenti
Imports libTicketoEvolution
Imports CyreRix

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

    Private WithEvents TimerVenditeEsterne As System.Windows.Forms.Timer
    Private WithEvents TimerMessages As System.Windows.Forms.Timer
    Private WithEvents TimerDisplayDELAY As System.Windows.Forms.Timer
    Private WithEvents TimerIntegrazione As System.Windows.Forms.Timer
    Private WithEvents TimerSessione As System.Windows.Forms.Timer

    Private WithEvents oBorsellinoCOM As BorsellinoCOM.AxBorsellinoCOM

    Public WithEvents usrViewScontrino As EvBox.usrViewScontrino

    ''' <summary>
    ''' Besides storing the id, the setter pushes it into usrViewScontrino, so that control must
    ''' already exist when the property is assigned.
    ''' </summary>
    Public Property IdTransactionUnita() As Long
        Get
            Return nIdTransactionUnita
        End Get
        Set(ByVal Value As Long)
            nIdTransactionUnita = Value
            Me.usrViewScontrino.IdTransactionUnita = nIdTransactionUnita
        End Set
    End Property

#Region "CINEMA"
    ''' <summary>
    ''' Returns the hall, formatted date/time and title for a calendar id through the ByRef
    ''' arguments. The query runs only when the id differs from the cached one, so repeated calls
    ''' with the same id return the cached strings without a database round trip.
    ''' </summary>
    Public Shared Sub SetLastIdCalendRichiesta(ByVal IdCalend As Long, _
                                                ByRef cSala As String, _
                                                ByRef cDataOra As String, _
                                                ByRef cTitolo As String)
        Try
            If IdCalend <> GetLastIdCalendRichiesta() Then
                ' The id is cached before the query runs. If the query fails, the same id keeps
                ' returning empty strings until a different id is requested.
                nRichiestaIdCalendLast = IdCalend
                Dim cTnsNameCinema As String = ""
                Dim cExceptionConnessioneCinema As String = ""

                ' IdCalend is a Long, so concatenating it can only add digits to the SQL. Only the
                ' package row with PROGR = 1 is joined, giving one title per calendar entry.
                Dim cQuery As String = "" & _
                                    "select C.DATA_ORA, S.DESCR as SALA, P.DESCRIZIONE as TITOLO " & _
                                    "from CALENDARIO C, SALE S, PACCHETTO P " & _
                                    "where C.IDCALEND = " & IdCalend & " and " & _
                                    "P.PROGR = 1 and " & _
                                    "C.IDSALA = S.IDSALA and " & _
                                    "C.IDPACCHETTO = P.IDPACCHETTO"

                Dim oRs As IRecordSet = Nothing
                ' The TNS name is empty here, so the connection falls back to the "cinema" data
                ' source. If GetConnessioneCinema returns Nothing, the call throws and the Catch
                ' below clears the three values.
                oRs = GetConnessioneCinema(cExceptionConnessioneCinema, cTnsNameCinema).ExecuteQuery(cQuery)
                ' The cache is cleared before reading, so a calendar id with no matching row
                ' yields three empty strings.
                cRichiestaLastSala = ""
                cRichiestaLastDataOra = ""
                cRichiestaLastTitolo = ""
                If Not oRs.EOF Then
                    If Not oRs.Fields("sala").IsNull Then
                        cRichiestaLastSala = oRs.Fields("sala").Value.ToString
                    End If
                    If Not oRs.Fields("data_ora").IsNull Then
                        ' The date becomes day-month-year followed by 24-hour hours and minutes
                        ' separated by a dot.
                        cRichiestaLastDataOra = Format(oRs.Fields("data_ora").Value, "dd-MM-yyyy HH.mm")
                    End If
                    If Not oRs.Fields("titolo").IsNull Then
                        cRichiestaLastTitolo = oRs.Fields("titolo").Value.ToString
                    End If
                End If
                oRs.Close()
            End If
        Catch ex As Exception
            cRichiestaLastSala = ""
            cRichiestaLastDataOra = ""
            cRichiestaLastTitolo = ""
        End Try
        ' Reached on every path, including an unchanged id and the error path, so the caller
        ' always receives the current cached values.
        cSala = cRichiestaLastSala
        cDataOra = cRichiestaLastDataOra
        cTitolo = cRichiestaLastTitolo
    End Sub

    Public Shared Function GetLastIdCalendRichiesta() As Long
        Return nRichiestaIdCalendLast
    End Function
#End Region

    ''' <summary>
    ''' Close and Dispose are wrapped separately so a failure in one still runs the other. Setting
    ''' the field to Nothing forces the next GetConnessioneCinema to build a new connection.
    ''' </summary>
    Public Shared Sub ResetConnessioneCinema()
        If oConCinema IsNot Nothing Then
            Try
                oConCinema.Close()
            Catch ex As Exception
            End Try
            Try
                oConCinema.Dispose()
            Catch ex As Exception
            End Try
            oConCinema = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The connection must be (re)opened when it was just created, when its state is not Open, or
    ''' when a probe query on a supposedly open connection fails. A final probe decides the result:
    ''' the connection on success, or Nothing with the exception text in
    ''' cExceptionConnessioneCinema. A blank TNS name falls back to "cinema".
    ''' </summary>
    Public Shared Function GetConnessioneCinema(ByRef cExceptionConnessioneCinema As String, ByVal cTnsNameCinema As String) As IConnection
        cExceptionConnessioneCinema = ""
        Try
            Dim oRs As IRecordSet
            Dim cQuery As String = ""
            Dim lOpen As Boolean = False
            If oConCinema Is Nothing Then
                oConCinema = New Priradex.Data.oracle.CConnectionOracle
                oConCinema.ConnectionString = "user=cinema;password=<PASSWORD>;data source=" & IIf(cTnsNameCinema.Trim = "", "cinema", cTnsNameCinema) & ";"
                lOpen = True
            End If

            If Not lOpen Then
                lOpen = oConCinema.State <> ConnectionState.Open
            End If

            ' Catches a connection that still reports Open but can no longer run queries.
            If Not lOpen Then
                Try
                    cQuery = "select sysdate from dual"
                    oRs = oConCinema.ExecuteQuery(cQuery)
                Catch ex As Exception
                    lOpen = True
                End Try
            End If

            If lOpen Then
                oConCinema.Open()
            End If
            ' Second probe after any Open, so a caller never receives a connection that cannot
            ' answer a trivial query.
            Try
                cQuery = "select sysdate from dual"
                oRs = oConCinema.ExecuteQuery(cQuery)
                oRs.Close()
                Return oConCinema
            Catch ex As Exception
                cExceptionConnessioneCinema = ex.ToString
                Return Nothing
            End Try
        Catch ex As Exception
            cExceptionConnessioneCinema = ex.ToString
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shows the "versione" field of the first VERSIONE_DATABASE row, read through the form's
    ''' Connection, in lblVersione. Any error, or an empty or null result, leaves the label
    ''' unchanged.
    ''' </summary>
    Private Sub ShowVersion()
        Try

            Dim cQuery As String
            cQuery = "select * from VERSIONE_DATABASE"

            Dim oRs As IRecordSet
            oRs = Connection.ExecuteQuery(cQuery)

            If Not oRs.EOF Then
                If Not oRs.Fields("versione").IsNull Then
                    lblVersione.Text = "Versione " & oRs.Fields("versione").Value.ToString
                End If
            End If

            oRs.Close()
        Catch ex As Exception
        End Try
    End Sub


    Public Property OrdiniClicked() As Boolean
        Get
            Return lOrdiniClicked
        End Get
        Set(ByVal value As Boolean)
            lOrdiniClicked = value
        End Set
    End Property


    ''' <summary>
    ''' lVenditaAlCosto and lRichiediPrezzoPerOgniArticolo cannot both be True. Setting one to True
    ''' clears the other's backing field, while setting False leaves the other alone. For example,
    ''' setting cost sale to True and then price-per-item to True leaves cost sale False.
    ''' </summary>
    Public Property lVenditaAlCosto() As Boolean
        Get
            Return lVenditaAlCostoInternal
        End Get
        Set(ByVal Value As Boolean)
            lVenditaAlCostoInternal = Value
            If lVenditaAlCostoInternal Then
                lRichiediPrezzoPerOgniArticoloInternal = False
            End If
        End Set
    End Property
    Public Property lRichiediPrezzoPerOgniArticolo() As Boolean
        Get
            Return lRichiediPrezzoPerOgniArticoloInternal
        End Get
        Set(ByVal Value As Boolean)
            lRichiediPrezzoPerOgniArticoloInternal = Value
            ' Reads back through the getter, which returns the value just stored.
            If lRichiediPrezzoPerOgniArticolo Then
                lVenditaAlCostoInternal = False
            End If
        End Set
    End Property
    Public Property VenditoreCorrente() As clsVenditore
        Get
            Return oVenditoreCorrente
        End Get
        Set(ByVal Value As clsVenditore)
            ' Any change of seller also refreshes the seller button caption on the current
            ' keyboard page.
            oVenditoreCorrente = Value
            ImpostaBottoneTastieraVenditoreCorrente()
        End Set
    End Property
    ''' <summary>
    ''' Resets every FNZ_VENDITORE function button on the current keyboard page to the function's
    ''' description. It adds a second line with code, surname and name only when a seller with
    ''' IdVenditore greater than 0 is set, so assigning Nothing restores the plain caption.
    ''' </summary>
    Private Sub ImpostaBottoneTastieraVenditoreCorrente()

        Try
            If Me.usrTastieraBox IsNot Nothing Then
                If Me.usrTastieraBox.CurrentPanelPage IsNot Nothing Then
                    Dim oFnz As New clsFunzioneTastiera("FNZ_VENDITORE")
                    For Each oControl As Control In Me.usrTastieraBox.CurrentPanelPage.Controls
                        Try
                            ' Controls that are not clsButtonNode make DirectCast throw; the inner
                            ' Try skips them and the loop continues.
                            Dim oBTN As clsButtonNode = DirectCast(oControl, clsButtonNode)
                            If oBTN.Node IsNot Nothing Then
                                If oBTN.Node.TypeOfNode = clsNodeTastiera.DefTypeOfNodeTastiera.Funzione Then
                                    If oBTN.Node.FunzioneTastiera IsNot Nothing Then
                                        If oBTN.Node.FunzioneTastiera.Codice = "FNZ_VENDITORE" Then
                                            oBTN.Text = oFnz.Descrizione
                                            If oVenditoreCorrente IsNot Nothing Then
                                                If oVenditoreCorrente.IdVenditore > 0 Then
                                                    oBTN.Text &= vbCrLf & oVenditoreCorrente.Codice & " " & oVenditoreCorrente.Cognome & " " & oVenditoreCorrente.Nome
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Showing or hiding btnOrdini is followed by bringing pnlMove back to the front of the
    ''' z-order. The button is enabled only when orders are allowed and both keyboard loading
    ''' threads (images and nodes) have ended.
    ''' </summary>
    Public Property CanOpenFormOrdini() As Boolean
        Get
            Return lCanOpenFormOrdini
        End Get
        Set(ByVal Value As Boolean)
            lCanOpenFormOrdini = Value
            btnOrdini.Visible = lCanOpenFormOrdini
            pnlMove.BringToFront()
            SetOrdiniEnabled(lCanOpenFormOrdini And _
                             Me.usrTastieraBox.ThreadLoadingImagesTastieraEnded AndAlso _
                             Me.usrTastieraBox.ThreadLoadingNodesTastieraEnded)
        End Set
    End Property

    Public ReadOnly Property ClientPC() As ClassiInterfaccia.ClientPC
        Get
            Return oClientPc
        End Get
    End Property

    Public Property IdTastiera() As Long
        Get
            ' 0 means no keyboard is loaded.
            If Me.usrTastieraBox.Tastiera Is Nothing Then
                Return 0
            Else
                Return Me.usrTastieraBox.Tastiera.IdTastiera
            End If
        End Get
        Set(ByVal nValue As Long)
            ' Reuses the keyboard control's connection when there is one. Otherwise it opens a new
            ' Oracle connection whose data source is cConnectionName, or "EVOLUTION" when that is
            ' blank.
            Dim oConn As Priradex.Data.IConnection = Nothing

            'Recupero il valore della connessione usata dalla tastiera.
            If Me.usrTastieraBox IsNot Nothing AndAlso Not Me.usrTastieraBox.oConnection Is Nothing Then
                oConn = Me.usrTastieraBox.oConnection
            End If
            'Istanza in caso non utilizzabile connessione della tastiera.
            If oConn Is Nothing Then
                oConn = New Priradex.Data.oracle.CConnectionOracle
                oConn.ConnectionString = _
                    String.Format("USER=EVOLUTION;PASSWORD=<PASSWORD>;DATA SOURCE={0}", IIf(cConnectionName.Trim = "", "EVOLUTION", cConnectionName))
                oConn.Open()
            End If

            ' Built on the form's Connection, not oConn; it supplies the price-list type and
            ' currency ids handed to the keyboard loader.
            Dim oAnag As clsAnagrafica = New clsAnagrafica(1, Connection)

            ' The form's handlers are detached before the old keyboard is disposed.
            ' InitEvenHandlerTastiera reattaches them to the new keyboard once loading finishes.
            If Not usrTastieraBox.Tastiera Is Nothing Then
                ClearEventHandlerTastiera()
                usrTastieraBox.Tastiera.Dispose()
            End If

            ' DoEvents lets the wait form paint before the loading call below blocks the UI
            ' thread.
            oFrmWaitLoader = New frmWaitLoadingTastiera
            oFrmWaitLoader.Show()
            My.Application.DoEvents()
            oFrmWaitLoader.SetText("Inizializzazione tastiera...")

            Dim oTrack As clsTastieraLoaderTrack = New clsTastieraLoaderTrack()

            ' The tracker raises NodeAdded while nodes load, so the wait form shows progress. The
            ' handler is removed and the tracker disposed once loading ends.
            AddHandler oTrack.NodeAdded, AddressOf CaptureLoaderNodeAdded

            Me.usrTastieraBox.SetIdTastiera(nValue,
                                            oConn,
                                            oAnag.TipoListino.IdTipoListino,
                                            oAnag.Valuta.IdValuta,
                                            oTrack)
            'Inserimento riabilitazione impostazione ScrollMove
            'Valore del PC associato proprieta` ARROW_MOVE (tastiera box)
            btnMenuBACK.Visible = Not Me.usrTastieraBox.Tastiera.ViewFix

            'Virtuals sull`usercontrol box 
            Me.usrTastieraBox.ArrowMove = _
                        oClientPc.GetProprieta("TASTIERABOX_SCROLLMOVE_ARROW", _
                                                oClientPc.ProprietaGenerali.GetProprieta("TASTIERABOX_SCROLLMOVE_ARROW", "ABILITATO")) = "ABILITATO"

            'Valore del PC associato proprieta` SCROLL_MOVE (tastiera box)
            Me.usrTastieraBox.EffettoMovimento = _
                        oClientPc.GetProprieta("TASTIERABOX_SCROLLMOVE_ENABLED", _
                                               oClientPc.ProprietaGenerali.GetProprieta("TASTIERABOX_SCROLLMOVE_ENABLED", "ABILITATO")) = "ABILITATO"

            'Valore del PC associato proprieta` SPEED_MOVE (tastiera box)
            Me.usrTastieraBox.VelocitaEffettoMovimento = _
                        CSng(oClientPc.GetProprieta("TASTIERABOX_SCROLLMOVE_SPEED", _
                                                oClientPc.ProprietaGenerali.GetProprieta("TASTIERABOX_SCROLLMOVE_SPEED", "50")))

            'Valore del PC associato proprieta` SCROLL_TOUCH (tastiera box)
            Me.usrTastieraBox.TouchMove = _
                                    oClientPc.GetProprieta("TASTIERABOX_SCROLLTOUCH_ENABLED", _
                                               oClientPc.ProprietaGenerali.GetProprieta("TASTIERABOX_SCROLLTOUCH_ENABLED", "DISABILITATO")) = "ABILITATO"

            'Valore del PC associato proprieta` TOLLERANZA_TOUCH (tastiera box)
            Dim cTollTouch As String = oClientPc.GetProprieta("TOLLERANZA_TOUCH", _
                                               oClientPc.ProprietaGenerali.GetProprieta("TOLLERANZA_TOUCH", "0"))
            ' Each setting above takes the PC-specific property first, then the general property,
            ' then a default. Touch tolerance falls back to 0 when the value is not numeric: "5"
            ' gives 5, while "abc" gives 0.
            Me.usrTastieraBox.TouchTollerance = If(IsNumeric(cTollTouch), CSng(cTollTouch), 0)

            RemoveHandler oTrack.NodeAdded, AddressOf CaptureLoaderNodeAdded
            oTrack.Dispose()

            InitEvenHandlerTastiera()

            ' The wait form is closed only after the new keyboard's handlers are attached. The
            ' final DoEvents is wrapped so message-pump errors do not escape the setter.
            oFrmWaitLoader.Close()
            oFrmWaitLoader.Dispose()
            Try
                My.Application.DoEvents()
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Shows the text and image of each node's button on the wait form as loading progress. Calls
    ''' arriving with no wait form, or for nodes without a button, are ignored.
    ''' </summary>
    Private Sub CaptureLoaderNodeAdded(ByVal oNode As ClassiArticolo.clsNodeTastiera)
        If oFrmWaitLoader Is Nothing Then
            Exit Sub
        End If
        If oNode Is Nothing OrElse oNode.Button Is Nothing Then
            Exit Sub
        End If
        oFrmWaitLoader.SetLoaderTextAndImage(oNode.Button.Text, oNode.Button.Image)
    End Sub

End Class
End Namespace
