' Shows a dialog for choosing an inventory date, in one of two modes fixed by the constructor
' flag. With the flag set, the grid is hidden and the picker is preset from a lock date read from
' PROPRIETA_GENERALI. Without it, a two-column grid lists the latest insert date for each listed
' warehouse document type, for sales unloads and, when set, for the lock date, so the user can see
' the newest movement. The OK handler validates the chosen date according to the mode, running
' CheckData in the grid mode. The caller reads DataInventario once the dialog closes with OK.
Imports System.Text
Imports System.Windows.Forms
Imports ClassiInterfaccia
Imports Priradex.Data

Public Class frmDataInventario
    '-
    ' # Data inventario lockato per caso particolare
    Private dDataLockInventario As DateTime = DateTime.MinValue
    '--------------------------------------------------------------------------------
    Private oConnection As Priradex.Data.IConnection
    '--------------------------------------------------------------------------------
    Private lDaSedeDataProssimoInventario As Boolean
    '--------------------------------------------------------------------------------
    Public Sub New(ByVal Connection As Priradex.Data.IConnection, Optional ByVal DaSedeDataProssimoInventario As Boolean = False)
        InitializeComponent()
        '-
        oConnection = Connection
        '-
        lDaSedeDataProssimoInventario = DaSedeDataProssimoInventario
        '-
        InitGrid()
    End Sub

    '--------------------------------------------------------------------------------
    Public ReadOnly Property DataInventario() As Date
        Get
            ' Returns the picker value unchanged, including its time part. With no lock date, that
            ' time part comes from DateTime.Now, set when the grid was initialised.
            Return dtInventario.Value
        End Get
    End Property

    '--------------------------------------------------------------------------------
    Private Sub InitGrid()

        ' This is the default for both modes. Only the flagged mode can replace it, and only with
        ' a lock date that parses.
        dtInventario.Value = DateTime.Now

        If lDaSedeDataProssimoInventario Then

            dgvDocMagazzino.Visible = False
            lblHelp.Text = "Indicare la data del prossimo inventario per le filiali"
            dtInventario.CustomFormat = "dd-MM-yyyy"
            Try
                Dim sSql As String
                'controllo che non sia stato lockato un particolare inventario
                sSql = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK'"
                Dim rsLock As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSql)
                If Not rsLock.EOF AndAlso Not rsLock.Fields("valore").IsNull Then
                    ' A lock date moves the picker to that date. A failed parse or a query error
                    ' leaves the current time in place, and no message is shown.
                    If DateTime.TryParse(rsLock.Fields("valore").Value.ToString, dDataLockInventario) Then dtInventario.Value = dDataLockInventario
                End If
                rsLock.Close()
            Catch ex As Exception

            End Try


        Else

            ' The grid is rebuilt from nothing with two text columns, so the rows added below line
            ' up with description and date.
            dgvDocMagazzino.Rows.Clear()
            dgvDocMagazzino.Columns.Clear()

            Dim oColumn As New DataGridViewTextBoxColumn
            With oColumn
                .HeaderText = "Tipo Documento"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .Visible = True
            End With
            dgvDocMagazzino.Columns.Add(oColumn)

            oColumn = New DataGridViewTextBoxColumn
            With oColumn
                .HeaderText = "Ultimo movimento"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                .Visible = True
            End With
            dgvDocMagazzino.Columns.Add(oColumn)

            Try
                ' The lock read is nested in its own Try, so a failure there leaves MinValue and
                ' the grid is still loaded.
                Try
                    Dim sSql As String
                    'controllo che non sia stato lockato un particolare inventario
                    sSql = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK'"
                    Dim rsLock As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sSql)
                    If Not rsLock.EOF AndAlso Not rsLock.Fields("valore").IsNull Then
                        If Not DateTime.TryParse(rsLock.Fields("valore").Value.ToString, dDataLockInventario) Then
                            dDataLockInventario = DateTime.MinValue
                        End If
                    End If
                    rsLock.Close()
                Catch ex As Exception
                    dDataLockInventario = DateTime.MinValue
                End Try

                ' Builds a union of three parts: one row per document type, an optional lock-date
                ' row, and one row for sales unloads.
                Dim sbSQL As New StringBuilder
                sbSQL.Append("select DESCR, DATA_INS from (")
                sbSQL.Append(" select ")
                sbSQL.Append(" TIPO_DOCUMENTO.DESCR, ")
                sbSQL.Append(" max(DOCUMENTI.DATA_INS) as DATA_INS")
                sbSQL.Append(" from ")
                sbSQL.Append(" V_DOCUMENTI DOCUMENTI, TIPO_DOCUMENTO")
                sbSQL.Append(" where ")
                sbSQL.Append(" TIPO_DOCUMENTO.IDTIP_DOC in (14,20,22,26,30,32,34,36)")
                sbSQL.Append(" and")
                ' The Oracle (+) outer join keeps document types that have no documents. Their max
                ' is null and they show with an empty date.
                sbSQL.Append(" TIPO_DOCUMENTO.IDTIP_DOC = DOCUMENTI.IDTIP_DOC(+)")
                sbSQL.Append(" group by ")
                sbSQL.Append(" TIPO_DOCUMENTO.DESCR")
                ' The lock row is added only when the client-side parse succeeded. Its date is
                ' read again in SQL with to_date using DD-MM-YYYY, so that text must also fit that
                ' mask.
                If dDataLockInventario <> DateTime.MinValue Then
                    sbSQL.Append(" union all")
                    sbSQL.Append(" select 'Data Minima Inserimento Inventario' as DESCR,")
                    sbSQL.Append(" (select to_date(valore,'DD-MM-YYYY') FROM (SELECT VALORE FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'INVENTARIO_DATA_LOCK')) as DATA_INS")
                    sbSQL.Append(" from dual")
                End If
                sbSQL.Append(" union all")
                sbSQL.Append(" select 'Scarico Vendite' as DESCR,")
                ' This takes the max over the current and the archive unload tables together. It
                ' yields one row with a null date when both tables are empty.
                sbSQL.Append(" max(DATA_INS) as DATA_INS")
                sbSQL.Append(" from")
                sbSQL.Append(" (")
                sbSQL.Append(" select * from SCARICO_VENDITE")
                sbSQL.Append(" union all")
                sbSQL.Append(" select * from SCARICO_VENDITE_ARK")
                sbSQL.Append(" ))")
                sbSQL.Append(" order by ")
                ' DECODE sorts null dates last, then newest dates first, with ties ordered by
                ' description. For example, dates on days 10 and 2 plus one null come out as the
                ' day 10 row, then the day 2 row, then the null row.
                sbSQL.Append(" DECODE(DATA_INS, NULL, 1, 0), DATA_INS DESC, DESCR")
                Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString)
                While Not rs.EOF
                    Dim oRow As New DataGridViewRow
                    Dim oCell As New DataGridViewTextBoxCell
                    oCell.Value = (rs.Fields("descr").Value).ToString
                    oRow.Cells.Add(oCell)

                    oCell = New DataGridViewTextBoxCell
                    If Not rs.Fields("data_ins").IsNull Then
                        Dim dData As Date = CDate(rs.Fields("data_ins").Value)
                        ' Each part is zero-padded by hand, so day 5 becomes 05 and hour 9 becomes
                        ' 09. The date parts are joined by dashes and the time parts by dots.
                        oCell.Value = dData.Day.ToString("00") & "-" & dData.Month.ToString("00") & "-" & dData.Year.ToString("0000") & " " & dData.Hour.ToString("00") & "." & dData.Minute.ToString("00") & "." & dData.Second.ToString("00")
                    Else
                        oCell.Value = ""
                    End If
                    oRow.Cells.Add(oCell)

                    dgvDocMagazzino.Rows.Add(oRow)
                    '-
                    rs.MoveNext()
                End While
                rs.Close()
            Catch ex As Exception

            End Try

        End If
    End Sub


    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        ' This returns Abort rather than Cancel, so callers should proceed only on OK.
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lDaSedeDataProssimoInventario Then

            ' The comparison uses the full date-time against the current moment. An untouched
            ' picker holds the load time, which is already past, so it always asks for
            ' confirmation.
            If dtInventario.Value > DateTime.Now Then

                DialogResult = Windows.Forms.DialogResult.OK
            Else
                ' Answering No leaves the dialog open without setting a result.
                If BoxMsgBox.Message("Data inveriore ad oggi. Confermare comunque ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then

                    DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If

        ElseIf CheckData() Then

            ' Even a date that passes CheckData needs an explicit Yes before OK is returned, and
            ' No keeps the dialog open.
            If BoxMsgBox.Message("ATTENZIONE !!!" & vbCrLf & "NECESSARIO SCARICO VENDITE" & vbCrLf & "QUESTA E' UN'OPERAZIONE IRREVERSIBILE" & vbCrLf & "DOVETE ESSERE SICURI DELLA DATA DI INVENTARIO" & vbCrLf & dtInventario.Value.ToLongDateString & " " & dtInventario.Value.ToLongTimeString & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            ' This message also appears when CheckData failed because of a query error, not only
            ' when later movements exist.
            BoxMsgBox.Message("Data non valida perchè antecedente all'ultima movimentazione di magazzino. Ricontrollare.", MsgBoxStyle.Information, ContentAlignment.MiddleCenter)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when no document of the listed types and no sales unload row, current or
    ''' archived, has DATA_INS at or after the chosen moment. Because the test uses &gt;=, a
    ''' movement at exactly that moment also rejects the date.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bResult As Boolean = False

        Try
            Dim sbSQL As New StringBuilder
            sbSQL.Append(" select ")
            sbSQL.Append(" DOCUMENTI.DATA_INS")
            sbSQL.Append(" from ")
            sbSQL.Append(" V_DOCUMENTI DOCUMENTI")
            sbSQL.Append(" where ")
            sbSQL.Append(" DOCUMENTI.IDTIP_DOC in (14,20,22,26,30,32,34,36)")
            sbSQL.Append(" and ")
            sbSQL.Append(" DOCUMENTI.DATA_INS >= :pDATA_INVENTARIO")
            sbSQL.Append(" union all")
            sbSQL.Append(" select DATA_INS")
            sbSQL.Append(" from")
            sbSQL.Append(" (")
            sbSQL.Append(" select * from SCARICO_VENDITE")
            sbSQL.Append(" union all")
            sbSQL.Append(" select * from SCARICO_VENDITE_ARK")
            sbSQL.Append(" )")
            sbSQL.Append(" where DATA_INS >= :pDATA_INVENTARIO")
            ' Both halves of the union filter on :pDATA_INVENTARIO, bound to the picker value
            ' including its time.
            Dim rs As Priradex.Data.IRecordSet = oConnection.ExecuteQuery(sbSQL.ToString, New Priradex.Data.clsParameters(":pDATA_INVENTARIO", dtInventario.Value))
            ' EOF straight after the query means the result set is empty, so the date is later
            ' than every movement.
            bResult = rs.EOF
            rs.Close()
        Catch ex As Exception
            ' Any exception counts as an invalid date, so a database error blocks confirmation in
            ' the grid mode.
            bResult = False
        End Try

        Return bResult
    End Function
End Class
