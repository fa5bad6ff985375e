' Maintains the printer table through a list-and-detail form. The constructor fills the fixed
' choice lists, then loads the stampanti rows into a list view; each item carries its printer
' object and its copy-printer settings. Selecting an item sets SelectedPrinter, whose setter turns
' the editor on through EnableEdit or off through DisableEdit. EnableEdit copies the printer into
' the fields and calls ImpostaParametri, which shows the connection panel for the type and parses
' the stored "KEY=VALUE;KEY=VALUE" parameter string into the controls. Saving validates the
' fields, rebuilds that string from whichever panel is visible, writes the printer and its copy
' rows, and reloads the list.
Imports Priradex.Data
Imports ClassiInterfaccia

Public Partial Class frmStampanti
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' List view item that keeps the loaded printer and its copy-printer settings together, so a
    ''' selection can hand both to the form without a further query.
    ''' </summary>
    Private Class clsListViewItemPrinter
        Inherits ListViewItem
        Public Sub New(ByVal Printer As Printers.mdlPrintDef.clsPrinter)
            oPrinter = Printer
            Me.Text = oPrinter.Nome
            Me.ForeColor = Color.WhiteSmoke
            ' Image 0 of the list view's image list is used for every printer.
            Me.ImageIndex = 0
        End Sub
        Private oPrinter As Printers.mdlPrintDef.clsPrinter
        Public Property Printer() As Printers.mdlPrintDef.clsPrinter
            Get
                Return oPrinter
            End Get
            Set(ByVal Value As Printers.mdlPrintDef.clsPrinter)
                oPrinter = Value
            End Set
        End Property
        ''' <summary>
        ''' Reference-type object, since the form tests it with Is Nothing; the form edits this same
        ''' instance when the copy list is changed, so the edits stay with the item until the list
        ''' is reloaded.
        ''' </summary>
        Private oPrinterCopy As ClassiArticolo.ClassiArticoli.clsStampanteCopy
        Public Property PrinterCopy() As ClassiArticolo.ClassiArticoli.clsStampanteCopy
            Get
                Return oPrinterCopy
            End Get
            Set(ByVal Value As ClassiArticolo.ClassiArticoli.clsStampanteCopy)
                oPrinterCopy = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Combo entry that holds the enum value while ToString supplies the displayed description, so
    ''' SelectedItem can be cast back to read Tipo.
    ''' </summary>
    Private Class clsItemComboTipoStampante
        Public Tipo As Printers.mdlPrintDef.TipoStampante = 0
        Public Sub New(Optional ByVal Tipo As Printers.mdlPrintDef.TipoStampante = 0)
            Me.Tipo = Tipo
        End Sub
        Public Overrides Function ToString() As String
            Return Printers.mdlPrintDef.TipoStampanteDescrizione(Tipo)
        End Function
    End Class

    ''' <summary>
    ''' Order matters: the edit controls start disabled, the combos must be filled before
    ''' LoadPrinters, and later EnableEdit looks up type and model among those items.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection)
        InitializeComponent()
        oConnection = Connection
        DisableEdit()
        InitFormStampanti()
        LoadPrinters()
    End Sub

    Private oConnection As IConnection

    Private oSelectedPrinter As Printers.mdlPrintDef.clsPrinter = Nothing
    ''' <summary>
    ''' Setting a printer loads it into the editor through EnableEdit; clearing it disables the
    ''' editor and drops the copy settings too. A non-null assignment leaves SelectedPrinterCopy
    ''' alone, so callers set it right after.
    ''' </summary>
    Private Property SelectedPrinter() As Printers.mdlPrintDef.clsPrinter
        Get
            Return oSelectedPrinter
        End Get
        Set(ByVal Value As Printers.mdlPrintDef.clsPrinter)
            oSelectedPrinter = Value
            If oSelectedPrinter IsNot Nothing Then
                EnableEdit()
            Else
                DisableEdit()
                SelectedPrinterCopy = Nothing
            End If
        End Set
    End Property

    Private oSelectedPrinterCopy As ClassiArticolo.ClassiArticoli.clsStampanteCopy = Nothing
    Private Property SelectedPrinterCopy() As ClassiArticolo.ClassiArticoli.clsStampanteCopy
        Get
            Return oSelectedPrinterCopy
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsStampanteCopy)
            oSelectedPrinterCopy = value
        End Set
    End Property

    ''' <summary>
    ''' One entry per enum value becomes a type choice. Parity and stop-bit entries are the enum
    ''' names as text (for example "Odd", "One"), the same text that save writes into the parameter
    ''' string and ImpostaParametri matches when reading it back.
    ''' </summary>
    Private Sub InitFormStampanti()
        Dim oItem As clsItemComboTipoStampante = Nothing
        cmbTipo.Items.Clear()
        cmbModello.Items.Clear()
        For Each eType As Printers.mdlPrintDef.TipoStampante In [Enum].GetValues(GetType(Printers.mdlPrintDef.TipoStampante))
            oItem = New clsItemComboTipoStampante(eType)
            cmbTipo.Items.Add(oItem)
        Next
        cmbModello.Items.Add("CUSTOM KUBE F")
        cmbModello.Items.Add("CUSTOM KUBE F WIN7GREATER")
        cmbModello.Items.Add("CUSTOM KUBE F ROMANIA")
        cmbModello.Items.Add("CUSTOM KUBE")
        cmbModello.Items.Add("CUSTOM KUBE RETE")
        cmbModello.Items.Add("CUSTOM SPRINT WIFI")
        cmbModello.Items.Add("EPSON T90 F")
        cmbModello.Items.Add("EPSON T90 F V.1")
        cmbModello.Items.Add("EPSON TM-L90P")
        cmbModello.Items.Add("EPSON IMPATTO")
        cmbModello.Items.Add("EPSON FP TCP")
        cmbModello.Items.Add("DEMO FISCALE")
        cmbModello.Items.Add("DEMO NON FISCALE")
        cmbModello.Items.Add("ALTRO")

        cmbCOM.Items.Clear()
        cmbLPT.Items.Clear()
        cmbParity.Items.Clear()
        cmbBaudrate.Items.Clear()
        cmbBitStop.Items.Clear()

        numDataBits.Value = 8
        Dim iCount As Integer = 0
        ' Gives COM1 to COM100 and LPT1 to LPT100; a stored port outside this range is not found
        ' when parameters are parsed, and the combo keeps no selection.
        For iCount = 1 To 100
            cmbCOM.Items.Add("COM" + iCount.ToString)
            cmbLPT.Items.Add("LPT" + iCount.ToString)
        Next
        For Each oenPar As IO.Ports.Parity In [Enum].GetValues(GetType(IO.Ports.Parity))
            cmbParity.Items.Add(oenPar.ToString)
        Next
        For Each oenStopBit As IO.Ports.StopBits In [Enum].GetValues(GetType(IO.Ports.StopBits))
            cmbBitStop.Items.Add(oenStopBit.ToString)
        Next
        cmbBaudrate.Items.Add("75")
        cmbBaudrate.Items.Add("110")
        cmbBaudrate.Items.Add("134")
        cmbBaudrate.Items.Add("150")
        cmbBaudrate.Items.Add("300")
        cmbBaudrate.Items.Add("600")
        cmbBaudrate.Items.Add("1200")
        cmbBaudrate.Items.Add("1800")
        cmbBaudrate.Items.Add("2400")
        cmbBaudrate.Items.Add("4800")
        cmbBaudrate.Items.Add("7200")
        cmbBaudrate.Items.Add("9600")
        cmbBaudrate.Items.Add("14400")
        cmbBaudrate.Items.Add("19200")
        cmbBaudrate.Items.Add("38400")
        cmbBaudrate.Items.Add("57600")
        cmbBaudrate.Items.Add("115200")
        cmbBaudrate.Items.Add("128000")
        cmbBaudrate.Items.Add("230400")
        cmbBaudrate.Items.Add("460800")
        cmbBaudrate.Items.Add("921600")
        ' Default speed for the form; ImpostaParametri clears it again whenever the printer being
        ' edited has no stored parameters.
        cmbBaudrate.SelectedItem = "19200"
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the database and leaves nothing selected, so after a save or delete
    ''' the editor is disabled until the user picks an item again.
    ''' </summary>
    Private Sub LoadPrinters()
        lstPrint.Clear()
        DisableEdit()
        SelectedPrinter = Nothing
        SelectedPrinterCopy = Nothing
        Try
            Dim sSQL As String = ""
            sSQL = "select * from stampanti order by nome"
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(sSQL)
            Dim oItem As clsListViewItemPrinter = Nothing
            While Not oRs.EOF
                ' Each printer is built from its idprint, and its copy settings are fetched
                ' separately for the same id; a failure in either stops the loop and shows one
                ' error, keeping the items added so far.
                oItem = New clsListViewItemPrinter(New Printers.mdlPrintDef.clsPrinter(CType(oRs.Fields("idprint").Value, Long), oConnection))
                oItem.PrinterCopy = ClassiArticolo.ClassiArticoli.clsStampanteCopy.GetStampanteCopy(oItem.Printer.IdPrint, oConnection)
                lstPrint.Items.Add(oItem)
                oRs.MoveNext()
            End While
            oRs.Close()
        Catch ex As Exception
            BoxMsgBox.Message("Errore durante il caricamento delle stampanti.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' With a printer, copies its values into the fields; with none (new printer), blanks them.
    ''' Delete is enabled only for an existing printer. This is what guarantees btnDELETE_Click a
    ''' non-null SelectedPrinter.
    ''' </summary>
    Private Sub EnableEdit()
        If SelectedPrinter IsNot Nothing Then
            txtNome.Text = SelectedPrinter.Nome
            ' The type is chosen by matching the enum value among the combo entries, because the
            ' entries are wrapper objects and not the enum itself.
            For Each oItem As clsItemComboTipoStampante In cmbTipo.Items
                If oItem.Tipo = SelectedPrinter.Tipo Then
                    cmbTipo.SelectedItem = oItem
                    Exit For
                End If
            Next
            For Each sModel As String In cmbModello.Items
                If sModel = SelectedPrinter.Modello Then
                    cmbModello.SelectedItem = sModel
                    Exit For
                End If
            Next
            txtSerialNumber.Text = SelectedPrinter.SerialNumber
            ' A printer with no check date shows the current time instead of an empty value.
            If SelectedPrinter.DataUltimaVerifica = Nothing Then
                dtUltimaVerifica.Value = Now()
            Else
                dtUltimaVerifica.Value = SelectedPrinter.DataUltimaVerifica
            End If
        Else
            txtNome.Text = ""
            cmbTipo.SelectedItem = Nothing
            cmbModello.SelectedItem = Nothing
            txtSerialNumber.Text = ""
            dtUltimaVerifica.Value = Now()
        End If
        txtNome.Enabled = True
        cmbTipo.Enabled = True
        cmbModello.Enabled = True
        btnDELETE.Enabled = (SelectedPrinter IsNot Nothing)
        btnSAVE.Enabled = True

        txtSerialNumber.Enabled = True
        dtUltimaVerifica.Enabled = True

        cmbCOM.Enabled = True
        cmbBaudrate.Enabled = True
        cmbBitStop.Enabled = True
        cmbLPT.Enabled = True
        cmbParity.Enabled = True
        numDataBits.Enabled = True
        txtIPRete.Enabled = True
        txtPrinterRete.Enabled = True
        radioParallela.Enabled = True
        radioUSB.Enabled = True

        btnCOPY.Enabled = True

        ' Called here explicitly because cmbTipo was still disabled when its selection was set
        ' above, and its change handler runs ImpostaParametri only while the combo is enabled.
        ImpostaParametri()
        txtNome.Focus()
    End Sub

    ''' <summary>
    ''' Shows at most one parameter panel, chosen by the selected type, then fills it from the
    ''' stored string. The visible panel is also what btnSAVE_Click uses to decide which fields to
    ''' check and which string to build.
    ''' </summary>
    Private Sub ImpostaParametri()
        For Each pnlP As Panel In pnlParametri.Controls
            pnlP.Visible = False
        Next
        If cmbTipo.SelectedItem IsNot Nothing Then
            Select Case CType(cmbTipo.SelectedItem, clsItemComboTipoStampante).Tipo
                Case Printers.mdlPrintDef.TipoStampante.Indefinita
                Case Printers.mdlPrintDef.TipoStampante.Indefinita
                Case Printers.mdlPrintDef.TipoStampante.NonFiscaleRete
                    pnlRete.Visible = True
                Case Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale
                    pnlCOM.Visible = True
                Case Printers.mdlPrintDef.TipoStampante.FiscaleRete
                    pnlRete.Visible = True
                Case Printers.mdlPrintDef.TipoStampante.FiscaleSeriale
                    pnlCOM.Visible = True
                Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleLocale
                    pnlWindowsLocale.Visible = True
                Case Printers.mdlPrintDef.TipoStampante.WindowsNormaleRete
                    pnlWindowsRete.Visible = True
            End Select
        End If
        Dim sParam As String = ""
        If SelectedPrinter IsNot Nothing Then
            sParam = SelectedPrinter.Parametri
        End If
        ' Example: "COM=COM3;BAUDRATE=19200" gives "COM=COM3", "BAUDRATE=19200" and a trailing
        ' empty entry; entries without "=" are skipped below.
        Dim c() As String = (sParam + ";").Split(";")

        Dim sV As String = ""
        Dim sP As String = ""
        Dim stest As String = ""

        ' For a new printer, or one with no stored parameters, the serial and LPT choices are
        ' cleared and data bits go back to 8. Picking a type after a model on a new printer
        ' therefore wipes the serial presets that the model choice had filled.
        If sParam.Trim = "" Then
            cmbCOM.SelectedItem = Nothing
            cmbLPT.SelectedItem = Nothing
            cmbParity.SelectedItem = Nothing
            cmbBitStop.SelectedItem = Nothing
            cmbBaudrate.SelectedItem = Nothing
            numDataBits.Value = 8
            Return
        End If

        If pnlCOM.Visible Then
            For Each s As String In c
                sV = s
                If sV.Contains("=") Then
                    sP = sV.Split("=")(0)
                    ' Only the text between the first and second "=" is taken as the value.
                    stest = sV.Split("=")(1)
                    Select Case sP
                        Case "COM"
                            ' A value is selected only if it matches an existing combo entry
                            ' exactly; an unmatched value leaves the previous selection in place.
                            For Each o As String In cmbCOM.Items
                                If o = stest Then
                                    cmbCOM.SelectedItem = o
                                    Exit For
                                End If
                            Next
                        Case "BAUDRATE"
                            For Each o As String In cmbBaudrate.Items
                                If o = stest Then
                                    cmbBaudrate.SelectedItem = o
                                    Exit For
                                End If
                            Next
                        Case "PARITY"
                            For Each o As String In cmbParity.Items
                                If o = stest Then
                                    cmbParity.SelectedItem = o
                                    Exit For
                                End If
                            Next
                        Case "DATABITS"
                            If IsNumeric(stest) Then
                                ' Val gives a Double that is assigned to the numeric control,
                                ' whose own Minimum and Maximum bound what it accepts.
                                numDataBits.Value = Val(stest)
                            End If
                        Case "STOPBITS"
                            For Each o As String In cmbBitStop.Items
                                If o = stest Then
                                    cmbBitStop.SelectedItem = o
                                    Exit For
                                End If
                            Next
                    End Select

                End If
            Next
        ElseIf pnlRete.Visible Then
            For Each s As String In c
                sV = s
                If sV.Contains("=") Then
                    sP = sV.Split("=")(0)
                    stest = sV.Split("=")(1)
                    Select Case sP
                        Case "IP"
                            txtIPRete.Text = stest
                    End Select
                End If
            Next

        ElseIf pnlWindowsLocale.Visible Then
            For Each s As String In c
                sV = s
                If sV.Contains("=") Then
                    sP = sV.Split("=")(0)
                    stest = sV.Split("=")(1)
                    Select Case sP
                        Case "PORTA"
                            ' "USB" selects the USB radio; a value starting with "LPT" selects
                            ' that port and the parallel radio. Any other value changes neither.
                            If stest = "USB" Then
                                cmbLPT.SelectedItem = Nothing
                                radioUSB.Checked = True
                            ElseIf stest.StartsWith("LPT") Then
                                cmbLPT.SelectedItem = stest
                                radioParallela.Checked = True
                            End If
                    End Select
                End If
            Next
        ElseIf pnlWindowsRete.Visible Then
            For Each s As String In c
                sV = s
                If sV.Contains("=") Then
                    sP = sV.Split("=")(0)
                    stest = sV.Split("=")(1)
                    Select Case sP
                        Case "PRINTER"
                            txtPrinterRete.Text = stest
                    End Select
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Disables every input and hides all parameter panels. The field contents are left as they
    ''' are, so the last printer's values stay visible but cannot be edited.
    ''' </summary>
    Private Sub DisableEdit()
        txtNome.Enabled = False
        cmbTipo.Enabled = False
        cmbModello.Enabled = False
        btnDELETE.Enabled = False
        btnSAVE.Enabled = False

        txtSerialNumber.Enabled = False
        dtUltimaVerifica.Enabled = False

        For Each pnlP As Panel In pnlParametri.Controls
            pnlP.Visible = False
        Next
        cmbCOM.Enabled = False
        cmbBaudrate.Enabled = False
        cmbBitStop.Enabled = False
        cmbLPT.Enabled = False
        cmbParity.Enabled = False
        numDataBits.Enabled = False
        txtIPRete.Enabled = False
        txtPrinterRete.Enabled = False
        radioParallela.Enabled = False
        radioUSB.Enabled = False

        btnCOPY.Enabled = False
    End Sub

    Private Sub btnEXIT_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnEXIT.Click
        ' The dialog result is Abort, so a caller checking for OK sees this exit as no
        ' confirmation.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub btnNEW_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnNEW.Click
        ' Clearing the selection first disables the editor; EnableEdit then runs with no printer,
        ' blanking the fields and enabling them for a new entry with Delete off.
        SelectedPrinter = Nothing
        SelectedPrinterCopy = Nothing

        EnableEdit()

    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnSAVE.Click

        Dim bOK As Boolean = True
        Dim sParam As String = ""
        ' Checks run in a fixed order, and each later check runs only while bOK is still true, so
        ' the user gets one message at a time.
        bOK = txtNome.Text.Trim <> ""
        If Not bOK Then BoxMsgBox.Message("Indicare una descrizione stampante valida.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

        'verifico che il nome della stampante non sia duplicato
        If bOK Then
            Dim oItem As clsListViewItemPrinter = Nothing
            For Each oItem In lstPrint.Items
                ' Names are compared against the trimmed input. The printer being edited is
                ' excluded by IdPrint, so keeping its own name is allowed, but a new printer may
                ' not reuse any listed name.
                If oItem.Printer.Nome = txtNome.Text.Trim And (SelectedPrinter Is Nothing OrElse (Not SelectedPrinter.IdPrint = oItem.Printer.IdPrint)) Then
                    bOK = False
                    BoxMsgBox.Message("Nome stampante duplicato.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    Exit For
                End If
            Next
        End If

        If bOK Then
            bOK = cmbTipo.SelectedItem IsNot Nothing
            If Not bOK Then BoxMsgBox.Message("Selezionare un tipo stampante.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        If bOK Then
            bOK = cmbModello.SelectedItem IsNot Nothing
            If Not bOK Then BoxMsgBox.Message("Selezionare un modello stampante.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If

        ' If the type shows no panel, none of these branches runs and the printer is saved with an
        ' empty parameter string.
        If bOK Then
            If pnlCOM.Visible Then
                bOK = cmbCOM.SelectedItem IsNot Nothing
                If Not bOK Then BoxMsgBox.Message("Impostare una porta COM", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                If bOK Then
                    bOK = cmbBaudrate.SelectedItem IsNot Nothing
                    If Not bOK Then BoxMsgBox.Message("Impostare la velocità della porta COM.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                If bOK Then
                    bOK = cmbParity.SelectedItem IsNot Nothing
                    If Not bOK Then BoxMsgBox.Message("Impostare la parità della porta COM.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
                If bOK Then
                    bOK = cmbBitStop.SelectedItem IsNot Nothing
                    If Not bOK Then BoxMsgBox.Message("Impostare il bit di stop della porta COM.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If

                If bOK Then
                    ' Example: COM3 at 19200, Odd parity, 7 data bits and stop bits None produce
                    ' "COM=COM3;BAUDRATE=19200;PARITY=Odd;DATABITS=7;STOPBITS=None". This is the
                    ' format ImpostaParametri parses.
                    sParam = "COM=" & cmbCOM.SelectedItem & ";" _
                    & "BAUDRATE=" & cmbBaudrate.SelectedItem & ";" _
                    & "PARITY=" & cmbParity.SelectedItem & ";" _
                    & "DATABITS=" & numDataBits.Value.ToString & ";" _
                    & "STOPBITS=" & cmbBitStop.SelectedItem
                End If

            ElseIf pnlRete.Visible Then
                bOK = txtIPRete.Text.Trim <> ""
                If Not bOK Then BoxMsgBox.Message("Impostare l'indirizzo IP della stampante di rete.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                If bOK Then
                    sParam = "IP=" + txtIPRete.Text.Trim
                End If
            ElseIf pnlWindowsLocale.Visible Then
                If radioParallela.Checked Then
                    bOK = cmbLPT.SelectedItem IsNot Nothing
                    If Not bOK Then BoxMsgBox.Message("Impostare la porta LPT a cui è collegata la stampante.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                    If bOK Then
                        sParam = "PORTA=" & cmbLPT.SelectedItem
                    End If
                Else
                    ' Any state other than the parallel radio being checked is stored as USB.
                    sParam = "PORTA=USB"
                End If
            ElseIf pnlWindowsRete.Visible Then

                bOK = txtPrinterRete.Text.Trim <> ""
                If Not bOK Then BoxMsgBox.Message("Impostare il percorso della stampante di rete.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                If bOK Then
                    sParam = "PRINTER=" + txtPrinterRete.Text.Trim
                End If

            End If
        End If

        If bOK Then
            If SelectedPrinter Is Nothing Then
                'creo una nuova stampante
                Dim oPrinter As New Printers.mdlPrintDef.clsPrinter(txtNome.Text, CType(cmbTipo.SelectedItem, clsItemComboTipoStampante).Tipo, CType(cmbModello.SelectedItem, String), sParam, oConnection)
                oPrinter.SerialNumber = txtSerialNumber.Text.Trim
                oPrinter.DataUltimaVerifica = dtUltimaVerifica.Value
                If oPrinter.SaveStampante() Then
                    ' Clears any copy rows already stored under the new printer's id, so it starts
                    ' with no copy printers.
                    oConnection.ExecuteNonQuery("DELETE FROM STAMPANTI_COPY WHERE IDPRINT = :pIDPRINT", New clsParameters(":pIDPRINT", oPrinter.IdPrint), False)
                    LoadPrinters()
                End If
            Else
                SelectedPrinter.Nome = txtNome.Text
                SelectedPrinter.Tipo = CType(cmbTipo.SelectedItem, clsItemComboTipoStampante).Tipo
                SelectedPrinter.Modello = CType(cmbModello.SelectedItem, String)
                SelectedPrinter.Parametri = sParam
                SelectedPrinter.SerialNumber = txtSerialNumber.Text
                SelectedPrinter.DataUltimaVerifica = dtUltimaVerifica.Value
                If SelectedPrinter.SaveStampante Then
                    ' Copy rows are replaced as a whole: all rows for this printer are deleted,
                    ' then one row is inserted per id in the in-memory list that btnCOPY_Click may
                    ' have edited.
                    oConnection.ExecuteNonQuery("DELETE FROM STAMPANTI_COPY WHERE IDPRINT = :pIDPRINT", New clsParameters(":pIDPRINT", SelectedPrinter.IdPrint), False)
                    If SelectedPrinterCopy IsNot Nothing Then
                        For Each iIDPRINT_COPY As Long In SelectedPrinterCopy.StampantiCopy
                            Dim o As New clsParameters
                            o.Add(":pIDPRINT", SelectedPrinter.IdPrint)
                            o.Add(":pIDPRINT_COPY", iIDPRINT_COPY)
                            oConnection.ExecuteNonQuery("INSERT INTO STAMPANTI_COPY (IDPRINT, IDPRINT_COPY) values (:pIDPRINT, :pIDPRINT_COPY)", o, False)
                        Next
                    End If
                    ' Reloading rebuilds every item from the database, which also discards unsaved
                    ' copy-list edits on other printers.
                    LoadPrinters()
                End If
            End If
        End If

    End Sub

    Private Sub lstPrint_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPrint.SelectedIndexChanged
        ' When the list is momentarily empty of selection during a change, nothing is cleared, so
        ' the editor keeps the previous printer until a new item is selected.
        If lstPrint.SelectedItems.Count > 0 Then
            SelectedPrinter = CType(lstPrint.SelectedItems(0), clsListViewItemPrinter).Printer
            SelectedPrinterCopy = CType(lstPrint.SelectedItems(0), clsListViewItemPrinter).PrinterCopy
        End If
    End Sub

    ''' <summary>
    ''' Together with the Focus call at the end of EnableEdit, this leaves the whole name selected,
    ''' ready to be overwritten.
    ''' </summary>
    Private Sub txtNome_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtNome.GotFocus
        Me.txtNome.SelectAll()
    End Sub

    Private Sub cmbTipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTipo.SelectedIndexChanged
        ' The Enabled guard skips the events raised while EnableEdit sets the type on a disabled
        ' combo.
        If cmbTipo.Enabled Then
            ImpostaParametri()
        End If
    End Sub

    Private Sub radioParallela_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioParallela.CheckedChanged
        cmbLPT.Enabled = radioParallela.Checked
    End Sub

    Private Sub radioUSB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radioUSB.CheckedChanged
        ' Both radios share this rule: the LPT list can be used only while the parallel option is
        ' checked.
        cmbLPT.Enabled = radioParallela.Checked
    End Sub

    Private Sub btnDELETE_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDELETE.Click
        Dim objRet As IRecordSet
        Dim bOK As Boolean = False
        Dim sSql As String = ""

        ' Deletion is refused while any row in postazioni_tipdoc_stampanti refers to this printer;
        ' bOK is true only when that query returns no rows.
        sSql = "select * from postazioni_tipdoc_stampanti"
        sSql = sSql & " where"
        sSql = sSql & " idprint = " & SelectedPrinter.IdPrint.ToString

        objRet = oConnection.ExecuteQuery(sSql)

        bOK = objRet.EOF
        objRet.Close()

        If Not bOK Then
            BoxMsgBox.Message("Questa stampante viene utilizzata da alcune casse." & vbCrLf & "Impossibile eliminarla.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
            Exit Sub
        End If

        Try
            sSql = "delete from stampanti where idprint = " & SelectedPrinter.IdPrint.ToString
            oConnection.ExecuteNonQuery(sSql, False)
            ' The delete is followed by an explicit commit; on any failure the list is reloaded so
            ' it shows what the database holds.
            oConnection.ExecuteNonQuery("commit", False)
            LoadPrinters()

        Catch ex As Exception
            BoxMsgBox.Message("Errore durante l'eliminazione.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            LoadPrinters()
        End Try
    End Sub

    ''' <summary>
    ''' Acts only for a saved printer of the serial non-fiscal type with a model chosen, and only
    ''' the second model group opens the diagnostic routine; the other models return without doing
    ''' anything.
    ''' </summary>
    Private Sub btnAvanzate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAvanzate.Click
        If oSelectedPrinter Is Nothing Then
            Exit Sub
        End If
        If cmbTipo.SelectedItem Is Nothing Then
            Exit Sub
        End If
        If CType(cmbTipo.SelectedItem, clsItemComboTipoStampante).Tipo <> Printers.mdlPrintDef.TipoStampante.NonFiscaleSeriale Then
            Exit Sub
        End If
        If cmbModello.SelectedItem Is Nothing Then
            Exit Sub
        End If
        Select Case cmbModello.Text
            Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA"
            Case "EPSON T90 F", "EPSON T90 F V.1"
                EpsonAdavancedMenu()
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Takes the port number from the COM text, for example "COM3" becomes 3, and does nothing if
    ''' no COM is chosen. The initial check runs only after the status check succeeds, and the port
    ''' is closed whichever way the checks go.
    ''' </summary>
    Private Sub EpsonAdavancedMenu()
        Dim o As New Printers.clsEpsonTM90F(oConnection, 0)
        If IsNumeric(cmbCOM.Text.Replace("COM", "")) Then
            o.OpenComPort = CType(cmbCOM.Text.Replace("COM", ""), Integer)
            If o.CheckStatus(True) Then
                ClassiInterfaccia.BoxMsgBox.Message("Comunicazione con la stampante avvenuta con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                If o.InitialCheck() Then
                    ClassiInterfaccia.BoxMsgBox.Message("Controllo Iniziale superato con successo.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
                End If
            Else
                ClassiInterfaccia.BoxMsgBox.Message("Errore di comunicazione con la stampante.", MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
            End If
            o.CloseComPort()
        End If
    End Sub

    ''' <summary>
    ''' Presets apply only while creating a printer; for an existing printer the guard keeps the
    ''' stored parameters, which EnableEdit selected, from being overwritten. The network models
    ''' fill only the address field.
    ''' </summary>
    Private Sub cmbModello_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbModello.SelectedValueChanged
        If cmbModello.Enabled Then
            If SelectedPrinter IsNot Nothing Then
                Exit Sub
            End If
            If cmbModello.SelectedItem Is Nothing Then
                Exit Sub
            End If
            Select Case cmbModello.SelectedItem.ToString
                Case "CUSTOM KUBE"
                    cmbBaudrate.SelectedItem = "19200"
                    cmbParity.SelectedItem = IO.Ports.Parity.None.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.None.ToString
                Case "CUSTOM KUBE F", "CUSTOM KUBE F WIN7GREATER", "CUSTOM KUBE F ROMANIA"
                    cmbBaudrate.SelectedItem = "19200"
                    numDataBits.Value = 7
                    cmbParity.SelectedItem = IO.Ports.Parity.Odd.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.None.ToString
                Case "EPSON T90 F", "EPSON T90 F V.1"
                    cmbBaudrate.SelectedItem = "57600"
                    numDataBits.Value = 8
                    cmbParity.SelectedItem = IO.Ports.Parity.Odd.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.One.ToString
                Case "EPSON TM-L90P"
                    cmbBaudrate.SelectedItem = "57600"
                    numDataBits.Value = 8
                    cmbParity.SelectedItem = IO.Ports.Parity.Odd.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.One.ToString
                Case "EPSON IMPATTO"
                    cmbBaudrate.SelectedItem = "9600"
                    numDataBits.Value = 8
                    cmbParity.SelectedItem = IO.Ports.Parity.None.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.One.ToString
                Case "DEMO FISCALE"
                    cmbBaudrate.SelectedItem = "57600"
                    numDataBits.Value = 8
                    cmbParity.SelectedItem = IO.Ports.Parity.Odd.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.One.ToString
                Case "DEMO NON FISCALE"
                    cmbBaudrate.SelectedItem = "57600"
                    numDataBits.Value = 8
                    cmbParity.SelectedItem = IO.Ports.Parity.Odd.ToString
                    cmbBitStop.SelectedItem = IO.Ports.StopBits.One.ToString
                Case "CUSTOM KUBE RETE"
                    txtIPRete.Text = "192.168.0.1:9100"
                Case "CUSTOM SPRINT WIFI"
                    txtIPRete.Text = "192.168.0.5:9100"
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Lists every other printer as a checkable option, pre-checked when it is already in the copy
    ''' list. On OK the list is replaced with the checked ids; it is written to the database only on
    ''' the next save.
    ''' </summary>
    Private Sub btnCOPY_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCOPY.Click
        If SelectedPrinterCopy Is Nothing Then
            Exit Sub
        End If
        Dim oCopy As ClassiArticolo.ClassiArticoli.clsStampanteCopy = SelectedPrinterCopy
        Dim obj As New ClassiInterfaccia.frmMenuChecks()
        For Each oliP As ListViewItem In lstPrint.Items
            Dim oP As Printers.mdlPrintDef.clsPrinter = CType(oliP, clsListViewItemPrinter).Printer
            If oP.IdPrint <> oCopy.IdPrint Then
                obj.AddOption(oP.Nome, oP.IdPrint, oCopy.StampantiCopy.Contains(oP.IdPrint))
            End If
        Next
        If obj.ShowDialog() = Windows.Forms.DialogResult.OK Then
            oCopy.StampantiCopy = New List(Of Long)
            For Each l As Long In obj.SelectedItems()
                oCopy.StampantiCopy.Add(l)
            Next
        End If
        obj.Close()
        obj.Dispose()
    End Sub
End Class
