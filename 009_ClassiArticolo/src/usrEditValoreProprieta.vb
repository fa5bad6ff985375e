' A Windows Forms user control that shows one article property as a description label next to a
' single editor: a text box, a masked number box, a date/time picker or a combo box. Setting
' Proprieta hides every editor, copies the description into the label and calls AssignValue.
' AssignValue picks and fills the editor from the property's data type and its FlagRiproponi
' setting, then calls AdjustSize to place label and editor and size the whole control. While
' AssignValue fills an editor, the lInitializing flag keeps the change handlers from writing back;
' afterwards each user edit goes straight into the property's Value. Mouse-move and got-focus
' events of the inner controls are raised again as this control's own events.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia.ClsFunzioni
Public Class usrEditValoreProprieta

#Region "proprietà"
    ''' <summary>
    ''' The property being edited. Editors read their start value from its Value, and the change
    ''' handlers write user edits back into that same object.
    ''' </summary>
    Private oProprieta As ClassiArticolo.ClassiArticoli.clsProprietaBase = Nothing

    ''' <summary>
    ''' Read by AdjustSize: TopDown puts the editor under the label, and LeftToRight puts it beside
    ''' the label. Any other value leaves the computed width and height at zero.
    ''' </summary>
    Private oFlowDirection As FlowDirection = Windows.Forms.FlowDirection.TopDown

    Private lControlEditVisible As Boolean = True
    ''' <summary>
    ''' Starts True so that change events raised while InitializeComponent builds the editors are
    ''' ignored. The constructor clears it, and AssignValue sets it again while it fills an editor.
    ''' </summary>
    Private lInitializing As Boolean = True

    Private lDescVisible As Boolean = True
    ''' <summary>
    ''' When True, the combo accepts typed text (DropDown), and cmbValue_TextChanged stores that
    ''' text. When False, only list items can be chosen.
    ''' </summary>
    Private lEditindValuesInProprieta As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
        ' From here on, the change handlers forward edits into oProprieta.
        lInitializing = False
    End Sub

#Region "Proprietà pubbliche"
    Public Property DescVisible As Boolean
        Get
            Return lDescVisible
        End Get
        Set(ByVal value As Boolean)
            lDescVisible = value
            ' Hiding the label alone would leave its space reserved, so the layout is recomputed
            ' at once.
            lblDescrizione.Visible = value
            AdjustSize()
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it is Object; the setter tests the value as a Boolean to choose
    ''' the combo style.
    ''' </summary>
    Public Property EditindValuesInProprieta
        Get
            Return lEditindValuesInProprieta
        End Get
        Set(ByVal value)
            lEditindValuesInProprieta = value
            If lEditindValuesInProprieta Then
                cmbValue.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDown
            Else
                cmbValue.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
            End If
        End Set
    End Property

    Public Property ControlEditVisible As Boolean
        Get
            Return lControlEditVisible
        End Get
        Set(ByVal value As Boolean)
            ' Turning this off makes AdjustSize hide all editors. Turning it back on does not show
            ' one again; an editor becomes visible only on the next AssignValue.
            lControlEditVisible = value
            AdjustSize()
        End Set
    End Property

    Public Property FlowDirection As FlowDirection
        Get
            Return oFlowDirection
        End Get
        Set(ByVal value As FlowDirection)
            oFlowDirection = value
            AdjustSize()
        End Set
    End Property


    Public Property Proprieta As ClassiArticolo.ClassiArticoli.clsProprietaBase
        Get
            Return oProprieta
        End Get
        Set(ByVal value As ClassiArticolo.ClassiArticoli.clsProprietaBase)
            oProprieta = value
            ' All editors are hidden first so that only the one AssignValue picks ends up visible.
            ' With Nothing, all stay hidden, the label keeps its old text, and no relayout
            ' happens.
            txtString.Visible = False
            txtNumero.Visible = False
            dtValue.Visible = False
            cmbValue.Visible = False

            If oProprieta IsNot Nothing Then
                lblDescrizione.Text = oProprieta.NomeProprieta.Descrizione

                AssignValue(oProprieta.Value)

            End If
        End Set
    End Property
#End Region

