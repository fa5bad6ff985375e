' Shows a dialog with the outstanding balance of a customer or a table location plus the current
' document's amount, and lets the user pick what to do next. The constructor sets the connection
' and document, then loads either the customer or the location, then computes the balances with
' InitSaldoTavoloCliente. Only the customer path queries the database. The location path shows a
' zero balance. The caller reads the user's choice from DialogResult and TipoOperazione once the
' form closes.
Imports ClassiArticolo.ClassiArticoli
Imports ClassiGestionePosti
Imports Priradex.Data

Namespace EvBox
Public Class frmSaldoTavoloCliente
    Inherits ClassiInterfaccia.frmBase

#Region "Dichiarazione Variabili"

    ''' <summary>
    ''' Shared by the constructor, which loads the customer or location through it, and by the
    ''' balance query.
    ''' </summary>
    Private oConnection As IConnection = Nothing
    Private nIdUbicazione As Long = 0
    '
    Private oDocumento As clsDocumento = Nothing
    Private oCliente As clsAnagrafica = Nothing
    Private oUbicazioneInVendita As clsUbicazioneInVendita = Nothing
    '
    Private cTipoOperazione As String = ""

#End Region

#Region "Costruttori"

    ''' <summary>
    ''' InitializeComponent must run before the property setters, because each setter writes to
    ''' labels and images on the form.
    ''' </summary>
    Public Sub New(ByVal Connection As IConnection, ByVal Documento As clsDocumento, ByVal IdAnagrafica As Long, ByVal IdRigaUbicazioneInVendita As Long)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Connection = Connection
        Me.Documento = Documento

        ' When both ids are positive, the customer wins and the location is never loaded. When
        ' neither is positive, only the document amount is shown.
        If IdAnagrafica > 0 Then
            Cliente = New clsAnagrafica(IdAnagrafica, Me.Connection)
        ElseIf IdRigaUbicazioneInVendita > 0 Then
            UbicazioneInVendita = New clsUbicazioneInVendita(IdRigaUbicazioneInVendita, Me.Connection)
        End If
        ' This must come after Cliente is assigned, since the query is built only when Cliente is
        ' not Nothing.
        InitSaldoTavoloCliente()

    End Sub

#End Region

