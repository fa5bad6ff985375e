' Lets the user check and change the gross price of each document row grouped inside a merged
' order row, and returns the changed prices keyed by row. InitForm builds one panel per row,
' holding a description label and a price label whose Tag carries the current price. Clicking a
' row highlights it and loads its price into the calculator, and each calculator display update
' writes the value back into that row's price label. The fields oPanelSelected, lPrezzoModificato
' and nUltimoPrezzo link these handlers, so after an edit the next row click offers to copy the
' last price to every row. On OK, each row whose label price differs from its PrezzoLordo goes
' into ListaPrezziModificati.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiInterfaccia
Namespace EvBox
Public Class frmRicevutaFatturaCambioPrezzo

#Region "Procedure Friend di gestione della maschera"
    ''' <summary>
    ''' Supplies the grouped rows through RigaAccorpata, so it must be set before InitForm runs.
    ''' </summary>
    Private oUsrRiga As usrRigaOrdineDaFatturare = Nothing
    ''' <summary>
    ''' Filled only in btnOK_Click, with KeyRiga as key and the new price as value; SortedList.Add
    ''' throws if two rows share a KeyRiga.
    ''' </summary>
    Private oListaPrezziModificati As New SortedList


    Public Sub New(ByVal oConnection As Priradex.Data.IConnection, ByVal oUsrRiga As usrRigaOrdineDaFatturare)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.oUsrRiga = oUsrRiga
        lPrezzoModificato = False
        Call InitForm()
    End Sub
    ''' <summary>
    ''' A missing RigaAccorpata or an empty row list leaves the panel empty, and rows lacking Riga,
    ''' Articolo or Listino are skipped; any exception is swallowed, keeping the rows added so far.
    ''' </summary>
    Private Sub InitForm()
        ' Layout stays suspended while panels are added and is resumed after the Try block, so it
        ' resumes even when an exception was swallowed.
        panelRigheMain.SuspendLayout()
        panelRighe.SuspendLayout()
        Try
            If oUsrRiga.RigaAccorpata Is Nothing Then
            Else
                If oUsrRiga.RigaAccorpata.RigheDocumento Is Nothing OrElse oUsrRiga.RigaAccorpata.RigheDocumento.Count <= 0 Then
                Else
                    '
                    '   Riempio il pannello con le righe della fattura cointenute 
                    ' nella riga raggruppata.
                    '
                    Dim oRiga As clsRigaPrincipaleDaFatturare
                    For Each oRiga In oUsrRiga.RigaAccorpata.RigheDocumento
                        If oRiga.Riga Is Nothing Then
                        ElseIf oRiga.Riga.Articolo Is Nothing OrElse oRiga.Riga.Listino Is Nothing Then
                        Else
                            Dim pnlRiga As New Panel
                            Dim lblDescAnag As New Label
                            Dim lblPrezzo As New Label
                            pnlRiga.BackColor = Color.WhiteSmoke
                            ' The panel Tag holds the document row, which the click and OK
                            ' handlers cast back to clsRigaDocumento; a non-Nothing Tag marks a
                            ' row panel.
                            pnlRiga.Tag = oRiga.Riga
                            lblDescAnag.AutoSize = False
                            lblDescAnag.BorderStyle = BorderStyle.FixedSingle
                            lblDescAnag.BackColor = Color.Transparent
                            lblDescAnag.ForeColor = Color.Black
                            lblDescAnag.TextAlign = ContentAlignment.MiddleLeft
                            lblDescAnag.Text = oRiga.Riga.Articolo.Descr
                            lblDescAnag.Dock = DockStyle.Fill
                            ' The description label's Tag stays Nothing, so a non-Nothing Tag is
                            ' what GetLabelPrezzo uses to tell the price label apart.
                            lblPrezzo.Tag = Nothing
                            lblPrezzo.AutoSize = False
                            lblPrezzo.BorderStyle = BorderStyle.FixedSingle
                            lblPrezzo.BackColor = Color.Transparent
                            lblPrezzo.ForeColor = Color.Black
                            lblPrezzo.TextAlign = ContentAlignment.MiddleRight
                            lblPrezzo.Text = oRiga.Riga.Listino.Lordo.ToString("#,##0.00")
                            Using oGraphics As Graphics = lblPrezzo.CreateGraphics
                                ' Width is sized to the widest expected text plus 2 pixels, not to
                                ' the actual price, so every row's price column lines up.
                                lblPrezzo.Width = CInt(oGraphics.MeasureString("000.000.000,00", lblPrezzo.Font).Width + 2)
                            End Using
                            lblPrezzo.Dock = DockStyle.Right
                            ' The Decimal kept here, not the formatted text, is what btnOK_Click
                            ' reads back with CDec.
                            lblPrezzo.Tag = oRiga.Riga.Listino.Lordo
                            AddHandler lblDescAnag.MouseClick, AddressOf CaptureMouseClickRiga
                            AddHandler lblPrezzo.MouseClick, AddressOf CaptureMouseClickRiga
                            pnlRiga.Controls.Add(lblDescAnag)
                            lblDescAnag.Visible = True
                            pnlRiga.Controls.Add(lblPrezzo)
                            lblPrezzo.Visible = True
                            pnlRiga.Width = panelRigheMain.Width - 6
                            pnlRiga.Height = 50
                            panelRighe.Controls.Add(pnlRiga)
                            pnlRiga.Visible = True
                        End If
                    Next oRiga
                End If
            End If
        Catch ex As Exception
        End Try
        panelRighe.ResumeLayout()
        panelRigheMain.ResumeLayout()
        ' Added once, after all rows exist, so every calculator display update reaches
        ' CaptureRowUpdatedToDisplay.
        AddHandler UsrCalculator.RowUpdatedToDisplay, AddressOf CaptureRowUpdatedToDisplay
    End Sub
    Private oPanelSelected As Panel = Nothing
    Private lFirstTimePrezzoChange As Boolean = False
    ''' <summary>
    ''' Updates arriving before any row is clicked are ignored because no panel is selected.
    ''' </summary>
    Private Sub CaptureRowUpdatedToDisplay(ByVal oItem As clsSingleKeyPressed)
        If oPanelSelected Is Nothing Then
            Exit Sub
        End If
        Dim oLbl As Label = Me.GetLabelPrezzoSelected
        If oLbl Is Nothing Then
            Exit Sub
        End If
        Try
            Dim nPrezzo As Decimal = UsrCalculator.CalcValue
            ' Remembered for the copy-to-all prompt raised on the next row click.
            lPrezzoModificato = True
            nUltimoPrezzo = nPrezzo
            '
            oLbl.Tag = nPrezzo
            oLbl.Text = nPrezzo.ToString("#,##0.00")
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Casts every child control to Label, which holds because row panels contain only the two
    ''' labels built in InitForm.
    ''' </summary>
    Private Function GetLabelPrezzoSelected() As Label
        Dim oLbl As Label
        Dim oRetVal As Label = Nothing
        For Each oLbl In oPanelSelected.Controls
            If oLbl.Tag Is Nothing Then
            Else
                oRetVal = oLbl
                Exit For
            End If
        Next
        Return oRetVal
    End Function
    Private Function GetLabelPrezzo(ByVal oPanel As Panel) As Label
        Dim oLbl As Label
        Dim oRetVal As Label = Nothing
        For Each oLbl In oPanel.Controls
            If oLbl.Tag Is Nothing Then
            Else
                oRetVal = oLbl
                Exit For
            End If
        Next
        Return oRetVal
    End Function
    Private Sub CaptureMouseClickRiga(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            ' Cleared first so that, if anything below throws, calculator updates are ignored
            ' instead of going to the previous row.
            oPanelSelected = Nothing
            Dim oPanel As Panel = CType(DirectCast(sender, Label).Parent, Panel)
            Dim oRiga As clsRigaDocumento = CType(oPanel.Tag, clsRigaDocumento)
            ' The calculator is loaded with the row's stored PrezzoLordo, not with a price already
            ' edited in its label.
            UsrCalculator.ResetValue()
            UsrCalculator.SetValue(oRiga.PrezzoLordo)
            UsrCalculator.SelectAllValueOnDisplay()
            lFirstTimePrezzoChange = True
            Dim oPan As Panel
            ' Exactly one panel ends up Gold and selected; every other panel goes back to
            ' WhiteSmoke.
            For Each oPan In panelRighe.Controls
                If oPan.Equals(oPanel) Then
                    oPan.BackColor = Color.Gold
                    oPanelSelected = oPan
                Else
                    oPan.BackColor = Color.WhiteSmoke
                End If
            Next
            ' The flag is cleared before asking, so answering No drops the offer until a new edit.
            ' Example: set 12.00 on row A, then click row B; Yes writes 12.00 into every row's
            ' label, A and B included.
            If lPrezzoModificato Then
                lPrezzoModificato = False
                If BoxMsgBox.Message("Modificare anche tutti gli altri prezzi ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                    For Each oPanel In panelRighe.Controls
                        If oPanel.Tag Is Nothing Then
                        Else
                            Dim oLblPrezzo As Label = Me.GetLabelPrezzo(oPanel)
                            If oLblPrezzo Is Nothing Then
                            ElseIf oLblPrezzo.Tag Is Nothing Then
                            Else
                                oLblPrezzo.Tag = nUltimoPrezzo
                                oLblPrezzo.Text = nUltimoPrezzo.ToString("#,##0.00")
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private lPrezzoModificato As Boolean = False
    Private nUltimoPrezzo As Decimal = 0
#End Region

#Region "Proprieta Pubbliche della maschera"
    Public ReadOnly Property ListaPrezziModificati() As SortedList
        Get
            Return Me.oListaPrezziModificati
        End Get
    End Property

#End Region

#Region "Procedure Private di gestione della maschera"
    ''' <summary>
    ''' Cleared so that a repeated OK rebuilds the list from the current labels.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        oListaPrezziModificati.Clear()
        '
        '   Verifico quanto modifico per l'uscita dalla maschera.
        '
        Dim oPanel As Panel
        For Each oPanel In panelRighe.Controls
            If oPanel.Tag Is Nothing Then
            Else
                Dim oRiga As clsRigaDocumento = CType(oPanel.Tag, clsRigaDocumento)
                Dim oLblPrezzo As Label = Me.GetLabelPrezzo(oPanel)
                If oLblPrezzo Is Nothing Then
                ElseIf oLblPrezzo.Tag Is Nothing Then
                Else
                    Dim nNewPrezzo As Decimal = CDec(oLblPrezzo.Tag)
                    ' Example: PrezzoLordo 10.00 and label Tag 12.50 adds KeyRiga with 12.50;
                    ' equal prices are left out.
                    If nNewPrezzo = oRiga.PrezzoLordo Then
                    Else
                        '   Cambiato il prezzo.
                        oListaPrezziModificati.Add(oRiga.KeyRiga, nNewPrezzo)
                    End If
                End If
            End If
        Next
        '
        '   Procedo con l'uscita dalla maschera.
        '
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    ''' <summary>
    ''' Closes without rebuilding the list, so it keeps whatever the last OK produced, or stays
    ''' empty.
    ''' </summary>
    Private Sub btnABORT_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnABORT.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

#End Region


End Class
End Namespace
