' A billing form that shows a map of tables under a parent location and issues receipts or
' invoices for the orders on the selected tables. The constructor stores the connection, client PC
' and operator, builds its own copy of the starting parent location, and subscribes to the map
' control's selection event. On first activation it shows the map, which applies the "all
' occupied" filter and loads the tables. If an order id was set beforehand, it moves the map to
' that order's parent location, selects that order's tables and opens billing at once. Every
' closing path sets DialogResult OK, and OrdiniClicked tells the caller which path was taken.
Imports ClassiInterfaccia
Imports ClasseOperatore
Imports ClassiGestionePosti
Imports ClassiArticolo
Imports libPrintDocuments
Imports libTicketoEvolution

Namespace EvBox
Partial Public Class frmFatturazione
    Inherits ClassiInterfaccia.frmBase
    Private oConnection As Priradex.Data.IConnection
    Private oClientPc As ClassiInterfaccia.ClientPC = Nothing
    ''' <summary>
    ''' Set True by the Ordini button and after billing; callers read it through OrdiniClicked to
    ''' tell those exits apart from btnExit.
    ''' </summary>
    Private lOrdiniClicked As Boolean = False
    ''' <summary>
    ''' Marks that first-activation setup has run; every closing path resets it so the same instance
    ''' repeats the setup when shown again.
    ''' </summary>
    Private lFirstActivation As Boolean = False
    Private lViewMappa As Boolean = True 'true view Menu Tavoli, False view Menu Ordini/ATD
    Private lViewMappaTutti As Boolean = True 'true view Menu Tavoli with State "OCCUPATIA", "IN_ATTESA_CONTO", "CONTO CHIUSO", False views menu Tavoli with State "IN_ATTESA_CONTO", "CONTO CHIUSO"
    Private oStartUbicazioneParent As ClassiGestionePosti.clsUbicazioneInVendita = Nothing
    Private oOperatore As clsOperatoreBox = Nothing
    ''' <summary>
    ''' Zero means no order was preselected, and activation then only loads the map.
    ''' </summary>
    Private nIdOrdineDaFatturare As Long = 0

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal oClientPc As ClassiInterfaccia.ClientPC, ByVal UbicazioneParent As ClassiGestionePosti.clsUbicazioneInVendita, ByVal Operatore As clsOperatoreBox)
        InitializeComponent()

        ' Must be assigned before the map control's connection and the start parent are built,
        ' because both read it.
        Me.Connection = Connection
        Me.oClientPc = oClientPc
        Me.UsrVenditaUbicazioni.Connection = Me.Connection

        ' Rebuilt from the passed location's Ubicazione with this form's connection, so
        ' UbicazioneParent must not be Nothing.
        oStartUbicazioneParent = New ClassiGestionePosti.clsUbicazioneInVendita(UbicazioneParent.Ubicazione, Me.Connection)

        oOperatore = Operatore
        ' Wired by hand rather than with Handles; every selection change on the map reaches
        ' CaptureUbicazioneInVenditaSelected.
        AddHandler UsrVenditaUbicazioni.UbicazioneInVenditaSelect, AddressOf CaptureUbicazioneInVenditaSelected

        lOrdiniClicked = False
    End Sub

    Private Sub frmFatturazione_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus; the flag limits this setup to the
        ' first activation after opening.
        If Not lFirstActivation Then
            lFirstActivation = True
            lOrdiniClicked = False

            ' Also sets ViewMappaTutti to True, which applies the filter and assigns the parent or
            ' refreshes the map.
            ViewMappa = True

            If IdOrdineDaFatturare > 0 Then
                'prendere l'ubicazione dell'ordine, settarla come ubicazione parent, richiarare la mappa con l'ubicazione parent trovata
                'selezionare i tavoli dell'ordine
                Dim UbicazioneParent As ClassiGestionePosti.clsUbicazioneInVendita = GetUbicazioneDaIdOrdine(IdOrdineDaFatturare)
                If Not UbicazioneParent Is Nothing Then
                    oStartUbicazioneParent = UbicazioneParent
                    UsrVenditaUbicazioni.UbicazioneParent = oStartUbicazioneParent
                End If

                ' Makes the selection match the order exactly. Example: for order 57, unselected
                ' tables with IdPrenota 57 are added, and a selected table with IdPrenota 12 is
                ' removed.
                For Each oBtn As ClassiGestionePosti.clsButtonVenditaUbicazione In UsrVenditaUbicazioni.Ubicazioni
                    If Not oBtn.Selected Then
                        If oBtn.UbicazioneInvendita.IdPrenota = IdOrdineDaFatturare Then
                            UsrVenditaUbicazioni.AddUbicazioneInVenditaSelected(oBtn)
                        End If
                    Else
                        If oBtn.UbicazioneInvendita.IdPrenota <> IdOrdineDaFatturare Then
                            UsrVenditaUbicazioni.RemoveUbicazioneInVenditaSelected(oBtn)
                        End If
                    End If
                Next

                ' Opens billing without waiting for btnCreaFattura. If any selected table has an
                ' order, the form then closes itself.
                FatturaUbicazioniSelected()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reads IDRIGA from the first V_OCCUPAZIONE row of the order and loads that location. Returns
    ''' a new in-sale object for its parent. Returns Nothing when there is no row, the id is null or
    ''' zero, the location has no parent, or any exception occurs, because the Catch swallows it.
    ''' </summary>
    Private Function GetUbicazioneDaIdOrdine(ByVal IdOrdine As Long) As ClassiGestionePosti.clsUbicazioneInVendita
        Dim oRet As ClassiGestionePosti.clsUbicazioneInVendita = Nothing
        Dim oUbi As ClassiGestionePosti.clsUbicazioneInVendita = Nothing
        Try
            Dim Qry As String = "select IDRIGA from V_OCCUPAZIONE where IDPRENOTA = " & IdOrdine.ToString
            Dim rs As Priradex.Data.IRecordSet = CType(Me.oConnection.ExecuteQuery(Qry), Priradex.Data.IRecordSet)
            Dim IdRiga As Long = 0
            If Not rs.EOF AndAlso Not rs.Fields("idriga").IsNull Then
                IdRiga = CLng(rs.Fields("idriga").Value)
            End If
            rs.Close()

            If IdRiga > 0 Then
                oUbi = New ClassiGestionePosti.clsUbicazioneInVendita(IdRiga, Me.oConnection)
                If Not oUbi.Ubicazione Is Nothing AndAlso oUbi.Ubicazione.IdParent > 0 Then
                    oRet = New ClassiGestionePosti.clsUbicazioneInVendita(oUbi.Ubicazione.IdParent, 0, 0, Me.oConnection)
                End If
            End If
        Catch ex As Exception
        End Try
        Return oRet
    End Function

