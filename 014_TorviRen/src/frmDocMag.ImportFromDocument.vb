' Copies the sales lines of another document into this form's dgvDoc grid.
' ImportArticoliDaAltroDocumento reads the source lines with IDSTATO 0, joined to their LISTINO
' rows and optionally filtered by progress state. For each line it either adds the amount to a
' matching grid row, skips a line already linked, or calls InsertArticoloDirect.
' SearchRowByIdVendPrec finds rows by the source-line id kept in IDVEND_PREC, which is what
' prevents double imports. The nested classes hold column settings, a text box that draws a hint,
' and an article with cost and discounts.
Imports System.Drawing.Drawing2D
Imports ClassiInterfaccia.Risorse
Imports System.Data.SqlClient
Imports MelnoTia

Imports Priradex.Data
Imports Priradex.Data.SqlClient
Imports Priradex.Data.Oracle
Imports ClassiInterfaccia.DbType

Partial Public Class frmDocMag
    Inherits ClassiInterfaccia.frmBase

    ''' <summary>
    ''' Holds one column's settings, with each field filled from the matching constructor argument;
    ''' the parameterless constructor leaves the column visible, with width 0 and empty names.
    ''' </summary>
    Private Class clsItemColonna
        Public Index As Integer = 0
        Public Visible As Boolean = True
        Public Nome As String = ""
        Public Desc As String = ""
        Public Width As Integer = 0

        Public Sub New()
        End Sub
        Public Sub New(ByVal cNome As String, ByVal cDesc As String, ByVal nIndex As Integer, ByVal lVisible As Boolean, ByVal nWidth As Integer)
            Nome = cNome
            Desc = cDesc
            Index = nIndex
            Visible = lVisible
            Width = nWidth
        End Sub
    End Class


    ''' <summary>
    ''' Text box that, after the base paint, draws a hint when its text is empty or only spaces,
    ''' using black at alpha 125 so it looks faded, left aligned and vertically centred in the
    ''' client area.
    ''' </summary>
    Private Class clsTextBoxRiferimento
        Inherits TextBox
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If Me.Text.Trim = "" Then
                Dim oSF As New StringFormat
                oSF.Alignment = StringAlignment.Near
                oSF.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString("Inserire il Riferimento", Me.Font, New SolidBrush(Color.FromArgb(125, Color.Black.R, Color.Black.G, Color.Black.B)), Me.ClientRectangle, oSF)
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Holds an article with a cost id and two discount percentages; neither constructor sets
    ''' QtaProposed, so it stays 0 unless assigned afterwards.
    ''' </summary>
    Private Class clsItemGetArticolo
        Public Articolo As ClassiArticolo.ClassiArticoli.clsArticolo = Nothing
        Public IdCosto As Long = 0
        Public PrcSconto1 As Decimal = 0
        Public PrcSconto2 As Decimal = 0
        Public QtaProposed As Decimal = 0

        Public Sub New()

        End Sub
        Public Sub New(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo)
            Me.Articolo = oArticolo
        End Sub

        Public Sub New(ByVal oArticolo As ClassiArticolo.ClassiArticoli.clsArticolo, ByVal nIdCosto As Long, ByVal nPrcSconto1 As Decimal, ByVal nPrcSconto2 As Decimal)
            Me.Articolo = oArticolo
            Me.IdCosto = nIdCosto
            Me.PrcSconto1 = nPrcSconto1
            Me.PrcSconto2 = nPrcSconto2
        End Sub

    End Class

    '-------------------------------------------------------------------
    '   Import Articoli Da Altro Ordime
    '-------------------------------------------------------------------
    Private Sub ImportArticoliDaAltroDocumento(nIdDocToImport As Long, nIdTipoDocumentoImport As Long, StatiAvanzamento() As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine)
        ' An exception at any point stops the loop and shows a critical message; rows already
        ' inserted or merged before the failure stay in the grid.
        Try

            Dim sQuery As New System.Text.StringBuilder
            Dim oParameters As New clsParameters
            oParameters.Add(":pIDDOC", nIdDocToImport)

            sQuery.Append("SELECT ")
            sQuery.Append(" VENDITE.IDVEND,")
            sQuery.Append(" VENDITE.IDSTATO_AVANZAMENTO,")
            sQuery.Append(" VENDITE.IDARTICOLO,")
            sQuery.Append(" VENDITE.IDUDM,")
            sQuery.Append(" VENDITE.IDPREZZO,")
            sQuery.Append(" VENDITE.SCALA_UDM,")
            sQuery.Append(" NVL(VENDITE.QTA,0) AS QTA,")
            sQuery.Append(" NVL(VENDITE.NUM_CONFEZIONI,0) AS NUM_CONFEZIONI,")
            sQuery.Append(" NVL(VENDITE.PRC_SCONTO1,0) AS PRC_SCONTO1,")
            sQuery.Append(" NVL(VENDITE.PRC_SCONTO2,0) AS PRC_SCONTO2,")
            sQuery.Append(" LISTINO.IMPORTO AS PREZZO_LORDO,")
            sQuery.Append(" LISTINO.QTA_UNI AS QTA_UNI,")
            sQuery.Append(" LISTINO.IDIVA AS IDIVA")
            sQuery.Append(" FROM ")
            sQuery.Append(" V_VENDITE VENDITE, LISTINO")
            sQuery.Append(" WHERE")
            sQuery.Append(" VENDITE.IDDOC = :pIDDOC")
            sQuery.Append(" AND")
            ' Only source lines with IDSTATO 0 are read, and because the join with LISTINO is an
            ' inner join, a line whose IDPREZZO has no LISTINO row is dropped.
            sQuery.Append(" VENDITE.IDSTATO = 0")
            sQuery.Append(" AND")
            sQuery.Append(" VENDITE.IDPREZZO = LISTINO.IDPREZZO")


            ' Nothing means no filter on progress state. A single state is bound as a parameter.
            ' Several states are written as a literal IN list, so two states with values 10 and 15
            ' give "IN (10,15)".
            If StatiAvanzamento IsNot Nothing Then
                If StatiAvanzamento.Length = 1 Then
                    oParameters.Add(":pIDSTATO_AVANZAMENTO", CType(StatiAvanzamento(0), Long).ToString)
                    sQuery.Append(" AND")
                    sQuery.Append(" VENDITE.IDSTATO_AVANZAMENTO = :pIDSTATO_AVANZAMENTO")
                Else
                    Dim sStatiAvanzamento As String = ""
                    For Each nStato As ClassiArticolo.ClassiArticoli.clsStatoAvanzamentoRigaDocumento.DefStatiAvanzamentoRigaOrdine In StatiAvanzamento
                        ' The accumulator starts empty, so the first value gets no leading comma
                        ' and each later value gets one.
                        sStatiAvanzamento &= IIf(sStatiAvanzamento.Trim = "", "", ",") & CType(nStato, Long).ToString
                    Next
                    sQuery.Append(" AND")
                    sQuery.Append(" VENDITE.IDSTATO_AVANZAMENTO IN (" & sStatiAvanzamento & ")")
                End If
            End If

            Dim rsRits As IRecordSet = Connection.ExecuteQuery(sQuery.ToString, oParameters)

            Do While Not rsRits.EOF

                Dim nIdArticolo As Long = rsRits.Fields("idarticolo").Value
                Dim nIdUdm As Long = rsRits.Fields("idudm").Value
                Dim nScalaUdm As Long = rsRits.Fields("scala_udm").Value
                Dim nQta As Decimal = rsRits.Fields("qta").Value
                Dim nNumConfezioni As Decimal = rsRits.Fields("num_confezioni").Value
                Dim nPrezzoLordo As Decimal = rsRits.Fields("prezzo_lordo").Value
                Dim nIdIva As Long = rsRits.Fields("idiva").Value

                Dim nImporto As Decimal = rsRits.Fields("prezzo_lordo").Value
                Dim nIdVendPrec As Long = 0

                Dim nPrcSconto1 As Decimal = rsRits.Fields("prc_sconto1").Value
                Dim nPrcSconto2 As Decimal = rsRits.Fields("prc_sconto2").Value

                Dim nStatoAvanzamento As Long = rsRits.Fields("idstato_avanzamento").Value

                Dim nIdPrezzo As Long = rsRits.Fields("idprezzo").Value

                Dim bShouldInsert As Boolean = True

                ' One of three outcomes is chosen per line. In this case the source line's IDVEND
                ' becomes the predecessor id, so the new row links back to it and can be found
                ' again by SearchRowByIdVendPrec.
                If Me.Documento.TipoDocumento.IdTipoDocumento = 22 AndAlso nIdTipoDocumentoImport = 38 AndAlso nStatoAvanzamento = 15 Then 'Ordine Fornitore<=BollaCarico Completa
                    nIdVendPrec = rsRits.Fields("idvend").Value

                ElseIf Me.Documento.TipoDocumento.IdTipoDocumento = nIdTipoDocumentoImport Then

                    ' When both documents have the same type and the article is already in the
                    ' grid, no row is added. A positive package count is added to NUM_CONFEZIONI;
                    ' otherwise a positive quantity is added to QTA; if both are zero, nothing
                    ' changes. The grid then scrolls to that row.
                    Dim nRow As Long = Me.GetRowIndexArticoloInGrid(Me.dgvDoc, nIdArticolo, True)
                    If nRow >= 0 Then
                        bShouldInsert = False
                        If Decimal.Compare(nNumConfezioni, Decimal.Zero) > 0 Then
                            With Me.dgvDoc.Rows(CInt(nRow)).Cells("NUM_CONFEZIONI")
                                .Value += nNumConfezioni
                            End With
                        ElseIf Decimal.Compare(nQta, Decimal.Zero) > 0 Then
                            With Me.dgvDoc.Rows(CInt(nRow)).Cells("QTA")
                                .Value += nQta
                            End With
                        End If
                        Me.dgvDoc.FirstDisplayedScrollingRowIndex = nRow
                    End If

                End If

                ' When a predecessor id is set, a row already carrying it blocks the insert, so
                ' repeating the import does not duplicate linked lines.
                If nIdVendPrec > 0 Then
                    bShouldInsert = SearchRowByIdVendPrec(nIdVendPrec) Is Nothing
                End If

                If bShouldInsert Then
                    InsertArticoloDirect(nIdArticolo, nIdVendPrec, nIdUdm, nScalaUdm, nQta, nNumConfezioni, nPrezzoLordo, nIdIva, nPrcSconto1, nPrcSconto2)
                End If

                rsRits.MoveNext()
            Loop
            ' Reached only when the loop completes; after an exception the recordset is not closed
            ' here.
            rsRits.Close()

        Catch ex As Exception
            ClassiInterfaccia.BoxMsgBox.Message("Importazione articoli non completata:" & vbCrLf & ex.Message, MsgBoxStyle.Critical, ContentAlignment.MiddleCenter)
        End Try
    End Sub

    ''' <summary>
    ''' Scans dgvDoc in row order and returns the first row whose IDVEND_PREC equals the given id.
    ''' It returns Nothing when no row matches or when reading a cell throws, since the exception is
    ''' swallowed.
    ''' </summary>
    Private Function SearchRowByIdVendPrec(nIdVendPrec As Long) As DataGridViewRow
        Dim oRetRow As DataGridViewRow = Nothing
        Try

            For Each oRow As DataGridViewRow In Me.dgvDoc.Rows
                ' Empty cells are skipped before the comparison, so only rows that already hold a
                ' predecessor id can match.
                If oRow.Cells("IDVEND_PREC").Value IsNot Nothing AndAlso oRow.Cells("IDVEND_PREC").Value = nIdVendPrec Then
                    oRetRow = oRow
                    Exit For
                End If
            Next

        Catch ex As Exception

        End Try

        Return oRetRow
    End Function

    Private Sub InsertArticoloDirect(IdArticoloToInsert As Long, nIdVendPrec As Long, nIdUdm As Long, nScalaUdm As Long, nQta As Decimal, nNumConfezioni As Decimal, nPrezzoLordo As Decimal, nIdIva As Long, nPrcSconto1 As Decimal, nPrcSconto2 As Decimal)
        ' Any open edit is closed and dgvDoc recorded as the grid being edited before a row is
        ' added programmatically.
        Me.CloseEdit()
        oCurrentGridEdit = Me.dgvDoc
        Dim oArticolo As New ClassiArticolo.ClassiArticoli.clsArticolo(IdArticoloToInsert, Me.Connection)
        If oArticolo IsNot Nothing Then
            ' The article's price lists and bill of materials are loaded before the row is filled,
            ' so SetRow_ARTICOLO and the price list lookup below can use them.
            oArticolo.LoadListiniArticolo(True)
            oArticolo.LoadDistintaBase(0)

            Dim oRow As DataGridViewRow = Me.CheckLastEmptyRow()
            ' The new row gets IDVEND 0 rather than the source line's id; the link to the source
            ' line is kept only in IDVEND_PREC.
            oRow.Cells("IDVEND").Value = 0

            Me.ConvertLastRowToNewRow(oRow)
            Me.SetRow_ARTICOLO(oRow, oArticolo)

            ' Price list priority: first a list matching the source gross price and VAT id.
            ' Failing that, when the import source is type 16 and its sender passes
            ' CheckIdAnagraficaIsFiliale, the sender's list is used. Otherwise the
            ' AnagraficaArticoli list is used.
            Dim oListino As ClassiArticolo.ClassiArticoli.clsListino = Me.GetListinoDaLordo(oArticolo, Me.AnagraficaArticoli, nPrezzoLordo, nIdIva)
            If oListino Is Nothing Then
                If Me.DocImportFrom IsNot Nothing AndAlso Me.DocImportFrom.TipoDocumento IsNot Nothing AndAlso Me.DocImportFrom.TipoDocumento.IdTipoDocumento = 16 AndAlso Me.DocImportFrom.Mittente IsNot Nothing AndAlso Me.CheckIdAnagraficaIsFiliale(Me.DocImportFrom.Mittente.IdAnagrafica) Then
                    oListino = Me.GetListino(oArticolo, Me.DocImportFrom.Mittente, 0)
                Else
                    oListino = Me.GetListino(oArticolo, Me.AnagraficaArticoli, 0)
                End If
            End If
            Me.SetRow_LISTINO(oRow, oListino)
            ' The imported unit scale, quantities and discounts are written after SetRow_LISTINO,
            ' so they replace anything that call put in those cells.
            oRow.Cells("IDVEND_PREC").Value = nIdVendPrec
            oRow.Cells("SCALA_UDM").Value = New ClassiArticolo.ClassiArticoli.clsScalaUDM(nIdUdm, nScalaUdm, Me.Connection)
            oRow.Cells("QTA").Value = nQta
            oRow.Cells("NUM_CONFEZIONI").Value = nNumConfezioni

            oRow.Cells("PRC_SCONTO1").Value = nPrcSconto1
            oRow.Cells("PRC_SCONTO2").Value = nPrcSconto2

            ' Totals are computed last, so they reflect the imported quantities and discounts
            ' rather than the price list defaults.
            Me.SetRow_TOTALI(oRow)

            Me.CheckLastEmptyRow()
        End If


    End Sub


End Class
