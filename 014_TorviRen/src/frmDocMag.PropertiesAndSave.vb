' A dialog for editing a warehouse document: it sets up its state and control handlers, saves the
' document and runs the steps when the form is shown and closed. When OK is clicked, Save first
' checks the document date against the lower bound set through SetDataProposta. It then copies the
' reference, barcode reference, dates and parcel count from the controls into Documento and hands
' the saving to SaverProvider. When the form is shown, InitForm runs first. For a new document of
' movement type "U" the user then picks the source warehouse, and after that the party selection
' opens; cancelling either step aborts the dialog.
Imports ClassiInterfaccia

Imports ClassiArticolo.ClassiArticoli
Imports MelnoTia
Imports mdlDocMovimentiMagazzino

Imports Priradex.Data

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase



    ''' <summary>
    ''' Lower bound for the document date, checked by Save; Date.MinValue leaves the date
    ''' effectively unrestricted.
    ''' </summary>
    Private dMinDate As Date = Date.MinValue

    Private lEditOpened As Boolean = False
    Private nMaxSizeIva As Integer = 0

    Private oListaColonne As New SortedList


    ''' <summary>
    ''' Defaults to 2 and is replaced in the constructor by the rounding of price list type 1.
    ''' </summary>
    Private nArrotondamentoACQ As Decimal = 2D

    ''' <summary>
    ''' When this is "U", a new document asks for the source warehouse in frmDocMag_Shown.
    ''' </summary>
    Private cTipoMovimento As String = ""

    Private lCanEditListino As Boolean = True
    Private lCanEditArticoli As Boolean = True
    Private lCanEditAnagrafica As Boolean = True

    Public IdNegozio As Long = 0


    ''' <summary>
    ''' When True, Save builds Riferimento from the document type, IdNegozio and IdDoc instead of
    ''' reading txtRifDoc.
    ''' </summary>
    Private lMitDestIsFiliale As Boolean = False

    ''' <summary>
    ''' Gates the party search that opens automatically for new documents when the form is shown.
    ''' </summary>
    Private lCanSelectAnagrafica As Boolean = True
    Private lSoloSuFiliali As Boolean = False
    Private lFornitoriAbituali As Boolean = False

    Public Sub New(ByVal Connection As IConnection, ByVal oClientPc As ClassiInterfaccia.ClientPC)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Connection = Connection
        Me.ClientPc = oClientPc
        Me.MiaAzienda = New clsAnagrafica(1, Me.Connection)


        ' These two handlers keep the LastPressed flag of btnVettore in step with its focus.
        AddHandler btnVettore.GotFocus, AddressOf Me.CaptureButtonGotFocus
        AddHandler btnVettore.LostFocus, AddressOf Me.CaptureButtonLostFocus
        AddHandler grpBarCode.SizeChanged, AddressOf Me.CaptureGrpBarCodeSizeChanged

        Dim oTipoListino As New clsTipoListino(1, Me.Connection)
        nArrotondamentoACQ = oTipoListino.Arrotondamento



    End Sub
    Public Property ListArticoloPropose As SortedList
        Get
            Return oListArticoloPropose
        End Get
        Set(value As SortedList)
            oListArticoloPropose = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing when no proposal list is set; otherwise returns the keys in the SortedList's
    ''' sorted order. Every key must convert to Long, or CType throws.
    ''' </summary>
    Public ReadOnly Property ArrayArticoliPropose As Generic.List(Of Long)
        Get
            Dim oResult As Generic.List(Of Long) = Nothing
            If oListArticoloPropose IsNot Nothing Then
                oResult = New Generic.List(Of Long)
                For Each oEntry As DictionaryEntry In oListArticoloPropose
                    oResult.Add(CType(oEntry.Key, Long))
                Next
            End If
            Return oResult
        End Get
    End Property

    Private Sub CaptureGrpBarCodeSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Centres the label, textbox and checkbox as one block; the 20 covers the two 10-pixel
        ' gaps set below. Example: width 400, padding 10, label 80, textbox 150, checkbox 60 gives
        ' (400-10-80-150-60-20)/2 = 40.
        lblBarCode.Left = (grpBarCode.Width - grpBarCode.Padding.Horizontal - lblBarCode.Width - txtBarCode.Width - Me.chkLockColonnaEdit.Width - 20) / 2
        txtBarCode.Left = lblBarCode.Right + 10
        chkLockColonnaEdit.Left = txtBarCode.Right + 10
    End Sub

    Private Sub CaptureButtonGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' If sender is not a clsBoxButton, the cast failure is swallowed and nothing changes.
        Try
            With CType(sender, ClassiInterfaccia.clsBoxButton)
                .LastPressed = True
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CaptureButtonLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With CType(sender, ClassiInterfaccia.clsBoxButton)
                .LastPressed = False
            End With
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetBarCodeRiferimento(ByVal cValue As String)
        Me.lblBarCodeRiferimento.Text = cValue
    End Sub


    Public Property Documento As clsDocumento
        Get
            Return Me.oDocumento
        End Get
        Set(value As clsDocumento)
            Me.oDocumento = value
        End Set
    End Property

    Public Sub SetDataProposta(ByVal value As Date)
        ' Comparing a Date to Nothing tests it against Date.MinValue, so an empty date leaves the
        ' date unrestricted.
        Me.dMinDate = IIf(value = Nothing, Date.MinValue, value)
    End Sub





    Public Property SaverProvider As ISaverProviderMovimentiMagazzino
        Get
            Return oSaverProvider
        End Get
        Set(value As ISaverProviderMovimentiMagazzino)
            Me.oSaverProvider = value
        End Set
    End Property

    Private Function Save() As Boolean
        Dim bResult As Boolean = True
        Dim dDataMinima As Date = Me.dMinDate
        If Me.dtDoc.Value < dDataMinima Then bResult = False


        If Not bResult Then
            ' The message shows the bound with its full weekday and time so the user can see the
            ' exact limit.
            BoxMsgBox.Message("Attenzione !!! La data del documento non può essere inferiore a" + ControlChars.NewLine +
                              Format(dDataMinima, "dddd dd-MM-yyyy HH.mm.ss"),
                              MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        Else

            ' Reset so that the result stays False when no SaverProvider is set.
            bResult = False
            If SaverProvider IsNot Nothing Then


                If Me.lMitDestIsFiliale Then
                    ' Example: document type 5, shop 12. A new document gets "5-12-{IDDOC}" with
                    ' the placeholder kept literally, and saved document 345 gets "5-12-345".
                    Documento.Riferimento = Documento.TipoDocumento.IdTipoDocumento.ToString + "-" + IdNegozio.ToString + "-" & IIf(Documento.IdDoc > 0, Documento.IdDoc.ToString, "{IDDOC}")
                Else
                    Documento.Riferimento = Me.txtRifDoc.Text.Trim
                End If

                ' A blank label or the text "Automatico" leaves the document's existing
                ' BarCodeRiferimento unchanged.
                If Me.lblBarCodeRiferimento.Text.Trim <> "" AndAlso Me.lblBarCodeRiferimento.Text <> "Automatico" Then
                    Documento.BarCodeRiferimento = Me.lblBarCodeRiferimento.Text
                End If

                Documento.DataSpedizione = dtSpedizione.Value
                Documento.DataConsegna = dtConsegna.Value
                Documento.DataDocumento = Me.dtDoc.Value
                Documento.NumColli = Me.NumColli.Value

                ' The provider receives the form as well as the document, and its Boolean return
                ' alone decides success.
                If SaverProvider.SaveDocMagazzino(Documento, Me) Then
                    bResult = True
                End If
            End If

        End If

        Return bResult

    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Disabled to block repeated clicks while saving; it is enabled again on failure or on an
        ' exception, and stays disabled only when DialogResult is OK.
        Me.btnOK.Enabled = False

        Try
            If Save() Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.btnOK.Enabled = True
            End If
        Catch ex As Exception
            BoxMsgBox.Message("Errore durante il salvataggio del documento:" + ControlChars.NewLine + ex.Message,
                              MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            Me.btnOK.Enabled = True
        End Try
    End Sub

    Public Property MitDestIsFiliale As Boolean
        Get
            Return Me.lMitDestIsFiliale
        End Get
        Set(value As Boolean)
            lMitDestIsFiliale = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the stored insert timestamp of an existing document, otherwise the database's
    ''' sysdate. If the query fails or returns no value, the local Now is returned instead.
    ''' </summary>
    Private Function GetDataOraCorrente() As Date
        Dim dResult As DateTime = Now
        Try
            If Me.Documento IsNot Nothing Then
                dResult = Me.Documento.DataIns
            Else
                Dim cSQL As String = "select sysdate as data_ora from dual"

                Dim oRis As IRecordSet = CType(Me.Connection.ExecuteQuery(cSQL), IRecordSet)

                If oRis.EOF = False AndAlso oRis.Fields("data_ora").IsNull = False Then
                    dResult = CDate(oRis.Fields("data_ora").Value)
                End If

                oRis.Close()
            End If
        Catch ex As Exception

        End Try

        Return dResult
    End Function

    Private Property AnagraficaArticoli As clsAnagrafica
        Get
            ' Created lazily with id 0 on first read, so a read never returns Nothing unless
            ' Nothing was assigned afterwards.
            If Me.oAnagraficaArticoli Is Nothing Then Me.oAnagraficaArticoli = New clsAnagrafica(0, Me.Connection)
            Return oAnagraficaArticoli
        End Get
        Set(value As clsAnagrafica)
            oAnagraficaArticoli = value
        End Set
    End Property


    Private Sub frmDocMag_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim lOpenCercaAnagrafica As Boolean = True

        ' Lets pending paint messages run so the form appears before InitForm does its work.
        Application.DoEvents()
        Me.InitForm()

        Dim x As Integer = Me.dgvDoc.ColumnHeadersHeight
        ' Header height is fitted to the header text, then every column is made user-resizable.
        Me.dgvDoc.AutoResizeColumnHeadersHeight()


        For Each oColumn As DataGridViewColumn In Me.dgvDoc.Columns
            oColumn.Resizable = Windows.Forms.DataGridViewTriState.True
        Next

        ' The warehouse choice applies only to new documents of movement "U"; the source combo is
        ' locked so the choice cannot be changed later.
        If Documento.IdDoc = 0 AndAlso Me.cTipoMovimento = "U" Then

            lOpenCercaAnagrafica = False

            Me.cmbCatMittente.Enabled = False

            Dim oCollWarehouse As New Microsoft.VisualBasic.Collection
            Dim nWareHouseDefault As Long = -1

            ' Builds one menu option per combo item; nWareHouseDefault ends up holding the last
            ' item's id.
            For Each oItem As clsItemComboStandard In Me.cmbCatMittente.Items
                oCollWarehouse.Add(New frmBoxMenu.BoxMsgBoxOptionMenu(oItem.Text, oItem.Id.ToString))
                nWareHouseDefault = CLng(oItem.Id)
            Next

            Dim cResult As String = ""

            ' The menu appears only with two or more warehouses. With one, its id is used
            ' directly; with none, "-1" matches no item and the selection is left unchanged.
            If oCollWarehouse.Count > 1 AndAlso nWareHouseDefault >= 0 Then
                oCollWarehouse.Add(New frmBoxMenu.BoxMsgBoxOptionMenu("Abbandona", "EXIT"))

                cResult = ClassiInterfaccia.BoxMsgBox.MessageMenuFreeResult("Uscita Merce", "Selezionare il magazzino da cui far uscire la merce", oCollWarehouse, True, Nothing)
            Else
                cResult = nWareHouseDefault.ToString
            End If


            ' Choosing "Abbandona" aborts the dialog, and lOpenCercaAnagrafica stays False, so no
            ' party search follows.
            If cResult = "EXIT" Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Else
                lOpenCercaAnagrafica = True

                For Each oItem As clsItemComboStandard In Me.cmbCatMittente.Items
                    If oItem.Id.ToString = cResult Then
                        Me.cmbCatMittente.SelectedItem = oItem
                        Exit For
                    End If
                Next

            End If

        End If

        ' If the selection succeeds, focus goes to the reference field when it is editable,
        ' otherwise to the date.
        If lOpenCercaAnagrafica AndAlso Me.Documento.IdDoc = 0 AndAlso Me.lCanSelectAnagrafica Then
            If SelezionaAnagrafica() Then
                If Me.txtRifDoc.Enabled AndAlso Not Me.txtRifDoc.ReadOnly Then
                    Me.txtRifDoc.SelectAll()
                    Me.txtRifDoc.Focus()
                Else
                    If Me.dtDoc.Enabled Then
                        Me.dtDoc.Focus()
                    End If
                End If
            Else
                ' A cancelled or failed party selection closes and disposes the form with Abort as
                ' its result.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
                Me.Dispose()
            End If

        End If

    End Sub

    Private Sub frmDocMag_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The configuration is saved on every close, and errors are ignored so they never
            ' block closing.
            SalvaConfigurazione()
        Catch ex As Exception

        End Try
    End Sub
End Class
