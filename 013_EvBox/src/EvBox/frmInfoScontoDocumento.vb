' Builds a data-entry dialog with one row for each property in a discount model, and writes each
' edit straight back into that property's Value. The constructor stores the connection and model,
' then InitInfoPanels builds the rows. Each row is a Panel whose Tag holds its property object.
' The change handlers and the OK check find that property through the Tag. The on-screen keyboard
' starts hidden and opens the first time any row editor gets focus, tracked by lFirstFocus. OK
' closes the dialog only when the model's CheckProprieta passes, and Abort closes it
' unconditionally.
Namespace EvBox
Public Class frmInfoScontoDocumento
    Inherits ClassiInterfaccia.frmBase
    Public Modello As ClassiArticolo.ClassiArticoli.clsInfoScontoMODELLO = Nothing
    Public Connection As Priradex.Data.IConnection
    ''' <summary>
    ''' Inizializza un <seealso cref="frmInfoScontoDocumento"></seealso> dinamico
    ''' </summary>
    Public Sub New(ByVal oConnection As Priradex.Data.IConnection, ByVal oModello As ClassiArticolo.ClassiArticoli.clsInfoScontoMODELLO)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        Connection = oConnection
        Modello = oModello
        ' InitInfoPanels reads Modello, so the model must be assigned before this call.
        InitInfoPanels()

        ' These three lines match the hidden branch of SetTastiera, so its first call shows the
        ' keyboard.
        UsrStandardKeyboard.Visible = False
        pnlButtons.Size = pnlButtons.MinimumSize
        btnHideTastiera.Text = "Visualizza tastiera"
    End Sub

    Private Sub frmInfoScontoDocumento_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        btnAbort.Select()

        ' Only the Fill-docked control of each row, which is the editor rather than the
        ' Left-docked label, gets the first-focus handler.
        For Each pnlControl As Panel In pnlItems.Controls
            For Each cntrControl As Control In pnlControl.Controls
                If cntrControl.Dock = DockStyle.Fill Then AddHandler cntrControl.GotFocus, AddressOf CaptureGotFocus
            Next
        Next

    End Sub

    Private Sub btnAbort_Click(sender As System.Object, e As System.EventArgs) Handles btnAbort.Click

        ' The dialog closes with Abort rather than Cancel, and the model's values are not checked.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Toggles the keyboard and resizes pnlButtons between its MinimumSize and MaximumSize so the
    ''' panel fits the keyboard's visibility.
    ''' </summary>
    Private Sub SetTastiera()
        If UsrStandardKeyboard.Visible Then
            UsrStandardKeyboard.Visible = False
            pnlButtons.Size = pnlButtons.MinimumSize
            btnHideTastiera.Text = "Visualizza tastiera"
        Else
            UsrStandardKeyboard.Visible = True
            pnlButtons.Size = pnlButtons.MaximumSize
            btnHideTastiera.Text = "Nascondi tastiera"
        End If
    End Sub

    Private Sub btnHideTastiera_Click(sender As System.Object, e As System.EventArgs) Handles btnHideTastiera.Click
        SetTastiera()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' When the check fails, DialogResult stays unset, so the form remains open for correction.
        If Modello.CheckProprieta() Then

            DialogResult = Windows.Forms.DialogResult.OK
        Else
            If Modello.ProprietaNonValida IsNot Nothing Then
                ClassiInterfaccia.BoxMsgBox.Message(Modello.ProprietaNonValida.Descr & vbCrLf & "Valore non valido", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                Try
                    For Each pnlControl As Panel In pnlItems.Controls
                        ' The failing row is found by comparing each row's Tag with
                        ' ProprietaNonValida. Focus moves to that row's editor and the search
                        ' stops. Any error here is ignored, so only the message is shown.
                        If pnlControl.Tag IsNot Nothing AndAlso DirectCast(pnlControl.Tag, ClassiArticolo.ClassiArticoli.clsInfoScontoPROPRIETA).Equals(Modello.ProprietaNonValida) Then
                            For Each cntrControl As Control In pnlControl.Controls
                                If cntrControl.Dock = DockStyle.Fill Then cntrControl.Select()
                            Next
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

        End If
    End Sub

    Private Sub InitInfoPanels()
        ' The title combines the model's two descriptions with the percentage, e.g. "Promo Estate
        ' (10%)" for a percentage of 10.
        TextForm = Modello.Descr & " " & Modello.DescSconto & " (" & Modello.Percentuale.ToString & "%)"
        ' The row area width leaves room for the horizontal padding, the scroll panel and a 10 px
        ' margin.
        pnlItems.Width = pnlMainItems.Width - pnlMainItems.Padding.Horizontal - pnlScroll.Width - 10
        ' The height starts at 0 and grows to the last row's bottom edge as rows are added.
        pnlItems.Height = 0
        pnlItems.Location = New Point(pnlMainItems.Padding.Left, pnlMainItems.Padding.Top)

        Dim iMaxWidthItem As Integer = 0
        Dim oFormat As New StringFormat
        oFormat.LineAlignment = StringAlignment.Center
        oFormat.Alignment = StringAlignment.Far
        For Each KeyValue As KeyValuePair(Of Long, ClassiArticolo.ClassiArticoli.clsInfoScontoPROPRIETA) In Modello.ListaProprieta
            With KeyValue.Value
                ' Each property's value is cleared first, so it stays Nothing until the user edits
                ' its row.
                .Value = Nothing
                Dim oPnl As New Panel
                oPnl.Width = pnlMainItems.Width
                oPnl.Padding = New Padding(2)
                oPnl.Height = 24
                Dim lblData As New Label
                lblData.AutoSize = False
                ' Obbligatorio 1 prefixes "*", 2 prefixes "**" and any other value adds nothing,
                ' e.g. "**Codice:".
                lblData.Text = IIf(.Obbligatorio = 1, "*", IIf(.Obbligatorio = 2, "**", "")) & .Descr & ":"
                lblData.TextAlign = ContentAlignment.MiddleRight
                lblData.Width = iMaxWidthItem
                lblData.Dock = DockStyle.Left
                oPnl.Controls.Add(lblData)
                lblData.BringToFront()

                Dim iWidthLabel
                Using oGraphics As Graphics = lblData.CreateGraphics
                    ' The label width is the measured text width plus 10 px, e.g. text measuring
                    ' 83 px gives 93. The widest label so far is kept in iMaxWidthItem.
                    iWidthLabel = oGraphics.MeasureString(lblData.Text, Font, pnlItems.Width, oFormat).ToSize.Width + 10
                End Using
                lblData.Width = iWidthLabel
                If iWidthLabel > iMaxWidthItem Then iMaxWidthItem = iWidthLabel
                Dim cntrl As System.Windows.Forms.Control = Nothing
                ' A data type not listed here leaves cntrl as Nothing. Such a row has only a
                ' label, so it gets no focus handler and cannot be selected when OK reports it
                ' invalid.
                Select Case .TipoDato.IdTipoDato
                    Case ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Numero, ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Valuta, ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Quantita

                        Dim txtBoxNum As New ClassiInterfaccia.clsTextBoxNumber
                        txtBoxNum.Mask = .TipoDato.Format
                        ' The initial 0 is set before the TextChanged handler is attached, so it
                        ' is not written into the property's Value.
                        txtBoxNum.Number = 0
                        txtBoxNum.Text = .TipoDato.CalcFormattedValue(0)
                        AddHandler txtBoxNum.TextChanged, AddressOf CaptureTextNumChanged

                        cntrl = txtBoxNum
                    Case ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Data, ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Ora, ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.DataOra
                        Select Case .TipoDato.IdTipoDato
                            Case ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Data
                                Dim dtpDate As New System.Windows.Forms.DateTimePicker
                                dtpDate.Format = DateTimePickerFormat.Custom
                                dtpDate.CustomFormat = "dddd dd MMMM yyyy"
                                ' MinDate is used as the blank starting value. It is set before
                                ' ValueChanged is attached, so Value stays Nothing until the user
                                ' picks a date.
                                dtpDate.Value = dtpDate.MinDate
                                AddHandler dtpDate.ValueChanged, AddressOf CaptureDateChanged
                                cntrl = dtpDate
                            Case ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.DataOra
                                Dim dtpDateTime As New System.Windows.Forms.DateTimePicker
                                dtpDateTime.Format = DateTimePickerFormat.Custom
                                dtpDateTime.CustomFormat = "dddd dd MMMM yyyy HH.mm"
                                dtpDateTime.Value = dtpDateTime.MinDate
                                AddHandler dtpDateTime.ValueChanged, AddressOf CaptureDateChanged
                                cntrl = dtpDateTime
                            Case ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Ora
                                Dim dtpDateTime As New System.Windows.Forms.DateTimePicker
                                dtpDateTime.Format = DateTimePickerFormat.Custom
                                dtpDateTime.CustomFormat = "HH.mm"
                                ' Only the time is shown, so a time picked here is stored with
                                ' MinDate's date part.
                                dtpDateTime.Value = dtpDateTime.MinDate
                                AddHandler dtpDateTime.ValueChanged, AddressOf CaptureDateChanged
                                cntrl = dtpDateTime
                        End Select

                    Case ClassiArticolo.ClassiArticoli.clsTipoDato.DefTipoDato.Testo

                        Dim txtBox As New System.Windows.Forms.TextBox
                        txtBox.Text = ""
                        ' Text entries are capped at 500 characters.
                        txtBox.MaxLength = 500
                        AddHandler txtBox.TextChanged, AddressOf CaptureTextChanged
                        cntrl = txtBox
                End Select
                If cntrl IsNot Nothing Then
                    cntrl.Dock = DockStyle.Fill
                    oPnl.Controls.Add(cntrl)
                    cntrl.BringToFront()
                End If
                ' Top-docked controls stack in reverse z-order. Bringing each new row to the front
                ' places it below the earlier rows, so rows appear in list order.
                oPnl.Dock = DockStyle.Top
                pnlItems.Controls.Add(oPnl)
                oPnl.BringToFront()
                oPnl.Tag = KeyValue.Value
                ' With 24 px rows, the area's height tracks the bottom of the newest row.
                pnlItems.Height = oPnl.Bottom
            End With
        Next
        ' A second pass gives every label the widest measured width so all editors start at the
        ' same x position.
        For Each pnlControl As Panel In pnlItems.Controls
            For Each cntrControl As Control In pnlControl.Controls
                If cntrControl.Dock = DockStyle.Left Then cntrControl.Width = iMaxWidthItem
            Next
        Next
    End Sub

    Private Sub CaptureGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The keyboard opens automatically only on the first editor focus, and later toggling is
        ' left to the button.
        If lFirstFocus Then
            lFirstFocus = False
            SetTastiera()

        End If
    End Sub

    Private Sub CaptureTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The sender's parent panel Tag gives the property to update. Errors are ignored, so a
            ' failed cast leaves Value unchanged.
            With DirectCast(sender, System.Windows.Forms.TextBox)
                .BackColor = Color.White
                DirectCast(CType(.Parent, Panel).Tag, ClassiArticolo.ClassiArticoli.clsInfoScontoPROPRIETA).Value = .Text
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CaptureTextNumChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With DirectCast(sender, ClassiInterfaccia.clsTextBoxNumber)
                .BackColor = Color.White
                ' The parsed Number is stored rather than the displayed text.
                DirectCast(CType(.Parent, Panel).Tag, ClassiArticolo.ClassiArticoli.clsInfoScontoPROPRIETA).Value = .Number
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CaptureDateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With DirectCast(sender, System.Windows.Forms.DateTimePicker)
                .BackColor = Color.White
                ' The picker's DateTime is stored as it is, including the parts hidden by its
                ' custom format.
                DirectCast(CType(.Parent, Panel).Tag, ClassiArticolo.ClassiArticoli.clsInfoScontoPROPRIETA).Value = .Value
            End With
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnUP_Click(sender As System.Object, e As System.EventArgs) Handles btnUP.Click
        ' Scrolling applies only when the rows are taller than the viewport. Each click moves by
        ' one 24 px row height until the top edge reaches 0.
        If pnlItems.Height > pnlMainItems.Height Then
            If pnlItems.Top < 0 Then pnlItems.Top += 24
        End If
    End Sub

    Private Sub btnDN_Click(sender As System.Object, e As System.EventArgs) Handles btnDN.Click
        If pnlItems.Height > pnlMainItems.Height Then
            ' Scrolling down continues while the last row still extends past the viewport's bottom
            ' edge.
            If pnlItems.Bottom > pnlMainItems.Height Then pnlItems.Top -= 24
        End If
    End Sub

    ''' <summary>
    ''' Starts True and is cleared by CaptureGotFocus, so the automatic keyboard opening happens
    ''' once per dialog.
    ''' </summary>
    Private lFirstFocus As Boolean = True
End Class
End Namespace
