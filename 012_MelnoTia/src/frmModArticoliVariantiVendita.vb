' Loads and saves a minimum and a maximum sales quantity for one row of
' MOD_ARTICOLO_VARIANTI_VENDITA, chosen by category or else by article. The constructor stores the
' connection and both ids, then reads any existing row into the two numeric fields. Saving looks
' for the row again, then updates it or inserts a new one. Each write is followed by an explicit
' COMMIT statement.
Imports ClassiArticolo
Imports Priradex.Data
Imports ClassiInterfaccia

Public Class frmModArticoliVariantiVendita
    Inherits ClassiInterfaccia.frmBase
    Dim oConnection As IConnection = Nothing
    Dim IdCategoria As Long = 0
    Dim IdArticolo As Long = 0

    Public Sub New(ByVal Connection As IConnection, ByVal IdCategoria As Long,
                            ByVal IdArticolo As Long)
        MyBase.New()
        InitializeComponent()
        oConnection = Connection
        Me.IdCategoria = IdCategoria
        Me.IdArticolo = IdArticolo
        ' Must run after InitializeComponent, because it writes into numMINIMO and numMASSIMO.
        InitFormModArtVariantiVendita()
    End Sub

    Private Sub InitFormModArtVariantiVendita()
        Dim sSql As String = ""
        Dim oRs As IRecordSet = Nothing
        Dim QtaMin As Decimal = 0
        Dim QtaMax As Decimal = 0
        ' nvl turns a null quantity into 0, so the CDec conversions below never see a null field.
        sSql = "select nvl(qta_minima,0) as qta_minima, nvl(qta_massima,0) as qta_massima from MOD_ARTICOLO_VARIANTI_VENDITA where "
        ' The category wins when both ids are positive, so IdCategoria 5 and IdArticolo 12 filter
        ' on idcategoria = 5 only.
        If Me.IdCategoria > 0 Then sSql &= " idcategoria = " & Me.IdCategoria.ToString Else If Me.IdArticolo > 0 Then sSql &= " idarticolo = " & Me.IdArticolo.ToString

        oRs = oConnection.ExecuteQuery(sSql)
        ' With no matching row, both fields keep 0, and saving will then take the insert branch.
        If Not oRs.EOF Then
            QtaMin = CDec(oRs.Fields("qta_minima").Value)
            QtaMax = CDec(oRs.Fields("qta_massima").Value)
        End If
        oRs.Close()
        numMINIMO.Value = QtaMin
        numMASSIMO.Value = QtaMax
    End Sub

    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnSAVE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSAVE.Click
        Dim sSQl As String = ""
        Try

            sSQl = "select nvl(qta_minima,0) as qta_minima, nvl(qta_massima,0) as qta_massima from MOD_ARTICOLO_VARIANTI_VENDITA where "
            If Me.IdCategoria > 0 Then sSQl &= " idcategoria = " & Me.IdCategoria.ToString Else If Me.IdArticolo > 0 Then sSQl &= " idarticolo = " & Me.IdArticolo.ToString
            Dim oRs As IRecordSet = oConnection.ExecuteQuery(sSQl)
            If Not oRs.EOF Then
                sSQl = "update MOD_ARTICOLO_VARIANTI_VENDITA"
                sSQl &= " set "
                ' Both key columns are rewritten with the dialog's current ids, including the one
                ' not used in the where clause.
                sSQl &= " idcategoria = " & Me.IdCategoria.ToString & ","
                sSQl &= " idarticolo  = " & Me.IdArticolo.ToString & ","
                ' The comma is swapped for a dot so SQL gets a dot decimal under a comma-decimal
                ' culture, e.g. 2,5 becomes 2.5.
                sSQl &= " qta_minima  = " & Me.numMINIMO.Value.ToString.Replace(",", ".") & ","
                sSQl &= " qta_massima = " & Me.numMASSIMO.Value.ToString.Replace(",", ".")

                sSQl &= " where "
                If Me.IdCategoria > 0 Then sSQl &= " idcategoria = " & Me.IdCategoria.ToString Else If Me.IdArticolo > 0 Then sSQl &= " idarticolo = " & Me.IdArticolo.ToString
                oConnection.ExecuteNonQuery(sSQl, False)
                oConnection.ExecuteNonQuery("COMMIT", False)
            Else
                sSQl = "insert into MOD_ARTICOLO_VARIANTI_VENDITA"
                sSQl &= " ( "
                sSQl &= " idcategoria,"
                sSQl &= " idarticolo,"
                sSQl &= " qta_minima,"
                sSQl &= " qta_massima"
                sSQl &= " )"
                sSQl &= " values"
                sSQl &= " ("
                sSQl &= " " & Me.IdCategoria.ToString & ","
                sSQl &= " " & Me.IdArticolo.ToString & ","
                sSQl &= " " & Me.numMINIMO.Value.ToString.Replace(",", ".") & ","
                sSQl &= " " & Me.numMASSIMO.Value.ToString.Replace(",", ".")
                sSQl &= " )"
                oConnection.ExecuteNonQuery(sSQl, False)
                oConnection.ExecuteNonQuery("COMMIT", False)
            End If
            oRs.Close()

            ' Set only after the write and commit succeed. On an exception the message is shown,
            ' DialogResult stays unset and the dialog remains open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            BoxMsgBox.Message(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, ContentAlignment.MiddleCenter)
        End Try
    End Sub
End Class
