' Builds a payment summary dialog from a sorted list of emission detail items, showing one row per
' item across three parallel panels for quantity, description and amount. The constructor passes
' the list to InitMaschera, which makes three passes so that tickets come first, then
' subscriptions, then a "Scontrino" divider row and the receipt items. Each row is added through
' InitRiga. Once all rows exist, the form height is fitted to the description panel's content and
' the summed total is shown.
Namespace EvBox
Public Class frmTotaleDaPagareGarmeRio

    Public Sub New(ByVal Dettagli As SortedList)
        MyBase.New()
        InitializeComponent()
        InitMaschera(Dettagli)
    End Sub


    Private Sub InitMaschera(ByVal Dettagli As SortedList)
        ' Only BIGLIETTO, ABBONAMENTO and SCONTRINO rows are shown and summed; any other TipoRiga
        ' is skipped. Valore is added once per item, not multiplied by Qta, so it is treated as
        ' the row amount.
        Dim TotaleDaPagare As Decimal = 0

        Dim Articolo As clsItemDettaglioEmissioneCinema = Nothing
        Dim DettaglioEmissione As DictionaryEntry

        'tengo traccia della px maggiore
        Dim MaxBottom As Single = 0.0

        'prima tutti gli articoli spettacolo
        For Each DettaglioEmissione In Dettagli
            ' Each Value is taken as a clsItemDettaglioEmissioneCinema, so the list must hold only
            ' that type or this conversion fails.
            Articolo = DettaglioEmissione.Value
            If Articolo.TipoRiga = "BIGLIETTO" Then
                InitRiga(Articolo.Descrizione, Articolo.Qta, Articolo.Valore)
                TotaleDaPagare += Articolo.Valore
            End If
        Next


        'e poi gli abbonamenti
        For Each DettaglioEmissione In Dettagli
            Articolo = DettaglioEmissione.Value
            If Articolo.TipoRiga = "ABBONAMENTO" Then
                InitRiga(Articolo.Descrizione, Articolo.Qta, Articolo.Valore)
                TotaleDaPagare += Articolo.Valore
            End If
        Next

        'poi separazione per gli scontrini
        InitRiga("", 0, 0, True)

        'e subito dopo gli scontrini
        For Each DettaglioEmissione In Dettagli
            Articolo = DettaglioEmissione.Value
            If Articolo.TipoRiga = "SCONTRINO" Then
                InitRiga(Articolo.Descrizione, Articolo.Qta, Articolo.Valore)
                TotaleDaPagare += Articolo.Valore
            End If
        Next

        'controllo quanto lungo è venuto lo scontrino
        'quanto spazio devo dare per questa maschera?
        For Each lblDett As Label In pnlDesc.Controls()
            If lblDett.Bottom > MaxBottom Then
                MaxBottom = lblDett.Bottom
            End If
        Next

        ' Example: four 18 px rows end at 72 in a 100 px panel, giving 72 - 100 + 10 = -18, so the
        ' form shrinks by 18 px; longer lists make it grow.
        Me.Height = Me.Height + (MaxBottom - pnlDesc.Height + 10)

        ' The total uses thousands grouping and two decimals in the current culture, while row
        ' values use plain ToString.
        lblTotaleDaPagare.Text = TotaleDaPagare.ToString("#,##0.00") & " €"


    End Sub

    ''' <summary>
    ''' Adds one row as three 18 px labels docked Top, one per panel. BringToFront after Add makes
    ''' each new label dock last, so rows stack downward in call order.
    ''' </summary>
    Private Sub InitRiga(ByVal Descrizione As String, ByVal Qta As Decimal, ByVal Valore As Decimal, Optional ByVal Division As Boolean = False)
        Dim lbl As Label

        ' With Division set, the arguments are ignored and a filled separator row labelled
        ' "Scontrino" is added instead.
        If Not Division Then

            lbl = New Label
            lbl.Text = Qta.ToString
            lbl.AutoSize = False
            lbl.AutoEllipsis = True
            lbl.Height = 18
            lbl.Dock = DockStyle.Top
            lbl.ForeColor = Color.WhiteSmoke
            lbl.TextAlign = ContentAlignment.MiddleRight
            pnlQta.Controls.Add(lbl)
            lbl.Visible = True
            lbl.BringToFront()


            lbl = New Label
            lbl.Text = Descrizione
            lbl.Font = Me.Font
            lbl.AutoSize = False
            lbl.AutoEllipsis = True
            lbl.Height = 18
            lbl.Dock = DockStyle.Top
            lbl.ForeColor = Color.WhiteSmoke
            lbl.TextAlign = ContentAlignment.MiddleLeft
            pnlDesc.Controls.Add(lbl)
            lbl.Visible = True
            lbl.BringToFront()

            lbl = New Label
            lbl.Text = Valore.ToString & " €"
            lbl.Font = Me.Font
            lbl.AutoSize = False
            lbl.AutoEllipsis = True
            lbl.Height = 18
            lbl.Dock = DockStyle.Top
            lbl.ForeColor = Color.WhiteSmoke
            lbl.TextAlign = ContentAlignment.MiddleRight
            pnlVal.Controls.Add(lbl)
            lbl.Visible = True
            lbl.BringToFront()

        Else

            lbl = New Label
            lbl.Text = ""
            lbl.AutoSize = False
            lbl.AutoEllipsis = True
            lbl.Height = 18
            lbl.Dock = DockStyle.Top
            lbl.BackColor = Color.WhiteSmoke
            pnlQta.Controls.Add(lbl)
            lbl.Visible = True
            lbl.BringToFront()

            lbl = New Label
            lbl.Text = "Scontrino"
            lbl.TextAlign = ContentAlignment.MiddleCenter
            lbl.AutoSize = False
            lbl.AutoEllipsis = True
            lbl.Height = 18
            lbl.Dock = DockStyle.Top
            lbl.BackColor = Color.WhiteSmoke
            pnlDesc.Controls.Add(lbl)
            lbl.Visible = True
            lbl.BringToFront()

            lbl = New Label
            lbl.Text = ""
            lbl.AutoSize = False
            lbl.AutoEllipsis = True
            lbl.Height = 18
            lbl.Dock = DockStyle.Top
            lbl.BackColor = Color.WhiteSmoke
            pnlVal.Controls.Add(lbl)
            lbl.Visible = True
            lbl.BringToFront()

        End If

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmTotaleDaPagareGarmeRio_Shown(ByVal sender As Object, _
                                                       ByVal e As System.EventArgs) Handles Me.Shown
        ' Lets pending window messages, such as painting the new rows, run once the form is first
        ' shown.
        Application.DoEvents()
    End Sub


End Class
End Namespace
