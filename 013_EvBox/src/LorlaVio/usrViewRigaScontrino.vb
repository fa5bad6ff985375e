' Shows one receipt row as a user control, with line number, quantity, description and amount in a
' base panel, and optional panels below it for variants and discount. Assigning RigaScontrino runs
' InitLayoutRiga, which fills the labels and the discount text. RefreshDescVariante builds the
' variants text from the sub-rows of a document. Both paths finish in InitLayoutScontoVarianti,
' which sets the control height from the visible panels. Clicking a label toggles SelectedMode,
' which recolours the row and raises the selection events; the nested label classes paint the
' seller code and a promo star.
Namespace EvBox
Public Class usrViewRigaScontrino
    Enum DefSelectionCol
        Unselected = 0
        Quantita = 1
        Descrizione = 2
        Valore = 3
        All = 99
    End Enum
    Public Event UnSelected(ByVal oUsrViewRifaScontrino As usrViewRigaScontrino)
    Public Event Selected(ByVal oUsrViewRifaScontrino As usrViewRigaScontrino)
    Public Event SelectedDescr(ByVal oUsrViewRifaScontrino As usrViewRigaScontrino)
    Public Event SelectedQta(ByVal oUsrViewRifaScontrino As usrViewRigaScontrino)
    Public Event SelectedValue(ByVal oUsrViewRifaScontrino As usrViewRigaScontrino)
    Private cDescProprietaArticolo As String = ""
    ''' <summary>
    ''' Multiplier applied to the fixed design widths of the labels; it starts as an empty SizeF
    ''' until the setter is used.
    ''' </summary>
    Private oScaleFactor As New SizeF
    Private nSelectedMode As DefSelectionCol
    Public Property ScaleFactor() As SizeF
        Get
            Return oScaleFactor
        End Get
        Set(ByVal nvalue As SizeF)
            oScaleFactor = nvalue
            ' The widths are design pixels times the horizontal factor, so a Width factor of 1.5
            ' gives lblQta 66, lblNumRiga 31.5 and lblValore 130.5. Any exception from a label is
            ' swallowed, and the labels after it are left unscaled.
            Try
                lblQta.Width = 44 * oScaleFactor.Width
                lblNumRiga.Width = 21 * oScaleFactor.Width
                lblValore.Width = 87 * oScaleFactor.Width
                lblDescr.ScaleFactor = oScaleFactor
                lblDescSconto.ScaleFactor = oScaleFactor
                lblIndent.ScaleFactor = oScaleFactor
                lblNumRiga.ScaleFactor = oScaleFactor
                lblQta.ScaleFactor = oScaleFactor
                lblSconto.ScaleFactor = oScaleFactor
                lblValore.ScaleFactor = oScaleFactor
                lblvarianti.ScaleFactor = oScaleFactor

            Catch ex As Exception

            End Try
        End Set
    End Property
    Private oRigaScontrino As ClassiArticolo.ClassiArticoli.clsRigaDocumento
    Public Property RigaScontrino() As ClassiArticolo.ClassiArticoli.clsRigaDocumento
        Get
            Return oRigaScontrino
        End Get
        Set(ByVal nValue As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
            ' The cached property description is cleared before InitLayoutRiga rebuilds every
            ' label from the new row; that call reads the row's members, so a Nothing row would
            ' throw here.
            oRigaScontrino = nValue
            cDescProprietaArticolo = ""
            Call InitLayoutRiga()
            Me.Invalidate()
        End Set
    End Property
    Public Property SelectedMode() As DefSelectionCol
        Get
            Return nSelectedMode
        End Get
        Set(ByVal nValue As DefSelectionCol)
            ' Every assignment raises events, even if the value has not changed. Any
            ' non-Unselected value raises Selected first and then the event for its column. All
            ' raises only Selected, and Unselected raises only UnSelected.
            nSelectedMode = nValue
            If nSelectedMode = DefSelectionCol.Unselected Then
                Call NormalViewRigaScontrino()
            Else
                Call HotViewRigaScontrino()
                RaiseEvent Selected(Me)
            End If
            Select Case nSelectedMode
                Case DefSelectionCol.Quantita
                    RaiseEvent SelectedQta(Me)
                Case DefSelectionCol.Descrizione
                    RaiseEvent SelectedDescr(Me)
                Case DefSelectionCol.Valore
                    RaiseEvent SelectedValue(Me)
                Case DefSelectionCol.Unselected
                    RaiseEvent UnSelected(Me)
            End Select
        End Set
    End Property
    Public Property NumRigaVisible() As Boolean
        Get
            Return lblNumRiga.Visible
        End Get
        Set(ByVal bValue As Boolean)
            lblNumRiga.Visible = bValue
            ' The indent spans the quantity column plus the line-number column only when it is
            ' shown; at scale 1 that is 44 + 21 = 65, or 44 alone.
            lblIndent.Width = lblQta.Width + IIf(lblNumRiga.Visible, lblNumRiga.Width, 0)
        End Set
    End Property
    Public ReadOnly Property IsSelected() As Boolean
        Get
            Return (SelectedMode <> DefSelectionCol.Unselected)
        End Get

    End Property

    ''' <summary>
    ''' With WithEvent False the field is set directly, so the highlight changes but no Selected
    ''' event is raised.
    ''' </summary>
    Public Sub SelectViewRigaScontrino(Optional ByVal WithEvent As Boolean = True)
        If WithEvent Then
            SelectedMode = DefSelectionCol.All
        Else
            nSelectedMode = DefSelectionCol.All
            Call HotViewRigaScontrino()
        End If
    End Sub
    ''' <summary>
    ''' The mirror of SelectViewRigaScontrino: False restores the normal colour without raising
    ''' UnSelected.
    ''' </summary>
    Public Sub UnSelectViewRigaScontrino(Optional ByVal WithEvent As Boolean = True)
        If WithEvent Then
            SelectedMode = DefSelectionCol.Unselected
        Else
            nSelectedMode = DefSelectionCol.Unselected
            Call NormalViewRigaScontrino()
        End If
    End Sub

    Public Sub New(ByVal RigaScontrino As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        MyBase.New()
        InitializeComponent()
        ResizeRedraw = True
        Me.BorderStyle = Windows.Forms.BorderStyle.None

        lblDescr.BorderStyle = Windows.Forms.BorderStyle.None
        lblNumRiga.BorderStyle = Windows.Forms.BorderStyle.None
        lblQta.BorderStyle = Windows.Forms.BorderStyle.None
        lblValore.BorderStyle = Windows.Forms.BorderStyle.None

        ' The property setter runs InitLayoutRiga here. The row is then handed to the two
        ' custom-painted labels, which read it in their OnPaint.
        Me.RigaScontrino = RigaScontrino
        ' Variants stay hidden until RefreshDescVariante finds sub-rows.
        Me.pnlVarianti.Visible = False
        Me.lblNumRiga.RigaScontrino = Me.RigaScontrino
        Me.lblValore.RigaScontrino = Me.RigaScontrino

        ' A row with a value discount or a promo id gets the discount panel; any other row is only
        ' as tall as the base panel.
        If RigaScontrino.ValSconto > 0 OrElse RigaScontrino.IdPromo > 0 Then
            Me.Height = Me.pnlBase.Height + IIf(Me.pnlVarianti.Visible, Me.pnlVarianti.Height, 0) + IIf(Me.pnlSconto.Visible, Me.pnlSconto.Height, 0)
            Me.pnlSconto.Visible = True
        Else
            Me.pnlSconto.Visible = False
            Me.Height = Me.pnlBase.Height
        End If

        lblIndent.Width = lblQta.Width + IIf(lblNumRiga.Visible, lblNumRiga.Width, 0)

    End Sub

    ''' <summary>
    ''' Collects the document rows that share this row's IdGruppo and NumRiga and have SubRiga above
    ''' zero, and lists them one per line. Rows with Qta 0 are skipped. Positive quantities get "+"
    ''' and their discounted amount when it is above zero. Negative ones get "-" with the absolute
    ''' quantity and no amount. For example, Qta 2 of "Cheese" at 1.5 followed by Qta -1 "Onion"
    ''' gives "+ 2 Cheese(1.50 " plus the currency symbol and ")", then a line feed and "- Onion". A
    ''' count is written only when it is not 1 or -1.
    ''' </summary>
    Public Sub RefreshDescVariante(ByVal oDocumento As ClassiArticolo.ClassiArticoli.clsDocumento)
        Dim cvalue As String = ""
        Dim i As Integer = 0
        ' This local shadows the field of the same name; the field keeps pointing at this
        ' control's own row.
        Dim oRigaScontrino As ClassiArticolo.ClassiArticoli.clsRigaDocumento

        For Each oRigaScontrino In oDocumento.Righe
            If oRigaScontrino.IdGruppo = Me.RigaScontrino.IdGruppo AndAlso oRigaScontrino.NumRiga = Me.RigaScontrino.NumRiga AndAlso oRigaScontrino.SubRiga > 0 Then
                If oRigaScontrino.Qta > 0 Then
                    ' The line-feed separator is added only after the first entry, so the text
                    ' never starts with a blank line.
                    If cvalue.Trim = "" Then
                        If oRigaScontrino.Qta = 1 Then
                            cvalue = cvalue & "+ " & oRigaScontrino.Articolo.Descr
                            If oRigaScontrino.ImportoScontato > 0 Then
                                cvalue = cvalue & "(" & Format(oRigaScontrino.ImportoScontato, "#,##0.00").Trim & " " & oRigaScontrino.Valuta.Simbolo & ")"
                            End If
                        Else
                            cvalue = cvalue & "+ " & oRigaScontrino.Qta.ToString & " " & oRigaScontrino.Articolo.Descr
                            If oRigaScontrino.ImportoScontato > 0 Then
                                cvalue = cvalue & "(" & Format(oRigaScontrino.ImportoScontato, "#,##0.00").Trim & " " & oRigaScontrino.Valuta.Simbolo & ")"
                            End If
                        End If
                    Else
                        If oRigaScontrino.Qta = 1 Then
                            cvalue = cvalue & vbLf & "+ " & oRigaScontrino.Articolo.Descr
                            If oRigaScontrino.ImportoScontato > 0 Then
                                cvalue = cvalue & "(" & Format(oRigaScontrino.ImportoScontato, "#,##0.00").Trim & " " & oRigaScontrino.Valuta.Simbolo & ")"
                            End If
                        Else
                            cvalue = cvalue & vbLf & "+ " & oRigaScontrino.Qta.ToString & " " & oRigaScontrino.Articolo.Descr
                            If oRigaScontrino.ImportoScontato > 0 Then
                                cvalue = cvalue & "(" & Format(oRigaScontrino.ImportoScontato, "#,##0.00").Trim & " " & oRigaScontrino.Valuta.Simbolo & ")"
                            End If
                        End If
                    End If
                ElseIf oRigaScontrino.Qta < 0 Then
                    If cvalue.Trim = "" Then
                        If oRigaScontrino.Qta = -1 Then
                            cvalue = cvalue & "- " & oRigaScontrino.Articolo.Descr
                        Else
                            cvalue = cvalue & "- " & System.Math.Abs(oRigaScontrino.Qta).ToString & " " & oRigaScontrino.Articolo.Descr
                        End If
                    Else
                        If oRigaScontrino.Qta = -1 Then
                            cvalue = cvalue & vbLf & "- " & oRigaScontrino.Articolo.Descr
                        Else
                            cvalue = cvalue & vbLf & "- " & System.Math.Abs(oRigaScontrino.Qta).ToString & " " & oRigaScontrino.Articolo.Descr
                        End If
                    End If
                End If
            End If
        Next
        Me.lblvarianti.Text = cvalue
        Me.lblIndent.Width = lblQta.Width + IIf(lblNumRiga.Visible, lblNumRiga.Width, 0)
        If cvalue.Trim <> "" Then
            Dim o As New StringFormat
            o.Alignment = StringAlignment.Near
            o.LineAlignment = StringAlignment.Near
            ' The panel height is the measured height of the text wrapped to the label width, so
            ' long variant lists grow the row.
            Using g As Graphics = CreateGraphics()
                pnlVarianti.Height = g.MeasureString(cvalue, lblvarianti.Font, lblvarianti.Width, o).Height
            End Using
            pnlVarianti.Visible = True
            Call InitLayoutScontoVarianti()
        Else
            ' With no variants the panel is collapsed to zero and hidden, so it adds nothing to
            ' the total height.
            pnlVarianti.Height = 0
            pnlVarianti.Visible = False
            Call InitLayoutScontoVarianti()
        End If
    End Sub

    ''' <summary>
    ''' Total height is the base panel plus each visible lower panel; for example 28 + 40 for
    ''' variants + the discount panel height when shown.
    ''' </summary>
    Private Sub InitLayoutScontoVarianti()
        Me.Height = Me.pnlBase.Height + IIf(Me.pnlVarianti.Visible, Me.pnlVarianti.Height, 0) + IIf(Me.pnlSconto.Visible, Me.pnlSconto.Height, 0)
        pnlSconto.Refresh()
        lblSconto.Refresh()
    End Sub

    ''' <summary>
    ''' Each click toggles the state. A click on any label while the row is selected unselects it,
    ''' whichever column was selected.
    ''' </summary>
    Private Sub lblQta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblQta.Click
        If SelectedMode = DefSelectionCol.Unselected Then
            SelectedMode = DefSelectionCol.Quantita
        Else
            SelectedMode = DefSelectionCol.Unselected
        End If
    End Sub
    Private Sub lblDescr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDescr.Click
        If SelectedMode = DefSelectionCol.Unselected Then
            SelectedMode = DefSelectionCol.Descrizione
        Else
            SelectedMode = DefSelectionCol.Unselected
        End If
    End Sub
    ''' <summary>
    ''' The variants label selects the description column, the same as clicking the description.
    ''' </summary>
    Private Sub lblVarianti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblvarianti.Click
        If SelectedMode = DefSelectionCol.Unselected Then
            SelectedMode = DefSelectionCol.Descrizione
        Else
            SelectedMode = DefSelectionCol.Unselected
        End If
    End Sub

    Private Sub lblValore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblValore.Click
        If SelectedMode = DefSelectionCol.Unselected Then
            SelectedMode = DefSelectionCol.Valore
        Else
            SelectedMode = DefSelectionCol.Unselected
        End If
    End Sub

    Public Sub RefreshLayoutRiga()
        InitLayoutRiga()
    End Sub
    Private Sub InitLayoutRiga()
        Me.BorderStyle = Windows.Forms.BorderStyle.None
        lblNumRiga.Text = RigaScontrino.NumRiga.ToString
        lblQta.Text = RigaScontrino.Qta.ToString
        lblDescr.Text = RigaScontrino.Articolo.Descr
        cDescProprietaArticolo = ""
        ' The base panel is 28 high for a single-line description and becomes 56 when article
        ' properties are added as a second line. If reading the properties throws, it stays at 28.
        pnlBase.Height = 28
        Try
            cDescProprietaArticolo = RigaScontrino.Articolo.GetDescAllProprietaArticoli
            If cDescProprietaArticolo.Trim <> "" Then
                lblDescr.Text &= vbCrLf & cDescProprietaArticolo
                pnlBase.Height = 56
            End If
        Catch ex As Exception
        End Try
        lblValore.Text = Format(RigaScontrino.Importo, "#,##0.00")
        lblIndent.Width = lblQta.Width + IIf(lblNumRiga.Visible, lblNumRiga.Width, 0)
        ' The discount panel text is built from an optional discount code and an optional promo
        ' description. When both exist they are joined promo first.
        If RigaScontrino.ValSconto > 0 OrElse RigaScontrino.IdPromo > 0 Then
            Dim cDescSconto As String = ""
            Dim oSconto As ClassiArticolo.ClassiArticoli.clsCodiceSconto = Nothing
            Dim cDescriz As String = ""
            Dim cDescPromo As String = ""
            Dim bIsScontoMaxPer As Boolean = False
            If RigaScontrino.IdSconto > 0 Then
                Try
                    ' The discount code is loaded with the connection of the hosting frmBoxBar. If
                    ' no such form is found, or loading fails, the exception is caught and the
                    ' code description stays empty.
                    oSconto = New ClassiArticolo.ClassiArticoli.clsCodiceSconto(RigaScontrino.IdSconto, CType(Me.FindForm, EvBox.frmBoxBar).Connection)
                    cDescriz = oSconto.Descr
                    ' For codes that are not quantity discounts, "max" is shown when the code's
                    ' percentage differs from the row's; a code at 20 with a row at 15 shows "(max
                    ' 15%)".
                    If Not oSconto.IsScontoInQuantita Then
                        bIsScontoMaxPer = (oSconto.Perc <> RigaScontrino.PercIdSconto)
                    End If
                Catch ex As Exception
                    cDescriz = ""
                 
                End Try
            End If
            If RigaScontrino.IdPromo > 0 Then
                Try
                    cDescPromo = ClassiArticolo.ClassiArticoli.clsPromo.GetDescrizionePromo(RigaScontrino.IdPromo)
                Catch ex As Exception

                End Try
            End If
            If cDescPromo.Trim <> "" Then
                cDescSconto = cDescPromo
                If cDescriz.Trim <> "" Then
                    cDescSconto &= " " & cDescriz
                End If
            ElseIf cDescriz.Trim <> "" Then
                cDescSconto = cDescriz
            End If
            ' The precedence is: a row percentage, then a discount code with no percentage, then a
            ' value discount, then a promo alone.
            If RigaScontrino.PercIdSconto > 0 Then
                If bIsScontoMaxPer Then
                    lblDescSconto.Text = cDescSconto & " (max " & RigaScontrino.PercIdSconto.ToString & "%)"
                Else
                    lblDescSconto.Text = cDescSconto & " " & RigaScontrino.PercIdSconto.ToString & "%"
                End If
            ElseIf RigaScontrino.IdSconto > 0 Then
                lblDescSconto.Text = IIf(cDescSconto.Trim = "", "Sconto", cDescSconto)
            ElseIf RigaScontrino.ValSconto > 0 Then
                ' The percentage is rounded from the value discount against the amount; ValSconto
                ' 2 on Importo 10 gives 20%. Any failure in this calculation falls back to the
                ' plain word "Sconto".
                Try
                    If cDescSconto.Trim <> "" Then
                        If Not oSconto Is Nothing AndAlso System.Math.Round(100 * RigaScontrino.ValSconto / RigaScontrino.Importo, 0) <> oSconto.Perc Then
                            lblDescSconto.Text = cDescSconto & " (max " & System.Math.Round(100 * RigaScontrino.ValSconto / RigaScontrino.Importo, 0).ToString & "%)"
                        Else
                            lblDescSconto.Text = cDescSconto & " " & System.Math.Round(100 * RigaScontrino.ValSconto / RigaScontrino.Importo, 0).ToString & "%"
                        End If
                    Else
                        lblDescSconto.Text = "Sconto " & System.Math.Round(100 * RigaScontrino.ValSconto / RigaScontrino.Importo, 0).ToString & "%"
                    End If
                Catch ex As Exception
                    lblDescSconto.Text = "Sconto"
                End Try
            ElseIf RigaScontrino.IdPromo > 0 Then
                If cDescSconto.Trim <> "" Then
                    lblDescSconto.Text = cDescSconto
                Else
                    lblDescSconto.Text = "Promo"
                End If
            End If
            ' The negative amount is written only for value discounts; for a promo-only row
            ' lblSconto keeps whatever text it already had.
            If RigaScontrino.ValSconto > 0 Then
                lblSconto.Text = "-" & Format(RigaScontrino.ValSconto, "#,##0.00")
            End If
            pnlSconto.Visible = True
            Call InitLayoutScontoVarianti()
        Else
            ' Resets the discount labels for rows without a discount, so a reused control shows no
            ' stale amount.
            lblDescSconto.Text = "Sconto"
            lblSconto.Text = ""
            pnlSconto.Visible = False
            Call InitLayoutScontoVarianti()
        End If
    End Sub

    Private Sub HotViewRigaScontrino()
        Dim myBackColor As System.Drawing.Color = System.Drawing.Color.Orange
        ' Orange with alpha 180 out of 255, so the background behind the row partly shows through
        ' the highlight.
        Me.BackColor = System.Drawing.Color.FromArgb(180, myBackColor.R, myBackColor.G, myBackColor.B)
    End Sub
    Private Sub NormalViewRigaScontrino()
        Me.BackColor = System.Drawing.Color.Transparent
    End Sub

    Public Class clsLabelDescSconto
        Inherits ClassiInterfaccia.clsLabel

        ''' <summary>
        ''' Paints exactly as the base label.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
        End Sub
    End Class

    Public Class clsLabelOrd
        Inherits ClassiInterfaccia.clsLabel
        Public RigaScontrino As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
        Private BrushVenditore As System.Drawing.SolidBrush = Nothing
        Private FontOrdine As System.Drawing.Font = Nothing
        Private FontVenditore As Font = Nothing
        ''' <summary>
        ''' Takes over painting only when the row has a seller with IdVenditore above zero;
        ''' otherwise the base label paints. Because bDone is set before drawing, an exception after
        ''' that point leaves the label with no base paint either.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim bDone As Boolean = False
            Try
                If Not RigaScontrino Is Nothing AndAlso Not RigaScontrino.Venditore Is Nothing AndAlso RigaScontrino.Venditore.IdVenditore > 0 Then
                    bDone = True
                    ' The brush and both fonts are created once, from the ForeColor and Font in
                    ' effect at the first paint. Later changes to those properties are not picked
                    ' up until disposal.
                    If BrushVenditore Is Nothing Then
                        BrushVenditore = New System.Drawing.SolidBrush(Me.ForeColor)
                    End If
                    If FontVenditore Is Nothing Then
                        FontOrdine = New Font(Font.FontFamily, Font.Size - 2, FontStyle.Regular)
                        FontVenditore = New Font(Font.FontFamily, Font.Size - 1, FontStyle.Bold)
                    End If
                    Dim oStringFormat As New StringFormat
                    ' The line number is drawn right-aligned and vertically centred in a font two
                    ' points smaller than the label font.
                    oStringFormat.LineAlignment = StringAlignment.Center
                    oStringFormat.Alignment = StringAlignment.Far
                    e.Graphics.DrawString(Me.Text, FontOrdine, BrushVenditore, Me.ClientRectangle, oStringFormat)
                    Dim s As SizeF = e.Graphics.VisibleClipBounds.Size
                    ' Moving the origin to the bottom-left and rotating by -90 degrees makes the
                    ' seller code read bottom to top along the left edge. The layout rectangle
                    ' therefore swaps width and height.
                    e.Graphics.TranslateTransform(0, s.Height)
                    e.Graphics.RotateTransform(-90)
                    Dim t As New Rectangle(0, 0, System.Math.Round(s.Height), System.Math.Round(s.Width))
                    e.Graphics.DrawString(Me.RigaScontrino.Venditore.Codice, FontVenditore, BrushVenditore, t)
                End If
            Catch ex As Exception

            End Try
            If Not bDone Then
                MyBase.OnPaint(e)
            End If
        End Sub
        ''' <summary>
        ''' Releases the lazily created brush and fonts, and clears the fields so that later
        ''' disposal calls do nothing.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not BrushVenditore Is Nothing Then BrushVenditore.Dispose()
                If Not FontOrdine Is Nothing Then FontOrdine.Dispose()
                If Not FontVenditore Is Nothing Then FontVenditore.Dispose()
                BrushVenditore = Nothing
                FontOrdine = Nothing
                FontVenditore = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class


    Public Class clsLabelImportoRiga
        Inherits ClassiInterfaccia.clsLabel
        Public RigaScontrino As ClassiArticolo.ClassiArticoli.clsRigaDocumento = Nothing
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Try
                ' Draws a 30 by 30 star for promo rows, 2 pixels from the right edge and
                ' vertically centred. In an 87 by 28 label it lands at x 55, y -1. The base paint
                ' runs afterwards, so the amount text is drawn over the star.
                If Not Me.RigaScontrino Is Nothing AndAlso Me.RigaScontrino.IdPromo > 0 Then
                    Using img As Image = My.Resources.miniStar
                    Dim sz As New Size(Int(30), Int(30))
                    e.Graphics.DrawImage(img, New Rectangle((Me.ClientRectangle.Width - sz.Width - 2), (Me.ClientRectangle.Height - sz.Height) / 2, sz.Width, sz.Height))
                    End Using
                End If
            Catch ex As Exception

            End Try
            MyBase.OnPaint(e)
        End Sub
    End Class

End Class
End Namespace
