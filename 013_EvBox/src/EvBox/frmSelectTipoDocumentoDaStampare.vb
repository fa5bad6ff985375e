' A modal dialog for choosing the type of document to print, and optionally one IVA rate to apply
' to the whole document. The constructor enables buttons from the caller's flags and sizes the
' form to make room for the optional tax-free and split-payment buttons. It also queries the
' passed connection to decide whether the IVA-change and split-payment buttons are available. Each
' document button sets TipoDocumento and its flags, then closes with OK; Exit closes with Abort.
' The caller reads the public fields after the dialog closes.
Namespace EvBox
Public Class frmSelectTipoDocumentoDaStampare
    ''' <summary>
    ''' Set by the document buttons. Exit does not change it, so it is only meaningful when
    ''' DialogResult is OK.
    ''' </summary>
    Public TipoDocumento As ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento
    Public TaxFreeSelected As Boolean = False
    Public SplitPaymentSelected As Boolean = False
    Dim oConnection As Priradex.Data.IConnection = Nothing
    Dim oClientPc As ClassiInterfaccia.ClientPC = Nothing
    ''' <summary>
    ''' Nothing means no rate override. Only btnCambioIVA_Click sets it, from the IDIVA chosen in
    ''' the menu.
    ''' </summary>
    Public AliquotaIvaDaApplicare As ClassiArticolo.ClassiArticoli.clsIVA = Nothing

    Sub New(ByVal lScontrino As Boolean, ByVal lRicevuta As Boolean, ByVal lFattura As Boolean, _
            ByVal lTaxFree As Boolean, ByVal cDescTaxFree As String, ByVal oImageTaxFree As System.Drawing.Image _
            , ByVal Connection As Priradex.Data.IConnection, ByVal ClientPc As ClassiInterfaccia.ClientPC)
        InitializeComponent()
        Me.btnSCONTRINO.Enabled = lScontrino
        Me.btnRICEVUTA.Enabled = lRicevuta
        Me.btnFATTURA.Enabled = lFattura


        Me.TaxFreeSelected = False
        Me.SplitPaymentSelected = False

        ' Base layout, in which btnSCONTRINO spans the row of buttons. The optional buttons below
        ' each add their width plus a gap to both the form and btnSCONTRINO.
        Me.btnSCONTRINO.Width = 406
        Me.Width = 577


        ' The tax-free button is hidden and shrunk to 1x1 at the origin, so it takes no room
        ' unless lTaxFree asks for it.
        Me.btnFATTURA_TAXFREE.Enabled = False
        Me.btnFATTURA_TAXFREE.Visible = False
        Me.btnFATTURA_TAXFREE.Location = New Point(0, 0)
        Me.btnFATTURA_TAXFREE.Size = New Size(1, 1)

        If lTaxFree = True Then
            Me.btnFATTURA_TAXFREE.Size = New Size(200, 160)
            Me.btnFATTURA_TAXFREE.Location = New Point(567, 172)
            ' Adds 205 to the form: the 200-pixel button plus a 5-pixel gap. btnSCONTRINO grows
            ' from 406 to 612.
            Me.Width = 577 + 205
            Me.btnSCONTRINO.Width = 612
            Me.btnFATTURA_TAXFREE.Enabled = True
            Me.btnFATTURA_TAXFREE.Visible = True

            ' A blank description keeps the designer text. When lTaxFree is True, cDescTaxFree
            ' must not be Nothing, or Trim throws.
            If cDescTaxFree.Trim <> "" Then Me.btnFATTURA_TAXFREE.Text = cDescTaxFree
            If oImageTaxFree Is Nothing = False Then Me.btnFATTURA_TAXFREE.Image = oImageTaxFree
        End If

        Me.oClientPc = ClientPc
        Me.oConnection = Connection

        ' Disabled first, so a failed query, swallowed by the empty Catch, leaves it off. It is
        ' enabled only when the CAMBIO_IVA property matches at least one IVA row.
        Me.btnCambioIVA.Enabled = False
        Try
            Dim rs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery("SELECT IVA.IDIVA, IVA.DESCR FROM IVA, (SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CAMBIO_IVA') CAMBIO_IVA WHERE TO_CHAR(IVA.IDIVA) = CAMBIO_IVA.VALORE ORDER BY IVA.DESCR")
            Me.btnCambioIVA.Enabled = rs.EOF = False
            rs.Close()
        Catch ex As Exception

        End Try

        Try
            ' Split payment is offered only when a SPLIT_PAYMENT row with value ABILITATO exists.
            Dim rs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery("SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'SPLIT_PAYMENT' AND VALORE = 'ABILITATO'")

            Me.btnFATTURA_SPLIT_PAYMENT.Enabled = rs.EOF = False
            rs.Close()
            If Me.btnFATTURA_SPLIT_PAYMENT.Enabled = True Then
                Me.btnFATTURA_SPLIT_PAYMENT.Size = New Size(200, 160)
                If lTaxFree = True Then
                    ' Placed 7 pixels right of the tax-free button. For example, 567 + 200 gives
                    ' Right 767, so X is 774.
                    Me.btnFATTURA_SPLIT_PAYMENT.Location = New Point(Me.btnFATTURA_TAXFREE.Right + 7, 172)
                Else

                    Me.btnFATTURA_SPLIT_PAYMENT.Location = New Point(567, 172)
                End If
                ' Adds 207 to the form width: 577 becomes 784 without tax-free, and 782 becomes
                ' 989 with it.
                Me.Width = Me.Width + Me.btnFATTURA_SPLIT_PAYMENT.Width + 7
                Me.btnSCONTRINO.Width = Me.btnSCONTRINO.Width + Me.btnFATTURA_SPLIT_PAYMENT.Width + 7
                Me.btnFATTURA_SPLIT_PAYMENT.Visible = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnSCONTRINO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSCONTRINO.Click
        Me.TaxFreeSelected = False
        Me.TipoDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Scontrino
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnRICEVUTA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRICEVUTA.Click
        Me.TaxFreeSelected = False
        Me.TipoDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Ricevuta
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnFATTURA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFATTURA.Click
        Me.TaxFreeSelected = False
        Me.TipoDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Fattura
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnFATTURA_TAXFREE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFATTURA_TAXFREE.Click
        ' Tax-free is still a Fattura, told apart only by this flag.
        Me.TaxFreeSelected = True
        Me.TipoDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Fattura
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub
    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.TaxFreeSelected = False
        Me.SplitPaymentSelected = False
        ' Abort rather than Cancel marks that nothing was chosen, and both flags are cleared.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnCambioIVA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCambioIVA.Click
        Try
            Dim lista As New Collection
            Dim rs As Priradex.Data.IRecordSet = Me.oConnection.ExecuteQuery("SELECT IVA.IDIVA, IVA.DESCR FROM IVA, (SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'CAMBIO_IVA') CAMBIO_IVA WHERE TO_CHAR(IVA.IDIVA) = CAMBIO_IVA.VALORE ORDER BY IVA.DESCR")
            ' With no matching rows, no menu is shown and the current override stays as it is.
            If rs.EOF = False Then
                ' The "0" key is the menu entry for removing any override.
                lista.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu("Nessun Cambio IVA", "0"))
                While rs.EOF = False
                    lista.Add(New ClassiInterfaccia.frmBoxMenu.BoxMsgBoxOptionMenu(rs.Fields("descr").Value.ToString, rs.Fields("idiva").Value.ToString))
                    rs.MoveNext()
                End While
                Dim Rispo As String = New ClassiInterfaccia.frmBoxMenu().MsgBoxMenu(False, "Selezionare aliquota per l'intero documento:", "", lista, True, Nothing, Nothing)
                If Rispo = "0" Then
                    Me.AliquotaIvaDaApplicare = Nothing
                    btnCambioIVA.Text = "Cambio IVA"
                Else
                    ' The rate is loaded by the numeric IDIVA. The button then shows it, e.g. Perc
                    ' 22 and Descr X give "22%  X".
                    Me.AliquotaIvaDaApplicare = New ClassiArticolo.ClassiArticoli.clsIVA(CLng(Rispo), Me.oConnection, False)
                    btnCambioIVA.Text = Me.AliquotaIvaDaApplicare.Perc.ToString() + "%  " + Me.AliquotaIvaDaApplicare.Descr
                End If
            End If
            ' Reached only when nothing above threw. After an exception the recordset is left
            ' open.
            rs.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnFATTURA_SPLIT_PAYMENT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFATTURA_SPLIT_PAYMENT.Click
        ' Split payment is a Fattura marked by this flag. TaxFreeSelected is left as it was.
        Me.SplitPaymentSelected = True
        Me.TipoDocumento = ClassiArticolo.ClassiArticoli.clsDocumento.DefTipiDocumento.Fattura
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
