' Splits a bill total evenly across a number of covers and shows the per-person share, plus a
' separate amount for the last person when rounding leaves a remainder. The constructor computes
' the figures, sizes the layout and may reveal a document-issuing button; the caller then reads
' DialogResult, which is OK for that button and Abort for exit.
Imports ClassiInterfaccia

Namespace EvBox
Public Class frmRicevutaFatturaContoPerPersona
    Inherits frmBase
    Dim oConnection As Priradex.Data.IConnection = Nothing
    Public Sub New(ByVal oClientPc As ClassiInterfaccia.ClientPC, nCoperti As Long, nTotaleDaSaldare As Decimal)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' nCoperti must be nonzero, since a Decimal division by zero throws. Math.Round on Decimal
        ' rounds halves to even by default.
        Dim nTotaleDaSaldarePerPersona = Math.Round(nTotaleDaSaldare / nCoperti, 2)
        ' For example, 100,00 over 3 gives 33,33 and a remainder of 0,01, so the last person pays
        ' 33,34.
        Dim nRimanenza = nTotaleDaSaldare - (nTotaleDaSaldarePerPersona * nCoperti)
        lblNumCoperti.Text = nCoperti.ToString.Trim
        lblValTotale.Text = nTotaleDaSaldare.ToString("#,##0.00") & " €"
        lblValPerPersona.Text = nTotaleDaSaldarePerPersona.ToString("#,##0.00") & " €"
        ' Any nonzero remainder shows the extra rows. When rounding goes up, e.g. 100,00 over
        ' 6 gives 16,67 and -0,02, the last person pays 16,65.
        If nRimanenza <> 0 Then
            pnlInfo.Height = 216
            Me.Height = 344
            ' Chooses the plural or singular label for the people who pay the rounded share.
            If nCoperti - 1 > 1 Then
                lblRimanenzaPrime.Text = (nCoperti - 1).ToString.Trim & " Persone pagano"
            Else
                lblRimanenzaPrime.Text = (nCoperti - 1).ToString.Trim & " Persona paga"
            End If
            lblValRimanenzaPrime.Text = nTotaleDaSaldarePerPersona.ToString("#,##0.00") & " €"
            lblValRimanenzaUltima.Text = (nTotaleDaSaldarePerPersona + nRimanenza).ToString("#,##0.00") & " €"
        Else
            pnlInfo.Height = 130
            Me.Height = 258
        End If
        btnEmissioneDocumenti.Visible = False
        Try
            Dim sIDArticoloPagamentoPerPersona = oClientPc.ProprietaGenerali.GetProprieta("ARTICOLO_PAGAMENTO_PER_PERSONA", "0")
            ' IIf evaluates both branches, so a non-numeric value makes Long.Parse throw, and the
            ' empty Catch leaves the button hidden.
            Dim nIDArticoloPagamentoPerPersona = CType(IIf(IsNumeric(sIDArticoloPagamentoPerPersona), Long.Parse(sIDArticoloPagamentoPerPersona), 0), Long)
            If nIDArticoloPagamentoPerPersona > 0 Then
                Dim oArt As New ClassiArticolo.ClassiArticoli.clsArticolo(nIDArticoloPagamentoPerPersona, oConnection)
                ' The #ARTICOLO# and #N# placeholders come from the button's designer text.
                btnEmissioneDocumenti.Text = btnEmissioneDocumenti.Text.Replace("#ARTICOLO#", oArt.Descr)
                btnEmissioneDocumenti.Text = btnEmissioneDocumenti.Text.Replace("#N#", nCoperti.ToString)
                btnEmissioneDocumenti.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub btnEXIT_Click(sender As Object, e As EventArgs) Handles btnEXIT.Click
        ' Abort tells the caller no documents are to be issued.
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnEmissioneDocumenti_Click(sender As Object, e As EventArgs) Handles btnEmissioneDocumenti.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