#Region " Proprietā Form "

    Public Property IdOrdineDaFatturare() As Long
        Get
            Return nIdOrdineDaFatturare
        End Get
        Set(ByVal value As Long)
            ' The setter replaces the blink list with a single entry keyed by the id text, so the
            ' map blinks the tables of that order.
            nIdOrdineDaFatturare = value
            'CARICO NEI BLINK LA FILTRAZIONE DEL BLINK DELLE UBICAZIONI DELLA PRENOTAZIONE
            UsrVenditaUbicazioni.BlinkUbicazioni.Clear()
            UsrVenditaUbicazioni.BlinkUbicazioni.Add(value, value.ToString)
        End Set
    End Property

    Public Property ViewMappa() As Boolean
        Get
            Return lViewMappa
        End Get
        Set(ByVal value As Boolean)
            lViewMappa = value

            ' Docking is forced to Fill on each change, and only when it differs, so both panels
            ' share the same area and visibility alone picks the one shown.
            If UsrVenditaUbicazioni.Dock <> DockStyle.Fill Then UsrVenditaUbicazioni.Dock = DockStyle.Fill
            If pnlMappa.Dock <> DockStyle.Fill Then pnlMappa.Dock = DockStyle.Fill
            If pnlListaOrdini.Dock <> DockStyle.Fill Then pnlListaOrdini.Dock = DockStyle.Fill

            pnlMappa.Visible = lViewMappa
            pnlListaOrdini.Visible = Not lViewMappa

            ' The two filter buttons exist only in the map view. Returning to the map always
            ' resets to the "all" filter, which reloads the tables.
            If lViewMappa Then
                btnViewSala.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.ButtonsPressed
                btnViewOrdini.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Buttons
                btnTavoliALL.Visible = True
                btnTavoliWAIT_CONTO.Visible = True

                ViewMappaTutti = True
            Else
                btnViewSala.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Buttons
                btnViewOrdini.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.ButtonsPressed
                btnTavoliALL.Visible = False
                btnTavoliWAIT_CONTO.Visible = False
            End If
        End Set
    End Property
    Public Property ViewMappaTutti() As Boolean
        Get
            Return lViewMappaTutti
        End Get
        Set(ByVal value As Boolean)
            lViewMappaTutti = value

            ' Pressed styles mirror the flag, and the matching filter method reloads the map.
            If lViewMappaTutti Then
                btnTavoliALL.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.ButtonsPressed
                btnTavoliWAIT_CONTO.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Buttons

                ImpostaFiltroTavoliTUTTI_OCCUPATI()
            Else
                btnTavoliALL.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.Buttons
                btnTavoliWAIT_CONTO.VisualInternalStyle = clsBoxButton.DefVisualInternalStyle.ButtonsPressed

                ImpostaFiltroTavoliIN_ATTESA_DI_CONTO()
            End If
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
    Public Property VenditaUbicazioni() As usrVenditaUbicazioni
        Get
            Return UsrVenditaUbicazioni
        End Get
        Set(ByVal value As usrVenditaUbicazioni)
            UsrVenditaUbicazioni = value
        End Set
    End Property
    Public ReadOnly Property OrdiniClicked() As Boolean
        Get
            Return lOrdiniClicked
        End Get
    End Property

