' Lets the operator pick up the session's last transaction, adds articles to the receipt and
' offers menus that can replace articles already on it. Pressing a keyboard button adds an article
' through ExecuteArticoloPressed and then rechecks which menus to propose. The proposal state is
' shared by an indicator button, its blink timer and a dialog that swaps receipt rows for the
' chosen menu product. It also shows an article's bill of materials. The last group of functions
' takes row locks in LOCK_ARTICOLI and records, per workstation, the quantity each article has
' committed in LOCK_ARTICOLI_POSTAZIONI.
#Region "Imports"

Imports System.Collections.ObjectModel
Imports System.Text
Imports Priradex.Data
Imports ClassiArticolo
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Imports System.Threading
Imports Printers
Imports LibPrintDocuments
Imports System.IO.StringWriter
Imports System.IO.Compression
Imports EvDigitalSignLib
Imports EvXmlData



#End Region

Namespace EvBox
Partial Public Class frmBoxBar
    Inherits ClassiInterfaccia.frmBase

#Region "Variables"

#End Region


#Region "Functions"

    ''' <summary>
    ''' Finds the highest transaction id of the current session across TRANSACTION and
    ''' EVO_TRANSACTION. If that transaction has no card payment, it is stored in IdTransactionUnita
    ''' so products can be added to it.
    ''' </summary>
    Private Sub InitIdtransazioneUnita()


        Dim IdSessione As String = ClientPC.Sessione.IdSessione
        ' Any exception is swallowed, so IdTransactionUnita keeps whatever value it had before the
        ' call.
        Try

            Dim oSQL As System.Text.StringBuilder = Nothing
            Dim oDR As IRecordSet = Nothing

            Dim IdTransazioneBOX As Long = 0
            Dim IdTransazioneEVO As Long = 0
            Dim IdTransazioneUnita As Long = 0


            ' Nothing is read or shown unless the cinema connection exists and is open.
            If oConCinema IsNot Nothing AndAlso
                oConCinema.State = ConnectionState.Open Then

                '-- Lettura IDTRANSAZIONE BOX --------------------
                oSQL = New System.Text.StringBuilder
                ' NVL(MAX(...),0) gives one row holding 0 when the session has no transactions, so
                ' 0 means "none" in the merge below.
                oSQL.Append("SELECT NVL(MAX(IDTRANSACTION),0) AS IDTRANSACTION FROM TRANSACTION WHERE IDSESSIONE = :pIDSESSIONE")
                oDR = oConCinema.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDSESSIONE", ClientPC.Sessione.IdSessione))
                If Not oDR.EOF Then
                    IdTransazioneBOX = oDR.Fields("idtransaction").Value
                End If
                oDR.Close()

                '-- Lettura IDTRANSAZIONE CINEMA --------------------
                oSQL = New System.Text.StringBuilder
                oSQL.Append("SELECT NVL(MAX(IDTRANSACTION),0) AS IDTRANSACTION FROM EVO_TRANSACTION WHERE IDSESSIONE = :pIDSESSIONE")
                oDR = oConCinema.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDSESSIONE", ClientPC.Sessione.IdSessione))
                If Not oDR.EOF Then
                    IdTransazioneEVO = oDR.Fields("idtransaction").Value
                End If
                oDR.Close()

                '-- accorpamento IDTRANSACTION ---------------
                If IdTransazioneBOX > 0 Then
                    If IdTransazioneEVO > 0 Then
                        If IdTransazioneBOX > IdTransazioneEVO Then
                            IdTransazioneUnita = IdTransazioneBOX
                        ElseIf IdTransazioneBOX < IdTransazioneEVO Then
                            IdTransazioneUnita = IdTransazioneEVO
                        ElseIf IdTransazioneBOX = IdTransazioneEVO Then
                            IdTransazioneUnita = IdTransazioneBOX
                        End If
                    Else
                        IdTransazioneUnita = IdTransazioneBOX
                    End If
                ElseIf IdTransazioneEVO > 0 Then
                    IdTransazioneUnita = IdTransazioneEVO
                Else
                    ' When both ids are 0, IdTransazioneUnita stays 0, so the payment check and
                    ' the assignment below are skipped.
                    BoxMsgBox.Message("Nessuna transazione precedente.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
                End If

                '----------------------------------------------------------
                '-- Controllo pagamenti gia effetattuato --------------
                '----------------------------------------------------------
                If IdTransazioneUnita > 0 Then

                    oSQL = New System.Text.StringBuilder
                    ' A row in TRANSACTION_WINEPTS for the chosen id marks it as already paid by
                    ' card, and the id is reset to 0 so it is not reused.
                    oSQL.Append("SELECT IDTRANSACTION FROM TRANSACTION_WINEPTS WHERE IDTRANSACTION = :pIDTRANSACTION")
                    oDR = oConCinema.ExecuteQuery(oSQL.ToString, New clsParameters(":pIDTRANSACTION", IdTransazioneUnita))
                    If Not oDR.EOF Then
                        IdTransazioneUnita = 0
                        BoxMsgBox.Message("Transazione precedente già pagata con Carta di Credito/Bancomat.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)

                    End If
                    oDR.Close()

                End If

                '----------------------------------------------------------
                '- Set IDtransazione ----------------
                '----------------------------------------------------------
                If IdTransazioneUnita > 0 Then
                    ' This is reached only with a positive, unpaid id. In the other cases the form
                    ' field is left unchanged.
                    Me.IdTransactionUnita = IdTransazioneUnita
                    BoxMsgBox.Message("Transazione trovata !!!" & Chr(13) & Chr(10) & "Procedere con la selezione dei prodotti.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

            End If

        Catch ex As Exception

        End Try


    End Sub


    ''' <summary>
    ''' Enables the BACK button only when a keyboard button with a node is selected and the current
    ''' parent node is not the keyboard root, so BACK never climbs above the root. With ViewFix set,
    ''' the button state is not touched.
    ''' </summary>
    Private Sub CaptureCategoriaPressed(ByVal oCategoria As ClassiArticolo.ClassiArticoli.clsCategoriaArticolo)


        If Not usrTastieraBox.Tastiera.ViewFix Then

            If usrTastieraBox.SelectedButton IsNot Nothing AndAlso
                usrTastieraBox.SelectedButton.Node IsNot Nothing Then
                ' For example, after opening a category placed directly under the root, NodeParent
                ' is the root and BACK stays disabled.
                btnMenuBACK.Enabled = (usrTastieraBox.NodeParent.IdNodo <> usrTastieraBox.Tastiera.Root.IdNodo)
            Else
                btnMenuBACK.Enabled = False
            End If

        End If


    End Sub

    ''' <summary>
    ''' Applies the same BACK-button rule as CaptureCategoriaPressed, after a submenu is opened.
    ''' </summary>
    Private Sub CaptureSubMenuPressed(ByVal oButtonNode As clsButtonNode)

        If Not usrTastieraBox.Tastiera.ViewFix Then

            If usrTastieraBox.SelectedButton IsNot Nothing AndAlso
                usrTastieraBox.SelectedButton.Node IsNot Nothing Then
                btnMenuBACK.Enabled = (usrTastieraBox.NodeParent.IdNodo <> usrTastieraBox.Tastiera.Root.IdNodo)
            Else
                btnMenuBACK.Enabled = False
            End If

        End If

    End Sub


    ''' <summary>
    ''' Returns the database server's current date and time. It falls back to the local clock when
    ''' the query returns no row, returns NULL or throws.
    ''' </summary>
    Private Function GetSysDate() As Date

        ' Sets the local time as the result first, so every failing path below still returns a
        ' usable date.
        GetSysDate = Now
        Try

            Dim cSQL As String = "select sysdate as data_ora from dual"
            Dim oDR As IRecordSet = Connection.ExecuteQuery(cSQL)
            If Not oDR.EOF Then
                If Not oDR.Fields("data_ora").IsNull Then
                    GetSysDate = CDate(oDR.Fields("data_ora").Value)
                Else
                    GetSysDate = Now
                End If
            Else
                GetSysDate = Now
            End If
            oDR.Close()

        Catch ex As Exception
            GetSysDate = Now
        End Try


    End Function

    ''' <summary>
    ''' Handles a press on an article button. It adds the article to the receipt, reports a failure
    ''' to the operator and, on success, refreshes the menu proposals.
    ''' </summary>
    Private Sub CaptureArticoloPressed(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal oButton As clsButtonNode)

        Dim lRet As Boolean = True
        ' The button stays disabled while the article is being added, so repeated presses cannot
        ' add it twice at once.
        If oButton IsNot Nothing Then
            oButton.Enabled = False
        End If

        Try
            ' Here articles are added with every numeric argument 0 and no menu.
            ' ProposizioneMenuOpenForm instead passes 1 and the chosen menu.
            If lScontrinoUnaRigaUnaQuantita Then
                If usrViewScontrino.GetProposedMultiploQTA > 0 Then
                    lRet = ExecuteArticoloPressed(oArticolo, 0, 0, 0, 0, 0, 0, Nothing)
                Else
                    lRet = ExecuteArticoloPressed(oArticolo, 0, 0, 0, 0, 0, 0, Nothing)
                End If
            Else
                lRet = ExecuteArticoloPressed(oArticolo, 0, 0, 0, 0, 0, 0, Nothing)
            End If
        Catch ex As Exception
            ' An exception counts as a failure, so the button is still re-enabled below and the
            ' generic message is shown.
            lRet = False
        End Try

        If oButton IsNot Nothing Then
            oButton.Enabled = True
        End If

        ' The message text is chosen in order: the error kept by ExecuteArticoloPressed, then the
        ' fiscal printer's error, then a generic text.
        If Not lRet Then
            If cExecuteArticoloPressedError.Trim <> "" Then
                BoxMsgBox.Message(cExecuteArticoloPressedError.Trim & vbCrLf & vbCrLf & "Impossibile aggiungere l'articolo allo scontrino.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            ElseIf lPrinterFiscale AndAlso Printer IsNot Nothing AndAlso Printer.ErrorDescription.Trim <> "" Then
                BoxMsgBox.Message(Printer.ErrorDescription & vbCrLf & vbCrLf & "Impossibile aggiungere l'articolo allo scontrino.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            Else
                BoxMsgBox.Message("Impossibile aggiungere l'articolo allo scontrino.", MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
            End If
        Else
            ' True allows the proposal dialog to open right away when the proposal mode is Attiva.
            RicalcMenuProposti(True)
        End If

    End Sub

    ''' <summary>
    ''' Recomputes whether any menu can be proposed for the current receipt and updates the blinking
    ''' indicator. Optionally it opens the proposal dialog.
    ''' </summary>
    Private Sub RicalcMenuProposti(ByVal lCanOpenForm As Boolean)

        ' The indicator is switched off first, so it stays off when proposals are disabled, no
        ' menu matches or an exception occurs.
        ProposizioneMenuOff()

        If usrTastieraBox IsNot Nothing AndAlso usrTastieraBox.FlagProponiMenu Then

            Try
                ' While menus are still loading, the form opens in Attiva mode only when
                ' lCanOpenForm is True.
                If usrTastieraBox.LoadingProposizioneMenu Then
                    ProposizioneMenuOn()
                    If lCanOpenForm AndAlso usrTastieraBox.ModalitaProposizioneMenu = usrTastieraBox.DefModalitaProposizioneMenu.Attiva Then
                        ProposizioneMenuOpenForm()
                    End If
                Else
                    ' Without menus to propose the indicator stays off. With menus, the list is
                    ' handed to the dialog so it is not computed a second time.
                    Dim oMenus As Collection = usrTastieraBox.GetMenuProprosti(oDocumento)
                    If oMenus IsNot Nothing AndAlso oMenus.Count > 0 Then
                        ProposizioneMenuOn()
                        If lCanOpenForm AndAlso usrTastieraBox.ModalitaProposizioneMenu = usrTastieraBox.DefModalitaProposizioneMenu.Attiva Then
                            ProposizioneMenuOpenForm(oMenus)
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

        End If


    End Sub


    ''' <summary>
    ''' Stops the blink timer and hides the indicator. A call from another thread is re-run on the
    ''' UI thread through Invoke.
    ''' </summary>
    Private Sub ProposizioneMenuOff()

        If Me.InvokeRequired Then
            Dim LockDelegate As New System.Windows.Forms.MethodInvoker(AddressOf ProposizioneMenuOff)
            Me.Invoke(LockDelegate)
        Else
            Me.TimerProposizioneMenu.Stop()
            btnProposizioneMenu.ImageIndex = 0
            btnProposizioneMenu.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Starts the blink timer and shows the indicator, re-running on the UI thread when needed.
    ''' </summary>
    Private Sub ProposizioneMenuOn()

        If Me.InvokeRequired Then
            Dim LockDelegate As New System.Windows.Forms.MethodInvoker(AddressOf ProposizioneMenuOn)
            Me.Invoke(LockDelegate)
        Else
            Me.TimerProposizioneMenu.Start()
            btnProposizioneMenu.ImageIndex = 1
            btnProposizioneMenu.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Flips the indicator image between index 0 and 1 on each call, which makes it blink while the
    ''' timer runs.
    ''' </summary>
    Private Sub ProposizioneMenuBlink()

        If Me.InvokeRequired Then
            Dim LockDelegate As New System.Windows.Forms.MethodInvoker(AddressOf ProposizioneMenuBlink)
            Me.Invoke(LockDelegate)
        Else
            If btnProposizioneMenu.ImageIndex = 1 Then
                btnProposizioneMenu.ImageIndex = 0
            Else
                btnProposizioneMenu.ImageIndex = 1
            End If
            btnProposizioneMenu.Refresh()
        End If

    End Sub

    Private Sub TimerProposizioneMenu_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerProposizioneMenu.Tick
        ProposizioneMenuBlink()
    End Sub

    ''' <summary>
    ''' No list is passed, so the dialog computes the menus from the current receipt.
    ''' </summary>
    Private Sub btnProposizioneMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProposizioneMenu.Click
        ProposizioneMenuOpenForm(Nothing)
    End Sub
    ''' <summary>
    ''' Shows the proposal dialog. When the operator picks a menu, it replaces the matching receipt
    ''' rows with the menu product and then offers the dialog again for the updated receipt.
    ''' </summary>
    Private Sub ProposizioneMenuOpenForm(Optional ByVal oMenus As Microsoft.VisualBasic.Collection = Nothing)

        Dim lBACK As Boolean = True
        Dim oMenusObj As Collection = Nothing
        Dim lFirstTime As Boolean = True

        Dim oMenuSelected As usrTastieraBox.clsItemMenuProposto = Nothing
        ' The loop repeats only after a menu is applied. It ends when the operator cancels, no
        ' menus are available or replacing the rows throws.
        While lBACK

            oMenuSelected = Nothing
            lBACK = False
            oMenusObj = Nothing

            ' The list passed in is used on the first pass only. Later passes recompute it because
            ' the receipt has changed.
            If lFirstTime AndAlso oMenus IsNot Nothing Then
                oMenusObj = oMenus
            ElseIf usrTastieraBox.LoadingProposizioneMenu Then
                ' If the operator answers No, oMenusObj stays Nothing, no dialog opens and the
                ' loop ends.
                If BoxMsgBox.Message("Caricamento Menu da proporre in corso..." & vbCrLf & "Attendere ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    Dim ofrmWait As New frmWaitMessage
                    ofrmWait.TranslateObject = True
                    ofrmWait.Message = "Attendere caricamento in corso..."
                    ofrmWait.Show()
                    System.Windows.Forms.Application.DoEvents()
                    ' Checks once a second whether loading has finished, calling DoEvents so the
                    ' wait form keeps repainting.
                    While usrTastieraBox.LoadingProposizioneMenu
                        System.Threading.Thread.Sleep(1000)
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    oMenusObj = usrTastieraBox.GetMenuProprosti(oDocumento)
                    ofrmWait.Close()
                    ofrmWait.Dispose()
                    System.Windows.Forms.Application.DoEvents()
                End If
            Else
                oMenusObj = usrTastieraBox.GetMenuProprosti(oDocumento)
            End If
            lFirstTime = False

            If oMenusObj IsNot Nothing AndAlso oMenusObj.Count > 0 Then
                Dim ofrmProposizioneMenu As New frmProposizioneMenu(oMenusObj, oDocumento, oConnection)
                ' Only an OK result yields a menu. Any other result leaves oMenuSelected Nothing
                ' and ends the loop.
                If ofrmProposizioneMenu.ShowDialog = Windows.Forms.DialogResult.OK Then
                    oMenuSelected = ofrmProposizioneMenu.MenuSelected
                End If
                ofrmProposizioneMenu.Close()
                ofrmProposizioneMenu.Dispose()
            End If

            ' The indicator goes off while the menu is applied. RicalcMenuProposti at the end
            ' turns it back on if menus still match.
            ProposizioneMenuOff()

            System.Windows.Forms.Application.DoEvents()

            If oMenuSelected IsNot Nothing Then
                Dim ofrmWaitMessage As New frmWaitMessage
                ofrmWaitMessage.TranslateObject = True
                ofrmWaitMessage.Message = "Sostituzione prodotti con menu..."
                ofrmWaitMessage.Show()
                System.Windows.Forms.Application.DoEvents()
                Try

                    ' Each menu item uses up one unit of the first main receipt row for the same
                    ' product.
                    For Each item As usrTastieraBox.clsItemMenuProposto In oMenuSelected.Items

                        For Each Riga As clsRigaDocumento In oDocumento.Righe
                            ' Only rows measured in "NR" with quantity above 0 qualify. They must
                            ' be main rows (SubRiga 0), not login-protected, not showing their
                            ' bill of materials in sale, and not the menu product itself.
                            If Riga.Articolo IsNot Nothing AndAlso
                                Riga.Articolo.ScalaUdm IsNot Nothing AndAlso
                                Riga.Articolo.ScalaUdm.Sigla = "NR" AndAlso
                                Not Riga.Articolo.ProtezioneLogin AndAlso
                                Not Riga.Articolo.ViewDibaInVendita AndAlso
                                Riga.SubRiga = 0 AndAlso
                                Riga.Qta > 0 AndAlso
                                Riga.Articolo.IdArticolo <> oMenuSelected.IdProdotto AndAlso
                                item.IdProdotto = Riga.Articolo.IdArticolo Then
                                Riga.Qta -= 1
                                ' When the last unit is used, the row's sub-rows (same IdGruppo
                                ' and NumRiga, SubRiga > 0) are removed first, then the row
                                ' itself.
                                If Riga.Qta = 0 Then
                                    For Each RigaC As clsRigaDocumento In Documento.Righe
                                        If RigaC.IdGruppo = Riga.IdGruppo AndAlso
                                            RigaC.NumRiga = Riga.NumRiga AndAlso
                                            RigaC.SubRiga > 0 Then
                                            Documento.RemoveRiga(RigaC, True)
                                            My.Application.DoEvents()
                                        End If
                                    Next
                                    Documento.RemoveRiga(Riga, True)
                                    My.Application.DoEvents()
                                Else
                                    ' Otherwise every sub-row of the row with quantity left loses
                                    ' one unit as well, keeping it in step with its main row.
                                    For Each RigaC As clsRigaDocumento In Documento.Righe
                                        If RigaC.IdGruppo = Riga.IdGruppo AndAlso
                                            RigaC.NumRiga = Riga.NumRiga AndAlso
                                            RigaC.SubRiga > 0 AndAlso
                                            RigaC.Qta > 0 Then
                                            RigaC.Qta -= 1
                                        End If
                                    Next
                                End If
                                ' Only one row is touched per item. For example, rows burger×2 and
                                ' cola×1 with a menu of burger and cola become burger×1, and the
                                ' cola row is removed.
                                Exit For
                            End If
                        Next

                    Next

                    ' The receipt view and the customer display are refreshed before the menu
                    ' product is added.
                    usrViewScontrino.Scontrino = Documento
                    usrViewScontrino.RefreshTotaleScontrino()
                    My.Application.DoEvents()
                    If usrViewScontrino.SelectLastViewRigaScontrino(False) Then
                        WritePrinterDisplayRigaSelectedUpdate(usrViewScontrino.GetLastSelectedViewRigaScontrino.RigaScontrino, False)
                    End If

                    Dim oArticolo As New clsArticolo(oMenuSelected.IdProdotto, Connection)

                    ' The menu product is added with quantity 1, and the chosen menu is passed
                    ' along.
                    ExecuteArticoloPressed(oArticolo, 1, 0, 0, 0, 0, 0, oMenuSelected)

                    My.Application.DoEvents()

                    ' Reopens the dialog for the reduced receipt.
                    lBACK = True

                Catch ex As Exception
                End Try
                ofrmWaitMessage.Close()
                ofrmWaitMessage.Dispose()
                My.Application.DoEvents()
            End If

        End While

        ' False here prevents the recomputation from opening the dialog again in Attiva mode.
        RicalcMenuProposti(False)

    End Sub

    ''' <summary>
    ''' Shows the article's bill-of-materials components in a menu. It returns False only when the
    ''' operator picks CHIUDI. Every other case returns True, including a null article, no
    ''' components or an exception.
    ''' </summary>
    Private Function ViewDibaArticolo(ByVal oArticolo As clsArticolo) As Boolean

        ViewDibaArticolo = True

        Try

            If oArticolo IsNot Nothing Then

                ' The bill of materials is loaded only when the article does not already hold one.
                If oArticolo.DistintaBase Is Nothing Then
                    oArticolo.LoadDistintaBase(0)
                End If

                If oArticolo.DistintaBase IsNot Nothing AndAlso
                    oArticolo.DistintaBase.Componenti.Count > 0 Then

                    Dim ofrmOptMenu As New frmBoxMenu
                    Dim oItems As New Collection
                    For Each componente As clsRigaDistintaBase In oArticolo.DistintaBase.Componenti
                        Dim cQta As String = componente.Qta.ToString
                        ' The quantity is right-aligned in 20 characters so the columns line up. A
                        ' quantity of 2 gives 19 spaces, "2", the unit and then the description.
                        Dim cDescr As String = cQta.PadLeft(20) & "  " & componente.ScalaUdm.Sigla & "  " & componente.Articolo.Descr
                        Dim mItem As New frmBoxMenu.BoxMsgBoxOptionMenu(cDescr, "")
                        oItems.Add(mItem)
                    Next
                    Dim mItemExit As New frmBoxMenu.BoxMsgBoxOptionMenu("CHIUDI", "EXIT")
                    oItems.Add(mItemExit)
                    ViewDibaArticolo = (ofrmOptMenu.MsgBoxMenu(False, "Composizione:", "", oItems, True, Nothing, Nothing) <> "EXIT")
                    ofrmOptMenu.Close()
                    ofrmOptMenu.Dispose()

                End If

            End If

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Takes a row lock on the LOCK_ARTICOLI row for article, warehouse and stock category, and
    ''' returns True once it is held. The lock lasts until the caller's transaction ends.
    ''' </summary>
    Private Function LockArticoloGiacenza_LOCK(ByVal IdArticolo As Long, ByVal IdMagazzino As Long, ByVal IdCatGiacenza As Long) As Boolean

        LockArticoloGiacenza_LOCK = False

        Try
            ' An insert that throws is ignored, so the lock query below runs whether the row was
            ' just created or was already there.
            Dim cSQLLOCK As String = "INSERT INTO LOCK_ARTICOLI (IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA) VALUES (:pIDARTICOLO, :pIDANAGRAFICA, :pIDCAT_GIACENZA)"
            Dim oParameter As New clsParameters
            oParameter.Add(":pIDARTICOLO", IdArticolo)
            oParameter.Add(":pIDANAGRAFICA", IdMagazzino)
            oParameter.Add(":pIDCAT_GIACENZA", IdCatGiacenza)
            Connection.ExecuteNonQuery(cSQLLOCK, oParameter, False)
        Catch ex As Exception
        End Try

        Try

            Dim nTotSecLOCK As Long = 0

            ' FOR UPDATE NOWAIT raises at once when another session holds the row, instead of
            ' waiting for it.
            Dim cSQLLOCK As String = "SELECT IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA FROM LOCK_ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDANAGRAFICA = :pIDANAGRAFICA AND IDCAT_GIACENZA = :pIDCAT_GIACENZA FOR UPDATE NOWAIT"
            Dim oParameter As New clsParameters
            oParameter.Add(":pIDARTICOLO", IdArticolo)
            oParameter.Add(":pIDANAGRAFICA", IdMagazzino)
            oParameter.Add(":pIDCAT_GIACENZA", IdCatGiacenza)

            ' Each failed attempt adds 1, so after 500 failures the function gives up and returns
            ' False.
            While Not LockArticoloGiacenza_LOCK AndAlso
                nTotSecLOCK < 500

                Try
                    Dim oRecordLocl As IRecordSet = Connection.ExecuteQuery(cSQLLOCK, oParameter)
                    LockArticoloGiacenza_LOCK = True
                    oRecordLocl.Close()
                Catch ex As Exception
                    nTotSecLOCK += 1
                End Try

            End While

        Catch ex As Exception
        End Try


    End Function

    ''' <summary>
    ''' Records this workstation's committed quantity for the article. It tries an insert first and
    ''' falls back to an update when the insert throws.
    ''' </summary>
    Private Function LockArticoloGiacenza_INSERT_UPDATE(ByVal IdArticolo As Long, ByVal IdMagazzino As Long, ByVal IdCatGiacenza As Long, ByVal Qta As Decimal) As Boolean

        LockArticoloGiacenza_INSERT_UPDATE = False

        Dim oParameter As New clsParameters
        oParameter.Add(":pIDPOSTAZIONE", ClientPC.ClientID)
        oParameter.Add(":pIDARTICOLO", IdArticolo)
        oParameter.Add(":pIDANAGRAFICA", IdMagazzino)
        oParameter.Add(":pIDCAT_GIACENZA", IdCatGiacenza)
        oParameter.Add(":pQTA", Qta)

        Try
            Dim cSQLLOCK As String = "INSERT INTO LOCK_ARTICOLI_POSTAZIONI " & _
                " (IDPOSTAZIONE, IDARTICOLO, IDANAGRAFICA, IDCAT_GIACENZA, QTA) VALUES " & _
                " (:pIDPOSTAZIONE, :pIDARTICOLO, :pIDANAGRAFICA, :pIDCAT_GIACENZA, :pQTA)"

            Connection.ExecuteNonQuery(cSQLLOCK, oParameter, False)
            LockArticoloGiacenza_INSERT_UPDATE = True
        Catch ex As Exception
            LockArticoloGiacenza_INSERT_UPDATE = False
        End Try

        ' The update sets QTA to the new value rather than adding to it. For example, a stored 2
        ' followed by a call with 3 leaves 3.
        If Not LockArticoloGiacenza_INSERT_UPDATE Then
            Try
                Dim cSQLLOCK As String = ""
                cSQLLOCK = "UPDATE LOCK_ARTICOLI_POSTAZIONI " & _
                    " SET QTA = :pQTA" & _
                    " WHERE " & _
                    " IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                    " AND IDARTICOLO = :pIDARTICOLO" & _
                    " AND IDANAGRAFICA = :pIDANAGRAFICA" & _
                    " AND IDCAT_GIACENZA = :pIDCAT_GIACENZA"
                Connection.ExecuteNonQuery(cSQLLOCK, oParameter, False)
                LockArticoloGiacenza_INSERT_UPDATE = True
            Catch ex As Exception
                LockArticoloGiacenza_INSERT_UPDATE = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' Locks the article row, then writes this workstation's committed quantity, inside a single
    ''' transaction. On failure, oError carries a message for the step that failed.
    ''' </summary>
    Private Function LockArticoloGiacenza_SAVE_IMPEGNATO(ByVal IdArticolo As Long, ByVal IdMagazzino As Long, ByVal IdCatGiacenza As Long, ByVal Qta As Decimal, ByRef oError As System.Exception) As Boolean

        LockArticoloGiacenza_SAVE_IMPEGNATO = False

        oError = Nothing

        ' Row locks from FOR UPDATE last until the transaction ends, so the lock and the write are
        ' kept within the same BeginTransaction/EndTransaction pair.
        Connection.BeginTransaction()

        Try
            LockArticoloGiacenza_SAVE_IMPEGNATO = LockArticoloGiacenza_LOCK(IdArticolo, IdMagazzino, IdCatGiacenza)
        Catch ex As Exception
            LockArticoloGiacenza_SAVE_IMPEGNATO = False
        End Try

        If Not LockArticoloGiacenza_SAVE_IMPEGNATO Then
            ' The quantity is written only after the lock has been obtained.
            oError = New Exception("Impossibile bloccare il prodotto per il controllo/conteggio della giacenza.")
        Else
            Try
                LockArticoloGiacenza_SAVE_IMPEGNATO = LockArticoloGiacenza_INSERT_UPDATE(IdArticolo, IdMagazzino, IdCatGiacenza, Qta)
            Catch ex As Exception
                LockArticoloGiacenza_SAVE_IMPEGNATO = False
            End Try
            If Not LockArticoloGiacenza_SAVE_IMPEGNATO Then
                oError = New Exception("Impossibile aggiornare l'impegnato del prodotto per il controllo/conteggio della giacenza.")
            End If
        End If

        Connection.EndTransaction()

    End Function

    ''' <summary>
    ''' Locks the article row, then deletes this workstation's committed quantity for it. No
    ''' transaction is opened here; from RESET it runs inside RESET's transaction.
    ''' </summary>
    Private Function LockArticoloGiacenza_DELETE_IMPEGNATO(ByVal IdArticolo As Long, ByVal IdMagazzino As Long, ByVal IdCatGiacenza As Long, ByRef oError As System.Exception)

        LockArticoloGiacenza_DELETE_IMPEGNATO = False

        oError = Nothing

        Try
            LockArticoloGiacenza_DELETE_IMPEGNATO = LockArticoloGiacenza_LOCK(IdArticolo, IdMagazzino, IdCatGiacenza)
        Catch ex As Exception
            LockArticoloGiacenza_DELETE_IMPEGNATO = False
        End Try

        If Not LockArticoloGiacenza_DELETE_IMPEGNATO Then
            oError = New Exception("Impossibile bloccare il prodotto per il controllo/conteggio della giacenza.")
        Else
            Try
                Dim cSQLDEL As String = "DELETE FROM LOCK_ARTICOLI_POSTAZIONI" & _
                    " WHERE" & _
                    " IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                    " AND IDARTICOLO = :pIDARTICOLO" & _
                    " AND IDANAGRAFICA = :pIDANAGRAFICA" & _
                    " AND IDCAT_GIACENZA = :pIDCAT_GIACENZA"

                Dim oParameter As New clsParameters
                oParameter.Add(":pIDPOSTAZIONE", ClientPC.ClientID)
                oParameter.Add(":pIDARTICOLO", IdArticolo)
                oParameter.Add(":pIDANAGRAFICA", IdMagazzino)
                oParameter.Add(":pIDCAT_GIACENZA", IdCatGiacenza)
                ' Deleting a row that does not exist does not throw here, so the function still
                ' returns True.
                Connection.ExecuteNonQuery(cSQLDEL, oParameter, False)

                LockArticoloGiacenza_DELETE_IMPEGNATO = True

            Catch ex As Exception
                oError = New Exception("Impossibile eliminare l'articolo dall'impegnato.")
                LockArticoloGiacenza_DELETE_IMPEGNATO = False
            End Try
        End If


    End Function

    ''' <summary>
    ''' Removes every committed quantity this workstation holds for the warehouse and stock
    ''' category, one article at a time, inside one transaction.
    ''' </summary>
    Private Function LockArticoloGiacenza_RESET_IMPEGNATO(ByVal IdMagazzino As Long, ByVal IdCatGiacenza As Long, ByRef oError As System.Exception)

        ' Starting at True means that having no rows to remove counts as success.
        LockArticoloGiacenza_RESET_IMPEGNATO = True

        oError = Nothing

        Connection.BeginTransaction()

        Try

            Dim cSQL As String = "SELECT IDARTICOLO FROM LOCK_ARTICOLI_POSTAZIONI" & _
                " WHERE" & _
                " IDPOSTAZIONE = :pIDPOSTAZIONE" & _
                " AND IDANAGRAFICA = :pIDANAGRAFICA" & _
                " AND IDCAT_GIACENZA = :pIDCAT_GIACENZA"

            Dim oParameter As New clsParameters
            oParameter.Add(":pIDPOSTAZIONE", ClientPC.ClientID)
            oParameter.Add(":pIDANAGRAFICA", IdMagazzino)
            oParameter.Add(":pIDCAT_GIACENZA", IdCatGiacenza)

            ' Each listed article is locked and deleted in turn through
            ' LockArticoloGiacenza_DELETE_IMPEGNATO.
            Dim oDR As IRecordSet = Connection.ExecuteQuery(cSQL, oParameter)

            While Not oDR.EOF

                Dim IdArticolo As Long = oDR.Fields("idarticolo").Value

                ' A failing article makes the result False, but the loop goes on with the rest.
                ' oError keeps the error of the first article that fails.
                Dim oErrArticolo As System.Exception = Nothing
                If Not LockArticoloGiacenza_DELETE_IMPEGNATO(IdArticolo, IdMagazzino, IdCatGiacenza, oErrArticolo) Then
                    LockArticoloGiacenza_RESET_IMPEGNATO = False
                    If oError Is Nothing Then
                        oError = oErrArticolo
                    End If
                End If

                oDR.MoveNext()

            End While
            oDR.Close()

        Catch ex As Exception
            LockArticoloGiacenza_RESET_IMPEGNATO = False
        End Try

        Connection.EndTransaction()

    End Function

#End Region


End Class
End Namespace
