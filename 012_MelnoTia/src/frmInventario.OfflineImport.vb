' Imports offline inventory counts into the inventory grid. GetFileInventarioOffline reads the
' inventory lock date and asks the user, one workstation at a time, whether to accept each offline
' file stored for that date. It writes the accepted files to disk and zeroes the counted stock in
' the grid; if none is accepted, it falls back to a file dialog. btnImportFile_Click then parses
' each fixed-width line of the returned files and adds its quantity to the matching article rows.
' It also recomputes the movement and value columns, and reports positive-quantity articles that
' are neither in the grid nor found in ARTICOLI with IDSTATO 1. The grid rows, reached by column
' name through GetColumnIndex, are the state both methods share.
#Region " Imports "
Imports ClassiArticolo.ClassiArticoli
#End Region

Partial Public Class frmInventario
    Inherits ClassiInterfaccia.frmBase


#Region " Private Methods "
    ''' <summary>
    ''' Returns the paths of the files to import. The array comes back Nothing when the dialog
    ''' fallback is cancelled. When the path comes from the dialog, the array has two slots and the
    ''' second is Nothing.
    ''' </summary>
    Private Function GetFileInventarioOffline() As String()
        Dim nFileName As String = ""
        Dim aFiles() As String = Nothing
        Dim nLen As Integer = 0
        Dim oStringBuilder As New System.Text.StringBuilder
        oStringBuilder.Append("SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK'")

        Dim dData As Date = Date.MinValue
        ' The lock date comes from a single general-properties row. If that row is missing, null
        ' or unparsable, dData stays Date.MinValue and the whole database path is skipped.
        Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery(oStringBuilder.ToString)
        If Not oRs.EOF AndAlso Not oRs.Fields("valore").IsNull Then
            Date.TryParse(oRs.Fields("valore").Value.ToString, dData)
        End If
        oRs.Close()

        If dData <> Date.MinValue Then
            Dim cPostazione As String
            Dim dData_upload As Date
            Dim aData() As Byte
            oStringBuilder = New System.Text.StringBuilder

            oStringBuilder.Append("SELECT ")
            oStringBuilder.Append(" POSTAZIONI.DESCR AS POSTAZIONE,")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.IDPOSTAZIONE,")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.LAST_DATA_UPLOAD,")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.FILE_OFFLINE")
            oStringBuilder.Append(" FROM ")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE, POSTAZIONI")
            oStringBuilder.Append(" WHERE")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.FILE_OFFLINE IS NOT NULL")
            oStringBuilder.Append(" AND")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.LAST_DATA_UPLOAD IS NOT NULL")
            oStringBuilder.Append(" AND")
            ' The lock date is passed as a bound parameter, so only files for that inventory date
            ' are offered. The join drops files whose workstation has no POSTAZIONI row, and
            ' ordering by description fixes the order of the prompts.
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.DATA_INVENTARIO = :pDATA_INVENTARIO")
            oStringBuilder.Append(" AND")
            oStringBuilder.Append(" FILES_INVENTARI_OFFLINE.IDPOSTAZIONE = POSTAZIONI.IDPOSTAZIONE")
            oStringBuilder.Append(" ORDER BY")
            oStringBuilder.Append(" POSTAZIONI.DESCR")

            oRs = Connection.ExecuteQuery(oStringBuilder.ToString, New Priradex.Data.clsParameters(":pDATA_INVENTARIO", dData))
            Do While Not oRs.EOF
                cPostazione = oRs.Fields("postazione").Value.ToString
                dData_upload = CDate(oRs.Fields("last_data_upload").Value)
                ' The prompt shows the last upload as DD-MM-YYYY HH.MM.SS. Answering No skips that
                ' workstation, so any subset of the files may be chosen.
                If ClassiInterfaccia.BoxMsgBox.Message("Inventario della Postazione : " & cPostazione & vbNewLine & "Data ultimo salvataggio     : " & _
                                                    dData_upload.Day.ToString("00") & "-" & _
                                                    dData_upload.Month.ToString("00") & "-" & _
                                                    dData_upload.Year.ToString("0000") & " " & _
                                                    dData_upload.Hour.ToString("00") & "." & _
                                                    dData_upload.Minute.ToString("00") & "." & _
                                                    dData_upload.Second.ToString("00") & vbNewLine & vbNewLine & "Prendere i dati di inventario da questa postazione ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                    ' The path is the application directory, then "Inventario_" with the lock
                    ' date's year_month_day, then the workstation id with no separator, so id 7
                    ' makes the name end in "7.txt". Deleting any earlier copy first means the
                    ' stored blob always replaces it.
                    nFileName = My.Application.Info.DirectoryPath & "\Inventario_" & dData.Year.ToString("0000").Trim & "_" & dData.Month.ToString("00").Trim & "_" & dData.Day.ToString("00").Trim & oRs.Fields("idpostazione").Value.ToString & ".txt"
                    If IO.File.Exists(nFileName) Then
                        IO.File.Delete(nFileName)
                    End If
                    aData = oRs.Fields("file_offline").Value
                    IO.File.WriteAllBytes(nFileName, aData)

                    ' The array grows by one slot per accepted file. The first pass does ReDim
                    ' (0), giving length 1; later passes do ReDim Preserve (nLen), giving nLen+1.
                    ' Either way the new path lands in the last slot.
                    If nLen = 0 Then
                        ReDim aFiles(nLen)
                        nLen = 1
                    Else
                        ReDim Preserve aFiles(nLen)
                        nLen += 1
                    End If
                    aFiles(aFiles.Length - 1) = nFileName

                End If

                oRs.MoveNext()
            Loop
            oRs.Close()

            ' Counted quantities are reset only when at least one stored file was accepted. This
            ' lets the imported files rebuild them from zero: every row holding an article gets
            ' GIACENZA_NEW = 0.
            If aFiles IsNot Nothing AndAlso aFiles.Length > 0 Then
                Dim nCorArticolo As Integer = GetColumnIndex("ARTICOLO")
                Dim nVal As Decimal
                For Each row As DataGridViewRow In Me.dgvInventario.Rows
                    If Not row.Cells(nCorArticolo).Value Is Nothing Then
                        Try
                            nVal = CDec(row.Cells(GetColumnIndex("GIACENZA_NEW")).Value)
                        Catch ex As Exception

                        End Try
                        row.Cells(GetColumnIndex("GIACENZA_NEW")).Value = 0
                        ' With GIACENZA_NEW at 0, QTA_MOV becomes the absolute book stock, so a
                        ' GIACENZA of -4 gives 4.
                        row.Cells(GetColumnIndex("QTA_MOV")).Value = Math.Abs(row.Cells(GetColumnIndex("GIACENZA")).Value - row.Cells(GetColumnIndex("GIACENZA_NEW")).Value)
                        ' If any total fails to compute, the exception is swallowed and the
                        ' remaining totals of that row keep their previous values.
                        Try
                            row.Cells(GetColumnIndex("TOT_LORDO")).Value = row.Cells(GetColumnIndex("COSTO_NEW")).Value * row.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                            row.Cells(GetColumnIndex("TOT_NETTO")).Value = row.Cells(GetColumnIndex("IMPONIBILE_NEW")).Value * row.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                            row.Cells(GetColumnIndex("TOT_LORDO_DIFF")).Value = row.Cells(GetColumnIndex("TOT_LORDO")).Value - row.Cells(GetColumnIndex("TOT_LORDO_ATTESO")).Value
                            row.Cells(GetColumnIndex("TOT_NETTO_DIFF")).Value = row.Cells(GetColumnIndex("TOT_NETTO")).Value - row.Cells(GetColumnIndex("TOT_NETTO_ATTESO")).Value
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        End If
        ' This branch runs both when no lock date is stored and when the user declined every
        ' workstation. Counts are not zeroed on this path, so a file picked here adds to whatever
        ' the grid already holds.
        If aFiles Is Nothing OrElse aFiles.Length = 0 Then
            Dim ofd As New OpenFileDialog
            ofd.Multiselect = False
            ofd.CheckFileExists = True
            ofd.CheckPathExists = True
            ofd.DefaultExt = "*.txt"
            ofd.Filter = "Inventario|*.txt"
            ofd.Title = "Selezionare il file dell'inventario offline"
            If ofd.ShowDialog = DialogResult.OK Then
                If Not ofd.FileName.Trim = "" AndAlso IO.File.Exists(ofd.FileName) Then
                    nFileName = ofd.FileName
                    ' ReDim aFiles(1) creates two slots. The second stays Nothing, and the
                    ' caller's Nothing check skips it.
                    ReDim aFiles(1)
                    aFiles(0) = nFileName
                End If
            End If
            ofd.Dispose()
        End If
        Return aFiles
    End Function
#End Region

#Region " Eventi Form "
    Private Sub btnImportFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnImportFile.Click
        ' Any exception not caught inside ends the import silently, and rows already updated keep
        ' their new values.
        Try
            CloseEdit()
            Dim aFiles As String() = GetFileInventarioOffline()
            Dim cFileName As String = ""
            ' Files are processed in the order returned, so quantities from several workstations
            ' add up in the same rows.
            For Each cFileName In aFiles
                If Not (cFileName Is Nothing) Then
                    Dim nCorArticolo As Integer = GetColumnIndex("ARTICOLO")
                    ' A file is ignored when the grid has no ARTICOLO column, because
                    ' GetColumnIndex then gives a negative index.
                    If cFileName.Trim <> "" AndAlso nCorArticolo >= 0 Then
                        Dim aLines() As String = IO.File.ReadAllLines(cFileName)
                        For Each cRec As String In aLines
                            'Note su formato record
                            'IDARTICOLO  10        o 1-10
                            'PEZZI 1               o 11
                            'VALORE      17        o 12-28
                            'COD_ART     30        o 29-58
                            'COD_ART_FOR 30		  o 59-88
                            'COD_ART_EAN 30		  o 89-118
                            'COD_ART_CAT 30		  o 119-148
                            'SIGLA_ART   30		  o 149-178
                            'SIGLA_CLI   10		  o 179-188
                            'CATEGORIA   30		  o 189-218
                            'DESCR       70		  o 219

                            Dim nIdArticolo As Long = 0
                            Dim nValore As Decimal = 0
                            ' A line counts only if it has a numeric article id in characters 0-9,
                            ' "E" at index 10 and a decimal quantity in characters 11-27. The
                            ' quantity is parsed with the current culture. A line shorter than 28
                            ' characters is skipped.
                            If cRec.Length >= 28 AndAlso Long.TryParse(cRec.Substring(0, 10), nIdArticolo) AndAlso cRec.Substring(10, 1) = "E" AndAlso Decimal.TryParse(cRec.Substring(11, 17), nValore) Then
                                Dim bFound As Boolean = False
                                ' Every row is scanned with no early exit, so an article present
                                ' in several rows receives the quantity in each of them. A cell
                                ' whose value is not a clsArticolo fails the cast, and that row is
                                ' skipped by the catch.
                                For Each row As DataGridViewRow In Me.dgvInventario.Rows
                                    If Not row.Cells(nCorArticolo).Value Is Nothing Then
                                        Try
                                            If DirectCast(row.Cells(nCorArticolo).Value, ClassiArticolo.ClassiArticoli.clsArticolo).IdArticolo = nIdArticolo Then
                                                bFound = True
                                                Dim nValTmp As Decimal = 0
                                                Try
                                                    ' An empty or non-numeric count is treated as 0, so
                                                    ' the first line for an article starts a fresh sum.
                                                    nValTmp = CDec(row.Cells(GetColumnIndex("GIACENZA_NEW")).Value)
                                                Catch ex As Exception
                                                    nValTmp = 0
                                                End Try
                                                ' Duplicate lines accumulate. If GIACENZA_NEW holds
                                                ' 3 and the line carries 2, it becomes 5; with
                                                ' GIACENZA 8, QTA_MOV then becomes |8-5| = 3.
                                                row.Cells(GetColumnIndex("GIACENZA_NEW")).Value = nValTmp + nValore

                                                row.Cells(GetColumnIndex("QTA_MOV")).Value = Math.Abs(row.Cells(GetColumnIndex("GIACENZA")).Value - row.Cells(GetColumnIndex("GIACENZA_NEW")).Value)

                                                Try
                                                    row.Cells(GetColumnIndex("TOT_LORDO")).Value = row.Cells(GetColumnIndex("COSTO_NEW")).Value * row.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                                                    row.Cells(GetColumnIndex("TOT_NETTO")).Value = row.Cells(GetColumnIndex("IMPONIBILE_NEW")).Value * row.Cells(GetColumnIndex("GIACENZA_NEW")).Value
                                                    row.Cells(GetColumnIndex("TOT_LORDO_DIFF")).Value = row.Cells(GetColumnIndex("TOT_LORDO")).Value - row.Cells(GetColumnIndex("TOT_LORDO_ATTESO")).Value
                                                    row.Cells(GetColumnIndex("TOT_NETTO_DIFF")).Value = row.Cells(GetColumnIndex("TOT_NETTO")).Value - row.Cells(GetColumnIndex("TOT_NETTO_ATTESO")).Value
                                                Catch ex As Exception

                                                End Try
                                            End If
                                        Catch ex As Exception

                                        End Try
                                    End If
                                Next
                                Dim bPrintMessage As Boolean = False
                                ' Unmatched lines with zero or negative quantity are dropped with
                                ' no message. For positive ones, bPrintMessage becomes True only
                                ' when ARTICOLI has a row for the id with IDSTATO 1; a failed
                                ' query leaves it False.
                                If Not bFound And nValore > 0 Then
                                    Try
                                        Dim oRs As Priradex.Data.IRecordSet = Connection.ExecuteQuery("SELECT IDSTATO FROM ARTICOLI WHERE IDARTICOLO = :pIDARTICOLO AND IDSTATO = 1", New Priradex.Data.clsParameters(":pIDARTICOLO", nIdArticolo))
                                        bPrintMessage = Not oRs.EOF
                                        oRs.Close()
                                    Catch ex As Exception

                                    End Try
                                End If
                                ' The message appears only when no such ARTICOLI row exists. An
                                ' article that exists with IDSTATO 1 but is missing from the grid
                                ' is passed over with no message.
                                If Not bFound And nValore > 0 AndAlso Not bPrintMessage Then
                                    Try
                                        ' Offsets here are zero-based, one less than the 1-based
                                        ' positions in the format note. A line shorter than 218
                                        ' characters makes a Substring throw; the catch absorbs it
                                        ' and no message is shown for that line.
                                        Dim cCodiceArticolo As String = cRec.Substring(28, 30).Trim
                                        Dim cBarCodeArticolo As String = cRec.Substring(58, 30).Trim
                                        Dim cBarCodeFornitore As String = cRec.Substring(88, 30).Trim
                                        Dim cCodiceArticoloFornitore As String = cRec.Substring(118, 30).Trim
                                        Dim cCodiceArticoloCatalogo As String = cRec.Substring(148, 30).Trim
                                        Dim cSiglaArticolo As String = cRec.Substring(178, 10).Trim
                                        Dim cCategoria As String = cRec.Substring(188, 30).Trim
                                        ' The description runs from offset 218 to the end of the
                                        ' line.
                                        Dim cDescrizione As String = cRec.Substring(218).Trim
                                        ClassiInterfaccia.BoxMsgBox.Message("Articolo non trovato !" & vbNewLine _
                                                                                & "Codice " & cCodiceArticolo & vbNewLine _
                                                                                & "BarCode " & cBarCodeArticolo & vbNewLine _
                                                                                & "BarCode Fornitore " & cBarCodeFornitore & vbNewLine _
                                                                                & "Codice Fornitore " & cCodiceArticoloFornitore & vbNewLine _
                                                                                & "Codice Catalogo " & cCodiceArticoloCatalogo & vbNewLine _
                                                                                & "Sigla " & cSiglaArticolo & vbNewLine _
                                                                                & "Categoria " & cCategoria & vbNewLine _
                                                                                & "Descrizione " & cDescrizione, MsgBoxStyle.Information, ContentAlignment.MiddleCenter)

                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        Next
                        ' Runs once per file, after all of that file's lines have been applied to
                        ' the grid.
                        CalcTotaleContato()
                    End If
                End If

            Next

        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