#End Region

#Region "Chiusura Form"

    ''' <summary>
    ''' Closes with OK like btnExit, but also sets OrdiniClicked so the caller can open the orders
    ''' screen.
    ''' </summary>
    Private Sub btnOrdini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOrdini.Click
        UsrVenditaUbicazioni.BlinkUbicazioni.Clear()

        lOrdiniClicked = True
        lFirstActivation = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Leaves lOrdiniClicked unchanged, which is still False unless billing already set it.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        UsrVenditaUbicazioni.BlinkUbicazioni.Clear()

        lFirstActivation = False
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

#End Region

#Region " Click Bottoni Funzione "

    ''' <summary>
    ''' Clears both table-state and order-state filters, then keeps tables that are Occupato,
    ''' RichiestaConto or Conto.
    ''' </summary>
    Private Sub ImpostaFiltroTavoliTUTTI_OCCUPATI()
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto, False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.Conto, False)

        ' When no parent is set, assigning the start parent loads the map. Otherwise a refresh
        ' applies the new filters to the current parent.
        If UsrVenditaUbicazioni.UbicazioneParent Is Nothing Then
            UsrVenditaUbicazioni.UbicazioneParent = oStartUbicazioneParent
        Else
            UsrVenditaUbicazioni.RefreshUbicazioniInVendita()
        End If
    End Sub
    ''' <summary>
    ''' Keeps Occupato and RichiestaConto tables and adds order-state filter 22. Unlike the "all"
    ''' filter, Conto tables are not kept.
    ''' </summary>
    Private Sub ImpostaFiltroTavoliIN_ATTESA_DI_CONTO()
        UsrVenditaUbicazioni.ResetFiltroStatoTavoli(False)
        UsrVenditaUbicazioni.ResetFiltroStatoOrdine(False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.Occupato, False)
        UsrVenditaUbicazioni.AddFiltroStatoTavoli(clsUbicazioneInVendita.StatoRigaUbicazione.RichiestaConto, False)
        UsrVenditaUbicazioni.AddFiltroStatoOrdine(22, False)

        If UsrVenditaUbicazioni.UbicazioneParent Is Nothing Then
            UsrVenditaUbicazioni.UbicazioneParent = oStartUbicazioneParent
        Else
            UsrVenditaUbicazioni.RefreshUbicazioniInVendita()
        End If
    End Sub
    Private Sub btnViewSala_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewSala.Click
        ViewMappa = True
    End Sub

    Private Sub btnViewOrdini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewOrdini.Click
        ViewMappa = False
    End Sub

    Private Sub btnTavoliALL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliALL.Click
        ViewMappaTutti = True
    End Sub

    Private Sub btnTavoliWAIT_CONTO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTavoliWAIT_CONTO.Click
        ViewMappaTutti = False
    End Sub

#End Region

