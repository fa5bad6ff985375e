' Builds one panel that compares a proposed menu with the receipt the customer is buying, and
' reports a click on that panel through the Selected event. The constructor splits the menu's
' items into ones already on the receipt and ones still proposed. It prices the two sides and
' fills the labels, then wires every label to shared click and mouse-down handlers. SizeChanged
' divides the width among the inner panels, using the ALTRO panel visibility that the constructor
' set. The measuring and font methods use the same visibility rule, so a caller can measure
' several panels and then give them one font.
Imports ClassiArticolo.ClassiArticoli

Namespace EvBox

Public Class usrProposizioneMenu

    ''' <summary>
    ''' Selected carries back the same proposed-menu object given to the constructor, whichever
    ''' label was clicked.
    ''' </summary>
    Public Delegate Sub SelectedEventHandler(ByVal oMenu As usrTastieraBox.clsItemMenuProposto)
    Public Event Selected As SelectedEventHandler

    Private oMenu As usrTastieraBox.clsItemMenuProposto
    Private oArticoloMenu As ClassiArticolo.ClassiArticoli.clsArticolo

    ''' <summary>
    ''' All three arguments are used without a Nothing check. Each flagged item must have a
    ''' RigaDocumento with a Listino, because its gross price is read.
    ''' </summary>
    Public Sub New(ByVal oSingleMenu As usrTastieraBox.clsItemMenuProposto, _
                   ByVal oDocumento As clsDocumento, _
                   ByVal Connection As Priradex.Data.IConnection)

        InitializeComponent()
        Try

            oMenu = oSingleMenu

            Me.lblMENU.Text = oMenu.Descrizione

            oArticoloMenu = New clsArticolo(oSingleMenu.IdProdotto, Connection)

            Dim decPrezzoScontrino As Decimal = 0
            Dim decAltroScontrino As Decimal = 0
            Dim decPrezzoMenu As Decimal = 0
            Dim decTotaleMenu As Decimal = 0
            Dim decAltroMenu As Decimal = 0
            Dim sScontrino As String = ""
            Dim sProposti As String = ""

            ' Each item goes into exactly one list: flagged items are treated as already on the
            ' receipt and are priced, while unflagged ones are only named as proposals.
            For Each oMenuItm As usrTastieraBox.clsItemMenuProposto In oMenu.Items
                If oMenuItm.Flag Then
                    ' Trim is checked so the first description is written without a leading comma
                    ' separator.
                    If sScontrino.Trim = "" Then
                        sScontrino = oMenuItm.Descrizione
                    Else
                        sScontrino &= ", " & oMenuItm.Descrizione
                    End If
                    decPrezzoScontrino += oMenuItm.RigaDocumento.Listino.Lordo
                Else
                    If sProposti.Trim = "" Then
                        sProposti = oMenuItm.Descrizione
                    Else
                        sProposti &= ", " & oMenuItm.Descrizione
                    End If
                End If
            Next

            ' This message appears only when no item is left to propose and the menu's Count
            ' equals its number of items.
            If sProposti.Trim = "" AndAlso oMenu.Count = oMenu.Items.Count Then
                sProposti = "nello scontrino ci sono tutti i prodotti del menu"
            End If

            ' The rest of the receipt is its discounted total minus the gross price of the flagged
            ' items. For example, 20.00 - (4.50 + 2.00) = 13.50.
            decAltroScontrino = oDocumento.ImportoScontato - decPrezzoScontrino

            ' The menu's own price comes from the current list for the default currency. If no
            ' list is found, the price stays 0.
            Dim oListino As clsListino = oArticoloMenu.GetCurrentListino(0, clsValuta.GetValutaDefault(Connection).IdValuta)
            If Not oListino Is Nothing Then
                decPrezzoMenu = oListino.Lordo
            End If

            ' Using the example figures and a menu price of 5.90, the menu side totals 5.90 +
            ' 13.50 = 19.40. The receipt side totals 6.50 + 13.50 = 20.00, which always equals the
            ' receipt's discounted amount.
            decTotaleMenu = decPrezzoMenu + decAltroScontrino
            decAltroMenu = decPrezzoScontrino + decAltroScontrino

            Me.lblSCONTRINO.Text = sScontrino
            Me.lblPROPOSTI.Text = sProposti

            Me.lblMenuValPREZZO.Text = decPrezzoMenu.ToString("#,##0.00")
            Me.lblMenuValALTRO.Text = "+" & decAltroScontrino.ToString("#,##0.00")
            Me.lblMenuValTOTALE.Text = decTotaleMenu.ToString("#,##0.00")

            Me.lblScontrinoValPREZZO.Text = decPrezzoScontrino.ToString("#,##0.00")
            Me.lblScontrinoValALTRO.Text = "+" & decAltroScontrino.ToString("#,##0.00")
            Me.lblScontrinoValTOTALE.Text = decAltroMenu.ToString("#,##0.00")

            ' The "other" columns are hidden when the rest is zero or negative. This changes the
            ' width split in SizeChanged and which labels are measured or refonted.
            pnlMenuInsideALTRO.Visible = decAltroScontrino > 0
            pnlScontrinoInsideALTRO.Visible = decAltroScontrino > 0

            ' capturare l'evento click sulla label
            AddHandler lblMENU.Click, AddressOf CaptureItemClick
            AddHandler lblSCONTRINO.Click, AddressOf CaptureItemClick
            AddHandler lblPROPOSTI.Click, AddressOf CaptureItemClick
            AddHandler lblORDINE.Click, AddressOf CaptureItemClick

            AddHandler lblMenuTitPREZZO.Click, AddressOf CaptureItemClick
            AddHandler lblMenuTitALTRO.Click, AddressOf CaptureItemClick
            AddHandler lblMenuTitTOTALE.Click, AddressOf CaptureItemClick
            AddHandler lblMenuValPREZZO.Click, AddressOf CaptureItemClick
            AddHandler lblMenuValALTRO.Click, AddressOf CaptureItemClick
            AddHandler lblMenuValTOTALE.Click, AddressOf CaptureItemClick

            AddHandler lblScontrinoTitPREZZO.Click, AddressOf CaptureItemClick
            AddHandler lblScontrinoTitALTRO.Click, AddressOf CaptureItemClick
            AddHandler lblScontrinoTitTOTALE.Click, AddressOf CaptureItemClick
            AddHandler lblScontrinoValPREZZO.Click, AddressOf CaptureItemClick
            AddHandler lblScontrinoValALTRO.Click, AddressOf CaptureItemClick
            AddHandler lblScontrinoValTOTALE.Click, AddressOf CaptureItemClick


            ' MouseDown only highlights, so the panel turns gold while the button is still held.
            ' The Selected event waits for the Click.
            AddHandler lblMENU.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblSCONTRINO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblPROPOSTI.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblORDINE.MouseDown, AddressOf CaptureItemMouseDown

            AddHandler lblMenuTitPREZZO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblMenuTitALTRO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblMenuTitTOTALE.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblMenuValPREZZO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblMenuValALTRO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblMenuValTOTALE.MouseDown, AddressOf CaptureItemMouseDown

            AddHandler lblScontrinoTitPREZZO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblScontrinoTitALTRO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblScontrinoTitTOTALE.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblScontrinoValPREZZO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblScontrinoValALTRO.MouseDown, AddressOf CaptureItemMouseDown
            AddHandler lblScontrinoValTOTALE.MouseDown, AddressOf CaptureItemMouseDown


        Catch ex As Exception
            ' The exception is rethrown unchanged with its stack trace. A failure part-way through
            ' leaves the remaining labels unfilled and unwired.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Every label funnels here, so a click anywhere on the panel highlights it and reports the
    ''' menu.
    ''' </summary>
    Private Sub CaptureItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        SetColorSelected()
        RaiseEvent Selected(oMenu)
    End Sub

    ''' <summary>
    ''' Nothing in this class restores the original colors, so the gold highlight stays after
    ''' selection.
    ''' </summary>
    Private Sub SetColorSelected()
        Me.BackColor = Color.Gold
        lblMENU.ForeColor = Color.Black
        lblSCONTRINO.ForeColor = Color.Black
        lblPROPOSTI.ForeColor = Color.Black
        lblORDINE.ForeColor = Color.Black
        lblMenuTitPREZZO.ForeColor = Color.Black
        lblMenuTitALTRO.ForeColor = Color.Black
        lblMenuTitTOTALE.ForeColor = Color.Black
        lblMenuValPREZZO.ForeColor = Color.Black
        lblMenuValALTRO.ForeColor = Color.Black
        lblMenuValTOTALE.ForeColor = Color.Black

        lblScontrinoTitPREZZO.ForeColor = Color.Black
        lblScontrinoTitALTRO.ForeColor = Color.Black
        lblScontrinoTitTOTALE.ForeColor = Color.Black
        lblScontrinoValPREZZO.ForeColor = Color.Black
        lblScontrinoValALTRO.ForeColor = Color.Black
        lblScontrinoValTOTALE.ForeColor = Color.Black

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Gives feedback on press without raising Selected.
    ''' </summary>
    Private Sub CaptureItemMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        SetColorSelected()
        Me.Refresh()
    End Sub

    Private Sub usrProposizioneMenu_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Each of the menu and receipt panels takes a third of the width inside the padding. For
        ' example, (620 - 20) / 3 = 200. The result is converted back to an integer width.
        pnlMenu.Width = (Me.Width - Me.Padding.Horizontal) / 3
        oPnlScontrino.Width = Me.pnlMenu.Width

        ' The inner price columns take a third of the inner width when the "other" column shows,
        ' and a half when it does not. For example, 200 / 2 = 100.
        pnlMenuInsidePREZZO.Width = pnlmenuInside.Width / IIf(pnlMenuInsideALTRO.Visible, 3, 2)
        pnlMenuInsideALTRO.Width = pnlmenuInside.Width / IIf(pnlMenuInsideALTRO.Visible, 3, 2)

        pnlScontrinoInsidePREZZO.Width = pnlScontrinoInside.Width / IIf(pnlScontrinoInsideALTRO.Visible, 3, 2)
        pnlScontrinoInsideALTRO.Width = pnlScontrinoInside.Width / IIf(pnlScontrinoInsideALTRO.Visible, 3, 2)
    End Sub

    ''' <summary>
    ''' Returns the tallest height that the three title texts need when laid out in their labels'
    ''' current sizes. Because it depends on the current label widths, it should be called after
    ''' layout.
    ''' </summary>
    Public Function GetMaxVerticalSizeTitoli() As Single
        Dim MaxH As Single = 0
        Dim MyActualSize As Size
        Using g As Graphics = lblMENU.CreateGraphics
            ' SizeF.ToSize truncates, so fractional pixels are dropped from each measurement.
            MyActualSize = g.MeasureString(lblMENU.Text, lblMENU.Font, New SizeF(lblMENU.Width, lblMENU.Height)).ToSize
        End Using
        MaxH = MyActualSize.Height
        Using g As Graphics = lblSCONTRINO.CreateGraphics
            MyActualSize = g.MeasureString(lblSCONTRINO.Text, lblSCONTRINO.Font, New SizeF(lblSCONTRINO.Width, lblSCONTRINO.Height)).ToSize
        End Using
        If MyActualSize.Height > MaxH Then MaxH = MyActualSize.Height
        Using g As Graphics = lblPROPOSTI.CreateGraphics
            MyActualSize = g.MeasureString(lblPROPOSTI.Text, lblPROPOSTI.Font, New SizeF(lblPROPOSTI.Width, lblPROPOSTI.Height)).ToSize
        End Using
        If MyActualSize.Height > MaxH Then MaxH = MyActualSize.Height

        Return MaxH
    End Function

    ''' <summary>
    ''' The width and height maxima are tracked separately and can come from different labels. cText
    ''' must not be Nothing, because its Length is read. It is replaced only by a longer text, so
    ''' passing the same string across several panels gathers the longest text among them.
    ''' </summary>
    Public Function GetMaxSizeValori(ByRef cText As String) As Size
        Dim MyMax As New Size(0, 0)
        Dim MyActualSize As Size
        Dim oCol As New Collection
        oCol.Add(lblMenuValPREZZO)
        ' A hidden "other" label is skipped, so its text does not widen the result.
        If pnlMenuInsideALTRO.Visible Then oCol.Add(lblMenuValALTRO)
        oCol.Add(lblMenuValTOTALE)

        oCol.Add(lblScontrinoValPREZZO)
        If pnlScontrinoInsideALTRO.Visible Then oCol.Add(lblScontrinoValALTRO)
        oCol.Add(lblScontrinoValTOTALE)
        For Each oLblc As Label In oCol
            Using g As Graphics = oLblc.CreateGraphics
                MyActualSize = g.MeasureString(oLblc.Text, oLblc.Font, New SizeF(oLblc.Width, oLblc.Height)).ToSize
            End Using
            If MyActualSize.Width > MyMax.Width Then MyMax.Width = MyActualSize.Width
            If MyActualSize.Height > MyMax.Height Then MyMax.Height = MyActualSize.Height
            ' Length here is the character count, not the rendered width, so the longest string
            ' may not be the widest.
            If oLblc.Text.Length > cText.Length Then cText = oLblc.Text
        Next
        Return MyMax
    End Function

    ''' <summary>
    ''' Applies the font to the same labels that GetMaxSizeValori measures. Hidden "other" labels
    ''' keep their previous font.
    ''' </summary>
    Public Sub SetMaxSizeValori(ByVal oFont As Font)
        Dim oCol As New Collection
        oCol.Add(lblMenuValPREZZO)
        If pnlMenuInsideALTRO.Visible Then oCol.Add(lblMenuValALTRO)
        oCol.Add(lblMenuValTOTALE)

        oCol.Add(lblScontrinoValPREZZO)
        If pnlScontrinoInsideALTRO.Visible Then oCol.Add(lblScontrinoValALTRO)
        oCol.Add(lblScontrinoValTOTALE)

        For Each oLblc As Label In oCol
            oLblc.Font = oFont
        Next
    End Sub

End Class
End Namespace