#Region "Proprietà"

    Public Property Connection() As IConnection
        Get
            Return oConnection
        End Get
        Set(ByVal oValue As IConnection)
            oConnection = oValue
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing stores it but leaves the label and picture as they were. Image index 0
    ''' marks a customer.
    ''' </summary>
    Public Property Cliente() As clsAnagrafica
        Get
            Return oCliente
        End Get
        Set(ByVal oValue As clsAnagrafica)
            oCliente = oValue
            If Not oCliente Is Nothing Then
                lblDescrizione.Text = oCliente.Descr
                pctTavoloCliente.Image = ImageListTavoloCliente.Images(0)
            End If
        End Set
    End Property

    Public Property UbicazioneInVendita() As clsUbicazioneInVendita
        Get
            Return oUbicazioneInVendita
        End Get
        Set(ByVal oValue As clsUbicazioneInVendita)
            oUbicazioneInVendita = oValue
            If Not oUbicazioneInVendita Is Nothing Then
                ' Image index 1 marks a location, in contrast to index 0 used for a customer.
                lblDescrizione.Text = oUbicazioneInVendita.Ubicazione.Nome
                pctTavoloCliente.Image = ImageListTavoloCliente.Images(1)
            End If
        End Set
    End Property

    Public Property Documento() As clsDocumento
        Get
            Return oDocumento
        End Get
        Set(ByVal oValue As clsDocumento)
            oDocumento = oValue
            If Not oDocumento Is Nothing Then
                ' Shows the amount with thousands separators, two decimals and a trailing euro
                ' sign, so 1234.5 becomes "1,234.50 €".
                lblValConto.Text = Format(oDocumento.Importo, "#,##0.00") & " " & ChrW(8364)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds "NUOVO_ORDINE" or "SALDA_ORDINI" after an OK close, and an empty string after Abort.
    ''' </summary>
    Public ReadOnly Property TipoOperazione() As String
        Get
            Return cTipoOperazione
        End Get
    End Property

#End Region

#Region "Metodi e Procedure"

    Private Sub btnNewOrdine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewOrdine.Click

        cTipoOperazione = "NUOVO_ORDINE"
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnSaldaOrdini_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaldaOrdini.Click

        cTipoOperazione = "SALDA_ORDINI"
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click

        cTipoOperazione = ""
        DialogResult = Windows.Forms.DialogResult.Abort

    End Sub

    Private Sub InitSaldoTavoloCliente()
        Try

            Dim cSql As String = ""
            Dim oRs As IRecordSet = Nothing

            If Not Cliente Is Nothing Then
                cSql = "select "
                ' Each sale line is priced per unit, scaled by quantity, reduced by its discount
                ' and rounded to the price list's digits. For example, importo 10, qta_uni 2, qta
                ' 3 and val_sconto 1 give (10/2)*3-1 = 14.
                cSql += " sum(round(((l.importo / l.qta_uni) * v.qta) - v.val_sconto, l.arrotondamento)) as totale"
                cSql += " from"
                cSql += " documenti d, vendite v, listino l"
                cSql += " where"
                ' The query covers only documents of type id 16 whose recipient is this customer,
                ' joined to their sales and price list rows.
                cSql += " d.idtip_doc = " & CStr(16L)
                cSql += " and"
                cSql += " d.iddest = " & Cliente.IdAnagrafica.ToString
                cSql += " and"
                cSql += " v.idprezzo = l.idprezzo"
                cSql += " and"
                cSql += " v.iddoc = d.iddoc"
            End If

            ' The SQL stays empty when no customer was loaded, so no query runs.
            If (cSql.Trim <> "") Then

                oRs = Connection.ExecuteQuery(cSql)
                ' A SUM over no rows returns NULL, so both EOF and NULL fall through to the zero
                ' branch.
                If Not oRs.EOF() AndAlso Not oRs.Fields("totale").IsNull() Then
                    lblValSaldo.Text = Format(oRs.Fields("totale").Value(), "#,##0.00") & " " & ChrW(8364)
                    If Not (Documento Is Nothing) Then
                        ' The grand total adds the open balance to the current document. For
                        ' example, 14.00 + 12.50 shows "26.50 €".
                        lblValSaldoTot.Text = Format((oRs.Fields("totale").Value() + Documento.Importo), "#,##0.00") & " " & ChrW(8364)
                    Else
                        lblValSaldoTot.Text = Format(oRs.Fields("totale").Value(), "#,##0.00") & " " & ChrW(8364)
                    End If
                Else
                    lblValSaldo.Text = Format(0, "#,##0.00") & " " & ChrW(8364)
                    ' With no document here, lblValSaldoTot keeps whatever text the designer gave
                    ' it.
                    If Not (Documento Is Nothing) Then
                        lblValSaldoTot.Text = Format(Documento.Importo, "#,##0.00") & " " & ChrW(8364)
                    End If
                End If
                oRs.Close()

            Else

                lblValSaldo.Text = Format(0, "#,##0.00") & " " & ChrW(8364)
                If Not (Documento Is Nothing) Then
                    lblValSaldoTot.Text = Format(Documento.Importo, "#,##0.00") & " " & ChrW(8364)
                End If

            End If


        Catch ex As Exception
            ' On any failure both labels are blanked, so that no partial figure is shown, before
            ' the message appears.
            lblValSaldo.Text = ""
            lblValSaldoTot.Text = ""
            ClassiInterfaccia.BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation, ContentAlignment.MiddleCenter)
        End Try
    End Sub

#End Region

End Class
End Namespace
