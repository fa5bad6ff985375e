' Shows an amount in the default currency and converts it into a chosen change currency by calling
' a database function. The user can pick another currency from a slide-out grid. The constructor
' stores the amount, then InitForm resolves both currencies, builds the grid, starts a background
' thread that fills it, and computes the first conversion. Every amount change from the calculator
' and every currency pick goes through RefreshValuta, which rereads the amount from txtValue, so
' Value must be set before each refresh. The loader thread and the UI thread share the grid's
' Enabled flag as a loading-finished signal and two string fields as a per-row handoff.
Imports Priradex.Data
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox
Public Class frmCambioValutaUltimoDocumento
    Inherits ClassiInterfaccia.frmBase

    Private oConnection As IConnection = Nothing
    ''' <summary>
    ''' Backing field for Calculator: when true the calculator control is usable and the pay button
    ''' is hidden.
    ''' </summary>
    Private lCalculator As Boolean = False
    Private nValue As Decimal = 0
    ''' <summary>
    ''' Last converted amount computed by RefreshValuta and exposed through ValueChange; it is 0
    ''' whenever the conversion query fails or returns null.
    ''' </summary>
    Private nValueChange As Decimal
    Private oClientPc As ClassiInterfaccia.ClientPC

    Private oValutaDEF As clsValuta = Nothing
    Private oValutaCHG As clsValuta = Nothing

    ''' <summary>
    ''' Handoff fields: the loader thread writes one row's code and description, then AddRowValuta
    ''' reads them on the UI thread; because Invoke waits for the UI thread, the next record is not
    ''' read until the row has been added.
    ''' </summary>
    Private cDescValutaToAdd As String = ""
    Private cCodeValutaToAdd As String = ""
    ''' <summary>
    ''' Stays False until the user first presses btnSelectValuta, so selection changes raised while
    ''' rows are loaded neither switch the currency nor close the panel.
    ''' </summary>
    Private ManualChange As Boolean = False


    

    Public Sub New(ByVal oConnection As IConnection, ByVal lCalculator As Boolean, ByVal nValue As Decimal, ByVal oClientPc As ClassiInterfaccia.ClientPC)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().
        Me.oConnection = oConnection
        Calculator = lCalculator
        Value = nValue
        Me.oClientPc = oClientPc
        InitForm()

    End Sub

    Private Sub InitForm()

        Dim cValutaDef As String = ""
        Dim cValutaCHG As String = ""

        ' Company record 1 supplies the default currency; if it has none, EUR is used.
        Dim oAnagrafica As New ClassiArticolo.ClassiArticoli.clsAnagrafica(1, oConnection)

        If Not (oAnagrafica Is Nothing) AndAlso Not oAnagrafica.Valuta Is Nothing Then
            cValutaDef = oAnagrafica.Valuta.IdValuta
        Else
            cValutaDef = "EUR"
        End If

        If Not oClientPc Is Nothing Then
            ' With a client PC the change currency comes from its settings, defaulting to an empty
            ' code; without one, EUR is used.
            cValutaCHG = oClientPc.ProprietaGenerali.GetProprieta("CODICE_VALUTA_CHANGE", "")
        Else
            cValutaCHG = "EUR"
        End If

        oValutaDEF = New clsValuta(cValutaDef, oConnection)
        oValutaCHG = New clsValuta(cValutaCHG, oConnection)

        pnlValuta.Width = 0

        lblValutaDocumento.Text = ("Totale " & cValutaDef)

        dgvValuta.Rows.Clear()
        dgvValuta.Columns.Clear()

        Dim oColumn As DataGridViewTextBoxColumn

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "IDVALUTA"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        oColumn.HeaderText = "Cod."
        oColumn.Visible = True

        dgvValuta.Columns.Add(oColumn)

        oColumn = New DataGridViewTextBoxColumn
        oColumn.DataPropertyName = "DESCR"
        oColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        oColumn.HeaderText = "Valuta"
        oColumn.Visible = True

        dgvValuta.Columns.Add(oColumn)

        ' Currencies load off the UI thread. CaricaValue disables the grid first, so
        ' OpenGrigliaValute waits until every row is in.
        ' The handle is created first so the loader's InvokeRequired checks marshal to this thread.
        Dim hWnd As IntPtr = Me.Handle

        Dim oThread As New System.Threading.Thread(AddressOf CaricaValue)

        oThread.Start()

        ' Runs while the loader may still be filling the grid; it needs only oValutaCHG and
        ' txtValue, not the rows.
        RefreshValuta()

        UsrCalculator.SetValue(Value)

        ' The handler is attached after SetValue, so the initial value set there never reaches
        ' CaptureRowUpdatedToDisplay.
        AddHandler UsrCalculator.RowUpdatedToDisplay, AddressOf CaptureRowUpdatedToDisplay

        CloseGrigliaValute()

    End Sub


    Private Sub CaptureRowUpdatedToDisplay(ByVal oItem As clsSingleKeyPressed)

        ' Value must be updated before RefreshValuta, because GetValueChange parses the amount
        ' from txtValue, which the Value setter rewrites.
        Value = UsrCalculator.CalcValue

        RefreshValuta()

    End Sub

    Private Sub RefreshValuta()


        ' The buttons show the currency symbol, falling back to its code when the symbol is blank.
        btnSelectValuta.Text = "Totale " & IIf(oValutaCHG.Simbolo.Trim = "", oValutaCHG.IdValuta, oValutaCHG.Simbolo)

        btnChange.Text = "Paga in " & IIf(oValutaCHG.Simbolo.Trim = "", oValutaCHG.IdValuta, oValutaCHG.Simbolo)

        nValueChange = GetValueChange()

        ' Arrotondamento gives the number of decimals: for 3, "0".PadRight(3) yields "000", the
        ' format becomes #,##0.000, and 1234.5 shows as 1,234.500; a value of 0 or less uses two
        ' decimals.
        If oValutaCHG.Arrotondamento > 0 Then


            txtCalc.Text = nValueChange.ToString("#,##0." & "0".PadRight(Convert.ToInt32(oValutaCHG.Arrotondamento), "0"c))
        Else
            txtCalc.Text = nValueChange.ToString("#,##0.00")

        End If

    End Sub

    Private Function GetValueChange() As Decimal

        Dim nReturn As Decimal = 0

        Try
            Dim cSQL As String = ""

            cSQL = "select F_CAMBIO_VALUTA_VALORE_ADESSO(:pIDVALUTA, :pVALORE) as RISULTATO from dual"

            Dim oParameters As New clsParameters
            oParameters.Add(":pIDVALUTA", oValutaCHG.IdValuta)
            ' The amount is parsed back from the formatted text box; the default number style
            ' accepts the group separators that the Value setter adds.
            oParameters.Add(":pVALORE", Decimal.Parse(txtValue.Text))

            Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery(cSQL, oParameters)

            If Not oRecordSet.EOF Then


                If Not oRecordSet.Fields("risultato").IsNull Then

                    nReturn = Decimal.Parse(oRecordSet.Fields("risultato").Value.ToString)

                End If


            End If


            oRecordSet.Close()

        Catch ex As Exception
            ' Any failure, including a parse or connection error, gives 0 instead of raising.
            nReturn = 0
        End Try


        Return nReturn

    End Function

    Private Property Calculator() As Boolean

        Get
            Return lCalculator
        End Get
        Set(ByVal value As Boolean)
            lCalculator = value
            UsrCalculator.Enabled = lCalculator
            btnChange.Visible = Not lCalculator
        End Set
    End Property

    Public Property Value() As Decimal
        Get
            Return nValue
        End Get
        Set(ByVal newValue As Decimal)
            nValue = newValue
            txtValue.Text = nValue.ToString("#,##0.00")
        End Set
    End Property

    Public ReadOnly Property ValueChange() As Decimal
        Get
            Return nValueChange
        End Get
    End Property

    Public ReadOnly Property ValutaChange() As clsValuta
        Get
            Return oValutaCHG
        End Get
    End Property

#Region "Grigliua del valore"

    Private Sub btnSelectValuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectValuta.Click

        ManualChange = True

        ' A panel width of 0 marks the grid as closed.
        If pnlValuta.Width = 0 Then
            OpenGrigliaValute()
        Else
            CloseGrigliaValute()
        End If


    End Sub


    Private Sub OpenGrigliaValute()


        ' Polls once per second until the loader enables the grid. DoEvents keeps pumping messages
        ' so the loader's Invoke calls can complete on this thread; without it, both threads would
        ' wait on each other.
        While Not dgvValuta.Enabled
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)
        End While


        ' Opening shrinks the top value panel and enlarges the menu to make room;
        ' CloseGrigliaValute restores both heights.
        pnlValuta.Width = pnlMenu.Width - pnlMenu.Padding.Horizontal

        pnlValueTOP.Height = 2
        pnlMenu.Height = 334

    End Sub

    Private Sub CloseGrigliaValute()

        pnlValuta.Width = 0

        pnlValueTOP.Height = 134
        pnlMenu.Height = 118


        dgvValuta.ClearSelection()

    End Sub

    Private Sub CaricaValue()

        Try

            ' The grid is disabled first so that OpenGrigliaValute, the selection handler and the
            ' scroll buttons all treat it as still loading.
            DisableGridValute()

            Dim cSQL As String = "select idvaluta, descr from valuta order by idvaluta"

            Dim oRecordSet As IRecordSet = oConnection.ExecuteQuery(cSQL)

            While Not oRecordSet.EOF

                cCodeValutaToAdd = oRecordSet.Fields("idvaluta").Value.ToString
                cDescValutaToAdd = oRecordSet.Fields("descr").Value.ToString

                AddRowValuta()

                oRecordSet.MoveNext()

            End While

            oRecordSet.Close()

        Catch ex As Exception
            ' A failed load leaves the list with the rows read so far.
        End Try

        Try
            EnableGridValute()
        Catch ex As Exception
            ' The form was closed before the list could be enabled.
        End Try

    End Sub

    Private Sub AddRowValuta()
        If InvokeRequired Then

            Dim oArgs(1) As Object
            Invoke(New MethodInvoker(AddressOf Me.AddRowValuta))

        Else
            ' Cells go in the same order as the columns built in InitForm: code, then description.
            Dim oRow As New DataGridViewRow

            Dim oCell As DataGridViewTextBoxCell

            oCell = New DataGridViewTextBoxCell
            oCell.Value = cCodeValutaToAdd
            oRow.Cells.Add(oCell)

            oCell = New DataGridViewTextBoxCell
            oCell.Value = cDescValutaToAdd
            oRow.Cells.Add(oCell)

            dgvValuta.Rows.Add(oRow)

        End If
    End Sub

    Private Sub EnableGridValute()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf Me.EnableGridValute))
        Else
            dgvValuta.Enabled = True
        End If
    End Sub

    Private Sub DisableGridValute()
        If InvokeRequired Then
            Invoke(New MethodInvoker(AddressOf Me.DisableGridValute))
        Else
            dgvValuta.Enabled = False
        End If
    End Sub


    Private Sub dgvValuta_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvValuta.SelectionChanged

        ' While the loader holds the grid disabled, selection changes never alter the currency.
        If dgvValuta.Enabled Then

            If ManualChange AndAlso dgvValuta.SelectedRows.Count > 0 Then
                Dim cIDValuta As String = ""

                ' Column 0 holds the currency code.
                cIDValuta = dgvValuta.SelectedRows(0).Cells(0).Value.ToString

                If cIDValuta.Trim <> "" Then

                    oValutaCHG = New clsValuta(cIDValuta, oConnection)

                    RefreshValuta()

                End If

            End If

        End If


        ' After the first click, any selection change closes the panel, even one that picked no
        ' currency.
        If ManualChange Then
            CloseGrigliaValute()
        End If

    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ' OK is returned only once a change currency exists; callers then read ValueChange and
        ' ValutaChange.
        If Not oValutaCHG Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnUP_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnUP.MouseDown

        If dgvValuta.Enabled Then

            If dgvValuta.FirstDisplayedScrollingRowIndex > 0 Then
                dgvValuta.FirstDisplayedScrollingRowIndex -= 1
            End If

        End If

    End Sub

    Private Sub btnDown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnDown.MouseDown

        If dgvValuta.Enabled Then

            ' Scrolling stops when the last row is fully visible: with 20 rows and 8 fully shown,
            ' the first visible index can grow to 12 and no further.
            If dgvValuta.FirstDisplayedScrollingRowIndex < dgvValuta.RowCount - dgvValuta.DisplayedRowCount(False) Then
                dgvValuta.FirstDisplayedScrollingRowIndex += 1
            End If

        End If

    End Sub

#End Region

End Class
End Namespace