#Region "creazione dello screenshot"

    ''' <summary>
    ''' Measures the label text with two extra characters of slack, inside a box the size of this
    ''' control and with this control's Font. If measuring throws, the label's current size is used.
    ''' </summary>
    Private Function GetSizeDesc() As Size
        Dim SizeDesc As Size
        SizeDesc = lblDescrizione.Size
        Try
            Using gDesc As Graphics = lblDescrizione.CreateGraphics
            With gDesc
                Dim fmt As New StringFormat
                Dim sw As Integer
                ' ContentAlignment members are single bits laid out as three per row, with one
                ' spare bit per row, so log2 gives a bit index from 0 to 10. Index \ 4 is the row
                ' and Mod 4 is the column. For example, MiddleCenter = 32 gives index 5, which
                ' yields Center/Center. BottomRight = 1024 gives index 10, which yields Far/Far.
                sw = CInt(Math.Log(CInt(lblDescrizione.TextAlign), 2))
                fmt.LineAlignment = CType(sw \ 4, StringAlignment)
                fmt.Alignment = CType(sw Mod 4, StringAlignment)
                Dim z As New SizeF(Width, Height)
                SizeDesc = .MeasureString(lblDescrizione.Text & "00", Font, z, fmt).ToSize
            End With
            End Using
        Catch ex As Exception
            SizeDesc = lblDescrizione.Size
        End Try
        Return SizeDesc

    End Function

    Private Function GetSizeVal() As Size
        Dim SizeDesc As Size
        SizeDesc = lblDescrizione.Size
        Try
            With txtString.CreateGraphics
                Dim fmt As New StringFormat
                Dim sw As Integer
                sw = CInt(Math.Log(CInt(txtString.TextAlign), 2))
                fmt.LineAlignment = CType(sw \ 4, StringAlignment)
                fmt.Alignment = CType(sw Mod 4, StringAlignment)
                Dim z As New SizeF(Width, Height)
                SizeDesc = .MeasureString("A".PadRight(40, "A"c), Font, z, fmt).ToSize
            End With
        Catch ex As Exception
            SizeDesc = lblDescrizione.Size
        End Try
        Return SizeDesc
    End Function


    ''' <summary>
    ''' ResizeDesc False leaves the label bounds as they are. A DescWidth above zero pins the label
    ''' to that width instead of its measured one, which lets callers give several controls the same
    ''' label column.
    ''' </summary>
    Public Sub AdjustSize(Optional ByVal ResizeDesc As Boolean = True, Optional ByVal DescWidth As Integer = 0)
        Dim w As Integer = 0
        Dim h As Integer = 0

        ' The row height is the larger of the measured description and the text box height. The
        ' label, text box, number box and combo all take this height; the date picker keeps its
        ' own.
        Dim hg As Integer = Math.Max(GetSizeDesc.Height, txtString.Height)
        If ResizeDesc Then
            ' Both limits are cleared before the new pair is set, so the label takes exactly the
            ' new size whether it grows or shrinks. Equal minimum and maximum fix its size.
            lblDescrizione.MinimumSize = New Drawing.Size(0, 0)
            lblDescrizione.MaximumSize = New Drawing.Size(0, 0)
            If DescWidth > 0 Then
                lblDescrizione.MinimumSize = New Drawing.Size(DescWidth, hg)
                lblDescrizione.MaximumSize = New Drawing.Size(DescWidth, hg)
            Else
                lblDescrizione.MinimumSize = New Drawing.Size(GetSizeDesc.Width, hg)
                lblDescrizione.MaximumSize = New Drawing.Size(GetSizeDesc.Width, hg)
            End If
        End If

        txtString.Height = hg
        txtNumero.Height = hg
        cmbValue.Height = hg

        Dim nFinalPoint As Point
        If FlowDirection = FlowDirection.TopDown Then
            If DescVisible Then
                If ControlEditVisible Then
                    ' The width always uses txtString's width, whichever editor is shown. For
                    ' example, a 100x20 label, a 150x20 text box, padding 3 and margin 3 on every
                    ' side give w = 150 + 6 + 6 = 162 and h = 20 + 20 + 12 + 6 = 58.
                    w = Math.Max(lblDescrizione.Width, txtString.Width) + Padding.Horizontal + Margin.Horizontal
                    h = lblDescrizione.Height + txtString.Height + Padding.Vertical * 2 + Margin.Vertical

                    lblDescrizione.Location = New Point(Padding.Left, Padding.Top)
                    ' All four editors share one spot below the label; only the visible one is
                    ' seen there.
                    nFinalPoint = New Point(lblDescrizione.Left, lblDescrizione.Top + lblDescrizione.Height + Margin.Bottom)
                    txtString.Location = nFinalPoint
                    txtNumero.Location = nFinalPoint
                    dtValue.Location = nFinalPoint
                    cmbValue.Location = nFinalPoint
                Else
                    ' With editing turned off, only the label counts toward the size.
                    txtString.Visible = False
                    txtNumero.Visible = False
                    dtValue.Visible = False
                    cmbValue.Visible = False
                    w = lblDescrizione.Width + Padding.Horizontal
                    h = lblDescrizione.Height + Padding.Vertical * 2
                End If
            Else
                ' With no label, the editor sits at the top-left padding corner.
                w = txtString.Width + Padding.Horizontal * 2
                h = txtString.Height + Padding.Vertical * 2
                nFinalPoint = New Point(Padding.Left, Padding.Top)
                txtString.Location = nFinalPoint
                txtNumero.Location = nFinalPoint
                dtValue.Location = nFinalPoint
                cmbValue.Location = nFinalPoint
            End If

        ElseIf FlowDirection = FlowDirection.LeftToRight Then
            If DescVisible Then
                If ControlEditVisible Then
                    ' This branch runs only when ControlEditVisible is True, so the IIf always
                    ' adds Margin.Horizontal.
                    w = lblDescrizione.Width + txtString.Width + Padding.Horizontal + CInt(IIf(lControlEditVisible, Margin.Horizontal, 0))
                    h = Math.Max(lblDescrizione.Height, txtString.Height) + Padding.Vertical * 2

                    lblDescrizione.Location = New Point(Padding.Left, Padding.Top)
                    ' The editor starts one right margin after the label's right edge, on the
                    ' label's top line.
                    nFinalPoint = New Point(lblDescrizione.Left + lblDescrizione.Width + Margin.Right, lblDescrizione.Top)
                    txtString.Location = nFinalPoint
                    txtNumero.Location = nFinalPoint
                    dtValue.Location = nFinalPoint
                    cmbValue.Location = nFinalPoint
                Else
                    txtString.Visible = False
                    txtNumero.Visible = False
                    dtValue.Visible = False
                    cmbValue.Visible = False
                    w = lblDescrizione.Width + Padding.Horizontal
                    h = lblDescrizione.Height + Padding.Vertical * 2
                End If
            Else
                w = txtString.Width + Padding.Horizontal * 2
                h = txtString.Height + Padding.Vertical * 2
                nFinalPoint = New Point(Padding.Left, Padding.Top)
                txtString.Location = nFinalPoint
                txtNumero.Location = nFinalPoint
                dtValue.Location = nFinalPoint
                cmbValue.Location = nFinalPoint
            End If
        End If
        ' The limits are cleared before the new minimum is set, and Size is then set equal to it,
        ' so the control takes exactly the computed size.
        MinimumSize = New Size(0, 0)
        MaximumSize = New Size(0, 0)
        MinimumSize = New Size(w, h)
        Size = MinimumSize

    End Sub

    Public Sub ResetValue()

    End Sub

    ''' <summary>
    ''' Builds a throwaway control, assigns the property, draws the control into a new bitmap of the
    ''' control's size and disposes the control. The caller owns the returned image. Assigning the
    ''' property runs AssignValue, which writes the property's own Value back into it.
    ''' </summary>
    Public Shared Function GetRenderingSingleProprieta(ByVal Proprieta As ClassiArticolo.classiarticoli.clsProprietaBase) As Image
        Dim nImage As Image = Nothing
        Dim nScreenControl As New usrEditValoreProprieta
        nScreenControl.Proprieta = Proprieta
        nImage = New Bitmap(nScreenControl.Width, nScreenControl.Height)
        nScreenControl.DrawToBitmap(nImage, nScreenControl.ClientRectangle)
        nScreenControl.Dispose()

        Return nImage
    End Function

    ''' <summary>
    ''' Returns a SortedList keyed by data type id, with a rendered sample image as each value. Here
    ''' it holds one entry, for a text-type property labelled "Descrizione".
    ''' </summary>
    Public Shared Function GetRenderingTipoDato() As SortedList
        Dim nSortfilterList As New SortedList

        'configurazione rendering Ordinamento-Filtraggio
        Dim prop As New ClassiArticolo.classiarticoli.clsProprietaBase("", "", 0, New ClassiArticolo.classiarticoli.clsNomeProprietaBase("", 0, "Descrizione", New ClassiArticolo.classiarticoli.clsTipoDato(ClassiArticolo.classiarticoli.clsTipoDato.DefTipoDato.Testo, Nothing), False))
        nSortfilterList.Add(prop.NomeProprieta.TipoDato.IdTipoDato, GetRenderingSingleProprieta(prop))

        Return nSortfilterList

    End Function

    Public Function IsEmpty() As Boolean
        If Proprieta.Value IsNot Nothing Then
            If Proprieta.Value.ToString.Trim <> "" Then

            End If
        End If
    End Function

    ''' <summary>
    ''' Does nothing unless the property, its name and its data type are all set. The value is
    ''' stored into the property first, and each editor then reads oProprieta.Value. The returned
    ''' lRet stays False.
    ''' </summary>
    Public Function AssignValue(ByVal Value As Object)
        Dim lRet As Boolean = False
        If oProprieta IsNot Nothing AndAlso oProprieta.NomeProprieta IsNot Nothing AndAlso oProprieta.NomeProprieta.TipoDato IsNot Nothing Then
            oProprieta.Value = Value
            ' Setting editor text, numbers or dates below raises change events, and this flag
            ' stops them from writing back while the editor is being filled.
            lInitializing = True
            ' Nullo shows a fixed editor chosen by data type. Abilitato shows a combo filled
            ' with values already stored for this property. Any other flag leaves every editor
            ' hidden.
            If oProprieta.NomeProprieta.FlagRiproponi = ClassiArticolo.ClassiArticoli.iNomeProprietaBase.DefFlagRiproponi.Nullo Then
                Select Case oProprieta.NomeProprieta.TipoDato.IdTipoDato
                    Case clsTipoDato.DefTipoDato.Testo
                        txtString.Visible = True
                        If oProprieta.Value Is Nothing Then
                            txtString.Text = ""
                        Else
                            txtString.Text = oProprieta.Value.ToString()
                        End If

                    Case clsTipoDato.DefTipoDato.Numero

                        txtNumero.Visible = True
                        txtNumero.Mask = "###,###,##0"
                        If oProprieta.Value IsNot Nothing AndAlso IsNumeric(oProprieta.Value) Then
                            ' CLng rounds before the Decimal conversion, using banker's rounding,
                            ' so "12.5" shows as 12 and "13.5" shows as 14.
                            txtNumero.Number = CDec(CLng(oProprieta.Value))
                        Else
                            txtNumero.Number = 0
                        End If
                        txtNumero.Width = 92

                    Case clsTipoDato.DefTipoDato.Quantita
                        txtNumero.Visible = True
                        txtNumero.Mask = "###,###,##0.000000"
                        If oProprieta.Value IsNot Nothing AndAlso IsNumeric(oProprieta.Value) Then
                            txtNumero.Number = Decimal.Parse(oProprieta.Value)
                        Else
                            txtNumero.Number = 0
                        End If
                        txtNumero.Width = 140

                    Case clsTipoDato.DefTipoDato.VALUTA
                        txtNumero.Visible = True
                        txtNumero.Visible = True
                        txtNumero.Mask = "###,###,##0.00"
                        If oProprieta.Value IsNot Nothing AndAlso IsNumeric(oProprieta.Value) Then
                            txtNumero.Number = Decimal.Parse(oProprieta.Value)
                        Else
                            txtNumero.Number = 0
                        End If
                        txtNumero.Width = 84
                    Case clsTipoDato.DefTipoDato.DATA
                        dtValue.Visible = True
                        dtValue.CustomFormat = "dd-MM-yy"
                        ' If the value is missing or not a date, the picker keeps whatever value
                        ' it already showed.
                        If oProprieta.Value IsNot Nothing AndAlso IsDate(oProprieta.Value) Then
                            dtValue.Value = CDate(oProprieta.Value)
                        End If
                        dtValue.Width = 85
                    Case clsTipoDato.DefTipoDato.ORA
                        dtValue.Visible = True
                        dtValue.CustomFormat = "HH.mm"
                        If oProprieta.Value IsNot Nothing AndAlso IsDate(oProprieta.Value) Then
                            dtValue.Value = CDate(oProprieta.Value)
                        End If
                        dtValue.Width = 62
                    Case clsTipoDato.DefTipoDato.DATAORA
                        dtValue.Visible = True
                        dtValue.CustomFormat = "dd-MM-yy HH.mm"
                        If oProprieta.Value IsNot Nothing AndAlso IsDate(oProprieta.Value) Then
                            dtValue.Value = CDate(oProprieta.Value)
                        End If
                        dtValue.Width = 125
                    ' Id-typed properties get no editor in this mode, so every editor stays
                    ' hidden.
                    Case clsTipoDato.DefTipoDato.Id

                End Select
            ElseIf oProprieta.NomeProprieta.FlagRiproponi = ClassiArticolo.ClassiArticoli.iNomeProprietaBase.DefFlagRiproponi.Abilitato Then
                ' The combo is emptied first so that repeated assignments do not pile up old
                ' entries.
                cmbValue.Items.Clear()
                Try

                    Dim query As String = "select * from " & oProprieta.Table & "_VALORI WHERE IDPROPRIETA = " & oProprieta.NomeProprieta.IdProprieta.ToString

                    If oProprieta.NomeProprieta.TipoDato IsNot Nothing Then
                        Select Case oProprieta.NomeProprieta.TipoDato.IdTipoDato

                            Case clsTipoDato.DefTipoDato.Quantita, clsTipoDato.DefTipoDato.VALUTA, clsTipoDato.DefTipoDato.Numero, clsTipoDato.DefTipoDato.Id
                                ' Each typed variant names its output column VALORE, so the read
                                ' loop below finds the same field for every data type. Rows with a
                                ' null VALORE are left out.
                                query = "select IS_NUMBER(valore) AS VALORE from (SELECT VALORE FROM " & oProprieta.Table & "_VALORI WHERE VALORE IS NOT NULL AND IDPROPRIETA = " & oProprieta.NomeProprieta.IdProprieta.ToString & ") ORDER BY IS_NUMBER(valore)"

                            Case clsTipoDato.DefTipoDato.DATA
                                query = "select IS_DATA(valore) AS VALORE from (SELECT VALORE FROM " & oProprieta.Table & "_VALORI WHERE VALORE IS NOT NULL AND IDPROPRIETA = " & oProprieta.NomeProprieta.IdProprieta.ToString & ") ORDER BY IS_DATA(valore)"

                            Case clsTipoDato.DefTipoDato.DATAORA
                                query = "select IS_DATAORA(valore) AS VALORE from (SELECT VALORE FROM " & oProprieta.Table & "_VALORI WHERE VALORE IS NOT NULL AND IDPROPRIETA = " & oProprieta.NomeProprieta.IdProprieta.ToString & ") ORDER BY IS_DATAORA(valore)"

                            Case Else
                                query = "select valore from " & oProprieta.Table & "_VALORI WHERE VALORE IS NOT NULL AND IDPROPRIETA = " & oProprieta.NomeProprieta.IdProprieta.ToString

                        End Select
                    Else
                        query = "select valore from " & oProprieta.Table & "_VALORI WHERE VALORE IS NOT NULL AND IDPROPRIETA = " & oProprieta.NomeProprieta.IdProprieta.ToString

                    End If
                    Dim rs As Priradex.Data.IRecordSet = oProprieta.NomeProprieta.Connection.ExecuteQuery(query)
                    ' A leading empty entry, added before the stored values, lets the user pick no
                    ' value.
                    cmbValue.Items.Add("")

                    While Not rs.EOF
                        cmbValue.Items.Add(rs.Fields("valore").Value.ToString)
                        rs.MoveNext()
                    End While
                    rs.Close()
                    ' With no value given, any selection carried over is cleared and the text is
                    ' blanked.
                    If Value = Nothing Then
                        cmbValue.SelectedItem = Nothing
                        cmbValue.Text = ""

                    End If

                Catch ex As Exception

                End Try
                ' The combo is shown even when the query or reading fails, possibly holding only
                ' the entries added before the failure.
                cmbValue.Visible = True
                If oProprieta.Value IsNot Nothing Then
                    ' Matches by exact string against the value's ToString. If no entry matches,
                    ' the selection is left unchanged.
                    For Each vl As String In cmbValue.Items
                        If vl = oProprieta.Value.ToString Then
                            cmbValue.SelectedItem = vl
                            Exit For
                        End If
                    Next
                End If
                cmbValue.Focus()
            End If
            ' Layout runs while lInitializing is still True, so events raised by resizing do not
            ' write back into the property.
            AdjustSize()
            lInitializing = False
        End If
        Return lRet
    End Function

#End Region

#Region "Gestione interfaccia"

    Private Sub dtValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtValue.ValueChanged
        If Not lInitializing Then
            ' Handlers store only after initialization, so each store reflects a user edit rather
            ' than AssignValue filling the editor.
            oProprieta.Value = dtValue.Value
        End If
    End Sub

    Private Sub txtString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtString.TextChanged
        If Not lInitializing Then
            oProprieta.Value = txtString.Text
        End If
    End Sub

    Private Sub txtNumero_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumero.TextChanged
        If Not lInitializing Then

            ' Stores the masked box's Number, not its text, so the property receives a numeric
            ' value.
            oProprieta.Value = txtNumero.Number
        End If
    End Sub

    Private Sub cmbValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbValue.SelectedValueChanged
        If Not lInitializing Then

            ' Stores the chosen list item, which is always a string; picking the leading empty
            ' entry stores "".
            oProprieta.Value = cmbValue.SelectedItem

        End If
    End Sub

    Private Sub cmbValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbValue.TextChanged
        ' Only an editable (DropDown) and enabled combo stores typed text. A DropDownList combo
        ' stores values through cmbValue_ValueChanged only.
        If Not lInitializing AndAlso cmbValue.Enabled AndAlso cmbValue.DropDownStyle = ComboBoxStyle.DropDown Then
            oProprieta.Value = cmbValue.Text
        End If
    End Sub

#End Region

#Region "redirect mouse move"
    ''' <summary>
    ''' Has the same name as the base control's event. Handlers receive the inner control as sender
    ''' and mouse coordinates relative to that inner control, not to this one.
    ''' </summary>
    Public Event MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Private Sub txtString_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtString.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub
    Private Sub txtNumero_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtNumero.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub

    Private Sub cmbValue_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmbValue.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub

    Private Sub dtValue_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dtValue.MouseMove
        RaiseEvent MouseMove(sender, e)

    End Sub

    Private Sub lblDescrizione_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblDescrizione.MouseMove
        RaiseEvent MouseMove(sender, e)
    End Sub

#End Region

#Region "redirect GotFocus"
    ''' <summary>
    ''' Like MouseMove above: handlers see the inner control that got focus as the sender.
    ''' </summary>
    Public Event GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub txtString_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtString.GotFocus
        RaiseEvent GotFocus(sender, e)
    End Sub
    Private Sub txtNumero_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumero.GotFocus
        RaiseEvent GotFocus(sender, e)
    End Sub

    Private Sub cmbValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbValue.GotFocus
        RaiseEvent GotFocus(sender, e)
    End Sub

    Private Sub dtValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtValue.GotFocus
        RaiseEvent GotFocus(sender, e)
    End Sub

    Private Sub lblDescrizione_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDescrizione.GotFocus
        RaiseEvent GotFocus(sender, e)
    End Sub
#End Region

End Class