#Region " FATTURA "

    ''' <summary>
    ''' Runs after the map control has toggled oBtn. It copies oBtn's selected state to every table
    ''' that shares its IdPrenota. Example: tables A, B and C share order 40. Selecting A adds B and
    ''' C; then deselecting B removes A and C, the count drops to 0 and the button is hidden.
    ''' </summary>
    Private Sub CaptureUbicazioneInVenditaSelected(ByVal oUsrVenditaUbicazioni As usrVenditaUbicazioni, ByVal oBtn As ClassiGestionePosti.clsButtonVenditaUbicazione)
        If UsrVenditaUbicazioni.UbicazioniSelected.Count > 0 Then
            If Not btnCreaFattura.Visible Then btnCreaFattura.Visible = True


            For Each oBtnTavolo As ClassiGestionePosti.clsButtonVenditaUbicazione In UsrVenditaUbicazioni.Ubicazioni
                If oBtn.Selected AndAlso Not oBtnTavolo.Selected Then
                    If oBtnTavolo.UbicazioneInvendita.IdPrenota = oBtn.UbicazioneInvendita.IdPrenota Then
                        UsrVenditaUbicazioni.AddUbicazioneInVenditaSelected(oBtnTavolo)
                    End If
                ElseIf Not oBtn.Selected AndAlso oBtnTavolo.Selected Then
                    If oBtnTavolo.UbicazioneInvendita.IdPrenota = oBtn.UbicazioneInvendita.IdPrenota Then
                        UsrVenditaUbicazioni.RemoveUbicazioneInVenditaSelected(oBtnTavolo)
                    End If
                End If
            Next
            ' Propagated removals can empty the selection, so the count is checked again after the
            ' loop.
            If UsrVenditaUbicazioni.UbicazioniSelected.Count = 0 Then btnCreaFattura.Visible = False
        Else
            btnCreaFattura.Visible = False
        End If
    End Sub

    Private Sub btnCreaFattura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreaFattura.Click
        FatturaUbicazioniSelected()
    End Sub

    ''' <summary>
    ''' Does nothing when no table is selected. Otherwise it gathers the distinct orders, bills them
    ''' in one dialog and either closes the form or refreshes the map.
    ''' </summary>
    Private Sub FatturaUbicazioniSelected()
        UsrVenditaUbicazioni.BlinkUbicazioni.Clear()

        Dim FattaFatture As Boolean = False
        If UsrVenditaUbicazioni.UbicazioniSelected.Count > 0 Then
            ' Clears the preselected order. Through the setter, this also replaces the blink list
            ' with an entry for 0.
            IdOrdineDaFatturare = 0
            Dim oColl As New Microsoft.VisualBasic.Collection
            For Each oBtn As ClassiGestionePosti.clsButtonVenditaUbicazione In UsrVenditaUbicazioni.UbicazioniSelected
                If Not oBtn.UbicazioneInvendita Is Nothing AndAlso oBtn.UbicazioneInvendita.IdPrenota > 0 Then
                    ' Keyed by the id text, so tables of the same order add it once; Contains
                    ' prevents the duplicate-key error that Collection.Add raises. Example:
                    ' IdPrenota 40, 40 and 41 give two entries. Tables without an order are
                    ' skipped.
                    If Not oColl.Contains(oBtn.UbicazioneInvendita.IdPrenota.ToString) Then oColl.Add(oBtn.UbicazioneInvendita.IdPrenota, oBtn.UbicazioneInvendita.IdPrenota.ToString)
                End If
            Next

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'EMISSIONE RICEVUTA-FATTURA SUGLI ORDINI PRESENTI IN ONSELECT
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If oColl.Count > 0 Then
                ' Modal dialog that receives the order ids, operator and the map's scale factor.
                ' It is closed and disposed once it returns.
                Dim oFattura As frmRicevutaFattura = New frmRicevutaFattura(Me.Connection, Me.oClientPc, oColl, oOperatore, UsrVenditaUbicazioni.ScaleFactor)
                oFattura.ShowDialog()
                oFattura.Close()
                oFattura.Dispose()

                FattaFatture = True
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'RIPULISCO IL VETTORE DI SELECT
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            UsrVenditaUbicazioni.ClearUbicazioniInVenditaSelected()

            ' Closing reports OrdiniClicked True to the caller. If the selected tables had no
            ' orders, the form stays open and only the map is refreshed.
            If FattaFatture Then
                lOrdiniClicked = True
                lFirstActivation = False
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            Else
                UsrVenditaUbicazioni.RefreshUbicazioniInVendita()
            End If

        End If
    End Sub

#End Region

End Class
End Namespace
