' Builds a settings form that, as soon as it is constructed, reads two tables through the supplied
' connection and fills two panels with group controls. Ticket types are loaded first into a list
' shared by every item control. Rows of evo_code then become items, with consecutive rows that
' share flag3d and codice_gruppo collected under one group. Rows with flag3d 0 go to pnlNo3d and
' the others go to pnl3d. Any exception ends loading silently, leaving whatever was already added.
Imports Priradex.Data

Public Class frmImpostazioni

    ''' <summary>
    ''' Set by the constructor before LoadImpostazioni runs, because every query goes through it.
    ''' </summary>
    Private Connection As IConnection = Nothing

    Public Sub New(ByVal Connection As IConnection)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent()
        Me.Connection = Connection
        'Load settings
        LoadImpostazioni()
    End Sub

    Private Sub LoadImpostazioni()

        Try
            Dim Sql As String = ""
            Dim Rs As IRecordSet = Nothing

            ' Keyed by Count at each Add, so the keys 0, 1, 2… follow insertion order, and the one
            ' list is handed to every usrItem.
            Dim colTipoBigl As New SortedList
            Dim item As usrItem = Nothing
            ' Both -1 values mean no group is open yet, which forces the first row to start one.
            Dim tmpIdGruppo As Long = -1
            Dim tmpFlag3D As Long = -1
            Dim grp As usrGruppo = Nothing
            Dim clrBack As Color = Color.WhiteSmoke
            ' Record per panel whether the data itself produced a group with code 0.
            Dim flagNoGruppo0 As Boolean = False
            Dim flagNoGruppo1 As Boolean = False

            'Load tipo_biglietto
            '----------------------------------------------------------------------------------------------------------
            Dim ksel As New clsTipoBiglItem(0, "Per tutti i tipi di biglietto")
            ' Catch-all entry with id 0, always at key 0 ahead of the real ticket types.
            colTipoBigl.Add(colTipoBigl.Count, ksel)
            ' Zero-padding the part after the first character sorts it numerically, so "A2"
            ' becomes "00002" and comes before "A10", which becomes "00010".
            Sql = "select * from tipo_biglietto order by substr(tasto,1,1), lpad(trim(substr(tasto,2)),5,'0'), descr"
            Rs = Connection.ExecuteQuery(Sql)
            While Not Rs.EOF
                '
                ksel = New clsTipoBiglItem(Long.Parse(Rs.Fields("idtipobigl").Value.ToString), Rs.Fields("descr").Value.ToString)
                colTipoBigl.Add(colTipoBigl.Count, ksel)
                '
                Rs.MoveNext()
            End While
            Rs.Close()
            '----------------------------------------------------------------------------------------------------------


            Sql = "select * from evo_code order by flag3d, codice_gruppo, ordine"
            Rs = Connection.ExecuteQuery(Sql)
            While Not Rs.EOF
                '
                item = New usrItem(colTipoBigl)
                item.Codice = Rs.Fields("idarticolo").Value.ToString
                item.Descrizione = Rs.Fields("descr").Value.ToString
                item.IdTipoBigl = Long.Parse(Rs.Fields("idtipobigl").Value.ToString)
                '
                If tmpFlag3D = -1 OrElse tmpFlag3D <> Long.Parse(Rs.Fields("flag3d").Value.ToString) OrElse tmpIdGruppo = -1 OrElse tmpIdGruppo <> Long.Parse(Rs.Fields("codice_gruppo").Value.ToString) Then
                    'new grp
                    tmpFlag3D = Long.Parse(Rs.Fields("flag3d").Value.ToString)
                    tmpIdGruppo = Long.Parse(Rs.Fields("codice_gruppo").Value.ToString)
                    ' A group opens whenever flag3d or codice_gruppo differs from the previous
                    ' row; only that row shows the title.
                    grp = New usrGruppo(tmpIdGruppo)
                    'mostro unica volta il titolo del gruppoi
                    item.ShowTitle()
                    '
                    grp.Dock = DockStyle.Top
                    grp.AutoSize = True
                    ' For example, rows (0,5),(0,5),(1,5) give two groups: one in pnlNo3d holding
                    ' two items and one in pnl3d holding one.
                    If tmpFlag3D = 0 Then
                        flagNoGruppo0 = flagNoGruppo0 Or (tmpIdGruppo = 0)
                        pnlNo3d.Controls.Add(grp)
                    Else
                        flagNoGruppo1 = flagNoGruppo1 Or (tmpIdGruppo = 0)
                        pnl3d.Controls.Add(grp)
                    End If
                    grp.Visible = True
                    ' With top docking, bringing each new group to the front places it below the
                    ' groups already added, so panels keep query order.
                    grp.BringToFront()
                Else
                    'hide grp title (non necessario aggiornare nulla perche' grp e' gia' esistente)
                    item.HideTitle()
                End If
                'add item on grp
                grp.AddItem(item)
                item.BringToFront()
                '
                Rs.MoveNext()
            End While
            Rs.Close()
            ' If no data group 0 went to a panel, an empty group 0 is still added to it.
            If flagNoGruppo0 = False Then
                tmpIdGruppo = 0
                grp = New usrGruppo(tmpIdGruppo)
                '
                grp.Dock = DockStyle.Top
                grp.AutoSize = True
                pnlNo3d.Controls.Add(grp)
                grp.Visible = True
                grp.BringToFront()
            End If
            If flagNoGruppo1 = False Then
                tmpIdGruppo = 0
                grp = New usrGruppo(tmpIdGruppo)
                '
                grp.Dock = DockStyle.Top
                grp.AutoSize = True
                pnl3d.Controls.Add(grp)
                grp.Visible = True
                grp.BringToFront()
            End If

            'change color for each grp
            For Each cntr As usrGruppo In pnlNo3d.Controls
                cntr.BackColor = clrBack
                If clrBack = Color.WhiteSmoke Then
                    clrBack = Color.Gainsboro
                Else
                    clrBack = Color.WhiteSmoke
                End If
            Next
            ' The colour carries over from the first loop, so after three groups in pnlNo3d the
            ' first pnl3d group gets Gainsboro.
            For Each cntr As usrGruppo In pnl3d.Controls
                cntr.BackColor = clrBack
                If clrBack = Color.WhiteSmoke Then
                    clrBack = Color.Gainsboro
                Else
                    clrBack = Color.WhiteSmoke
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

End Class
