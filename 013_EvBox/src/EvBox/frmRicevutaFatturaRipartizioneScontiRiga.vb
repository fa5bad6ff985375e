' Spreads a document-level discount across document lines grouped by VAT rate. The constructor
' stores the rate dictionaries, and InitForm builds one row panel per line, summing the lines'
' existing discounts into the target total. Each row panel keeps its line object in Tag, which
' RefreshTotali, AssignRow and ChangeFlgSconto read back. Clicking any cell of a row toggles that
' line's discount, then the totals and the residual still to allocate are recomputed.
Namespace EvBox
Public Class frmRicevutaFatturaRipartizioneScontiRiga
    Public ListaIVA As New Dictionary(Of Int64, ClassiArticolo.ClassiArticoli.clsIVA)
    Public ListaIVA_Righe As New Dictionary(Of Int64, List(Of ClassiArticolo.ClassiArticoli.clsRigaDocumento))
    Public ListaIVA_Totali As New Dictionary(Of Int64, Decimal)
    Public ListaIVA_Ass As New Dictionary(Of Int64, Decimal)
    ''' <summary>
    ''' Target discount, summed once in InitForm as Importo minus ImportoScontato over every
    ''' displayed line.
    ''' </summary>
    Public nScontoTotale As Decimal = 0
    ''' <summary>
    ''' Amount of the target not yet allocated; RefreshTotali recomputes it and ChangeFlgSconto only
    ''' assigns new discounts while it is above zero.
    ''' </summary>
    Public nScontoResiduo As Decimal = 0

    Public Sub New(ByVal listaIVA As Dictionary(Of Int64, ClassiArticolo.ClassiArticoli.clsIVA), ByVal listaIVA_Righe As Dictionary(Of Int64, List(Of ClassiArticolo.ClassiArticoli.clsRigaDocumento)), ByVal listaIVA_Totali As Dictionary(Of Int64, Decimal), ByVal listaIVA_Ass As Dictionary(Of Int64, Decimal))


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ListaIVA = listaIVA
        Me.ListaIVA_Righe = listaIVA_Righe
        Me.ListaIVA_Totali = listaIVA_Totali
        Me.ListaIVA_Ass = listaIVA_Ass
        ' Must run after the fields are assigned, because InitForm reads ListaIVA and
        ' ListaIVA_Righe.
        InitForm()

    End Sub
    Private Sub InitForm()
        ' The outer loop over ListaIVA sets the row order by rate; lines whose key has no entry in
        ' ListaIVA are neither shown nor counted in the target.
        For Each Aliquota As KeyValuePair(Of Int64, ClassiArticolo.ClassiArticoli.clsIVA) In Me.ListaIVA
            For Each aliquota_righe As KeyValuePair(Of Int64, List(Of ClassiArticolo.ClassiArticoli.clsRigaDocumento)) In Me.ListaIVA_Righe
                If aliquota_righe.Key = Aliquota.Key Then
                    For Each riga As ClassiArticolo.ClassiArticoli.clsRigaDocumento In aliquota_righe.Value
                        nScontoTotale += (riga.Importo - riga.ImportoScontato)
                        AddRow(riga)
                    Next
                End If
            Next
        Next
        ' Runs after both loops so the target is complete; since target and totals come from the
        ' same lines, the residual starts at zero and a discount must be cleared before another
        ' can be assigned.
        RefreshTotali()

        lblSCONTO_DESIDERATO.Text += " " & Format(nScontoTotale, "#,##0.00")
    End Sub
    Private Sub AddRow(ByVal oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        Dim newControl As New Panel
        Dim NewDesigner As Label
        Dim nCountControls As Integer = pnlItems.Controls.Count

        ' The expression reduces to the right edge of the last header column plus the left offset
        ' of the QTA column, e.g. Right 600 and Left 10 give 610; the height matches the header.
        newControl.MinimumSize = New System.Drawing.Size(pnlHeaders.Width - (pnlHeaders.Width - (lblHeaderTOT_RIGA_SCONTATO.Right)) + lblHeaderQTA.Left, pnlHeaders.Height)
        newControl.MaximumSize = newControl.MaximumSize
        newControl.Size = newControl.MaximumSize
        ' Stacks the panel under the existing rows: with height 30, the third row (count 2) sits
        ' at y 61.
        newControl.Location = New Point(0, nCountControls * newControl.Height + 1)
        newControl.Tag = oRiga
        newControl.Font = Me.pnlHeaders.Font
        newControl.BackColor = Color.Transparent
        newControl.BorderStyle = BorderStyle.None
        '---- leggo gli objects dell'headers 
        'da utilizzare come base per la ridimensione 
        'delle rispettive colonne delle righe dell'items
        For Each objLabel As Label In pnlHeaders.Controls
            If objLabel.Tag IsNot Nothing Then
                NewDesigner = New Label()
                NewDesigner.Tag = objLabel.Tag
                NewDesigner.AutoSize = False
                NewDesigner.Size = objLabel.Size
                ' Centres the cell vertically within the row panel.
                NewDesigner.Location = New Point(objLabel.Left, CInt((newControl.Height - NewDesigner.Height) / 2))
                NewDesigner.Text = ""
                NewDesigner.Font = objLabel.Font
                NewDesigner.BorderStyle = BorderStyle.None
                NewDesigner.BackColor = Color.WhiteSmoke
                NewDesigner.ForeColor = Color.Black
                If objLabel.Tag.ToString = "ART" Then
                    NewDesigner.TextAlign = ContentAlignment.MiddleLeft
                    NewDesigner.AutoEllipsis = True
                    NewDesigner.Text = oRiga.Articolo.Descr
                Else
                    NewDesigner.TextAlign = ContentAlignment.MiddleRight
                    Select Case objLabel.Tag
                        Case "QTA"
                            NewDesigner.Text = oRiga.Qta.ToString("#,##0.00")
                        Case "PRZ"
                            NewDesigner.Text = oRiga.PrezzoLordo.ToString("#,##0.00")
                        Case "TOT"
                            NewDesigner.Text = oRiga.Importo.ToString("#,##0.00")
                        Case "SCO"
                            NewDesigner.Text = oRiga.ValSconto.ToString("#,##0.00")
                        Case "FLG"
                            NewDesigner.ImageList = ImageListItems
                            ' Image 0 marks a discounted line, image 1 an undiscounted one.
                            NewDesigner.ImageIndex = IIf(oRiga.ValSconto > 0, 0, 1)
                            NewDesigner.ImageAlign = ContentAlignment.MiddleCenter
                        Case "TOTSCO"
                            NewDesigner.Text = oRiga.ImportoScontato.ToString("#,##0.00")
                    End Select
                End If
                ' Every cell gets the handler, so a click anywhere on the row toggles its
                ' discount.
                AddHandler NewDesigner.MouseClick, AddressOf ChangeFlgScontoLabel
                newControl.Controls.Add(NewDesigner)


                NewDesigner.Visible = True
            End If
        Next
        pnlItems.Controls.Add(newControl)
        newControl.Visible = True
        newControl.BringToFront()
    End Sub
    ''' <summary>
    ''' Sets the given discount and updates the row's SCO, FLG and TOTSCO cells but not the totals,
    ''' so the caller must follow with RefreshTotali to keep the residual consistent.
    ''' </summary>
    Private Sub AssignRow(ByVal oPanel As Panel, ByVal nValSconto As Decimal)
        Dim oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento = CType(oPanel.Tag, ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        oRiga.ValSconto = nValSconto
        For Each ctr As Label In oPanel.Controls
            Select Case ctr.Tag
                Case "SCO"
                    ctr.Text = oRiga.ValSconto.ToString("#,##0.00")
                Case "FLG"
                    ctr.ImageIndex = IIf(oRiga.ValSconto > 0, 0, 1)
                Case "TOTSCO"
                    ctr.Text = oRiga.ImportoScontato.ToString("#,##0.00")
            End Select
        Next
    End Sub
    Private Sub RefreshTotali()
        Dim nTotaleDoc As Decimal = 0
        Dim nTotaleScontato As Decimal = 0
        For Each ctr As Panel In pnlItems.Controls
            Dim rigaDoc As ClassiArticolo.ClassiArticoli.clsRigaDocumento = CType(ctr.Tag, ClassiArticolo.ClassiArticoli.clsRigaDocumento)
            nTotaleDoc += rigaDoc.Importo
            nTotaleScontato += rigaDoc.ImportoScontato
        Next
        lblTOT_DOCUMENTO.Text = nTotaleDoc.ToString("#,##0.00")
        lblTOT_SCONTATO.Text = nTotaleScontato.ToString("#,##0.00")
        lblTOT_SCONTO.Text = (nTotaleDoc - nTotaleScontato).ToString("#,##0.00")
        ' Residual is target minus discount currently applied: target 30 with 10 applied leaves
        ' 20.
        nScontoResiduo = nScontoTotale - (nTotaleDoc - nTotaleScontato)
        lblSCONTO_RESIDUO.Text = nScontoResiduo.ToString("#,##0.00")
    End Sub
    Private Sub ChangeFlgScontoLabel(sender As Object, e As MouseEventArgs)
        ' The clicked label's parent is the row panel, whose Tag holds the line.
        Dim oPanel As Panel = CType(CType(sender, Label).Parent, Panel)
        ChangeFlgSconto(oPanel)
    End Sub
    Private Sub ChangeFlgSconto(ByVal oPanel As Panel)
        Dim oRiga As ClassiArticolo.ClassiArticoli.clsRigaDocumento = CType(oPanel.Tag, ClassiArticolo.ClassiArticoli.clsRigaDocumento)
        Dim flgSconto As Boolean = False
        ' A discounted line is cleared, freeing its amount; otherwise it takes as much residual as
        ' its Importo allows, e.g. residual 20 gives 15 for Importo 15 and 20 for Importo 25. With
        ' no residual nothing changes and no refresh occurs.
        If oRiga.ValSconto > 0 Then
            oRiga.ValSconto = 0
            flgSconto = True
        ElseIf nScontoResiduo > 0 Then
            oRiga.ValSconto = Math.Min(nScontoResiduo, oRiga.Importo)
            flgSconto = True
        End If
        If flgSconto Then
            For Each ctr As Label In oPanel.Controls
                Select Case ctr.Tag
                    Case "SCO"
                        ctr.Text = oRiga.ValSconto.ToString("#,##0.00")
                    Case "FLG"
                        ctr.ImageIndex = IIf(oRiga.ValSconto > 0, 0, 1)
                    Case "TOTSCO"
                        ctr.Text = oRiga.ImportoScontato.ToString("#,##0.00")
                End Select
            Next
            ' Recomputes nScontoResiduo, which the next click depends on.
            RefreshTotali()
        End If
    End Sub

End Class
End Namespace
