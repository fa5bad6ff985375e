' Lists operators in a grid and reports the user's choice through the OperatoreSelected event,
' leaving the actual editing to whoever handles it. The constructor stores the connection and the
' admin id, translates the captions, and defers loading to the Shown event, when InitGrid fills
' the grid from V_OPERATORI_PER_OPERATORE. Each row keeps a clsOperatore object in its LOGIN cell,
' which the double-click and Edit handlers read back to get the id they raise.
Imports Priradex.Data
Imports ClasseOperatore

Public Class frmOperatori
    Private Connection As IConnection
    Private OnlyEvolution As Boolean = False
    ''' <summary>
    ''' When greater than 0, InitGrid lists only operators whose parent is this id; 0 lists all
    ''' operators.
    ''' </summary>
    Private IdOperatoreAdminUser As Long = 0

    ''' <summary>
    ''' Raised with the selected operator's id by double-click and Edit, and with 0 by Add.
    ''' </summary>
    Public Event OperatoreSelected(ByVal idOperatore As Long)


    Public Sub New(ByVal Connection As IConnection, ByVal nIdOperatoreAdminUser As Long, Optional ByVal OnlyEvolution As Boolean = False)
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Connection = Connection
        IdOperatoreAdminUser = nIdOperatoreAdminUser

        Me.OnlyEvolution = OnlyEvolution
        ' Loading on Shown lets the form appear before the query runs.
        AddHandler Me.Shown, AddressOf CaptureShown

        Me.Text = clsMultiLanguageOperatori.ml_string(Me.Text)
        btnADD.Text = clsMultiLanguageOperatori.ml_string(btnADD.Text)
        btnDEL.Text = clsMultiLanguageOperatori.ml_string(btnDEL.Text)
        btnEdit.Text = clsMultiLanguageOperatori.ml_string(btnEdit.Text)
        btnExit.Text = clsMultiLanguageOperatori.ml_string(btnExit.Text)
    End Sub

    Private Sub CaptureShown(ByVal sender As Object, ByVal e As EventArgs)
        InitGrid()
    End Sub
    Public Sub InitGrid()
        ' Refresh and DoEvents let the wait cursor and the cleared grid paint before the database
        ' work starts.
        Dim wait As Form = clsOperatore.GetFrmWait("Attendere...")
        Me.UseWaitCursor = True
        Me.Refresh()
        Application.DoEvents()

        ' The buttons stay disabled until RowEnter reports a current row.
        btnDEL.Enabled = False
        btnEdit.Enabled = False


        grid.Rows.Clear()
        grid.Columns.Clear()

        grid.Columns.Add("LOGIN", "Login")
        grid.Columns.Add("NOME", "Nome")
        grid.Columns.Add("COGNOME", "Cognome")
        grid.Columns.Add("STATO_OPERATORE", "Stato Operatore")

        Me.Refresh()
        Application.DoEvents()

        ' The Finally clears the wait cursor and closes the wait form even when opening the
        ' connection throws; query errors are caught inside and shown in a message box.
        Try
        If Connection.State <> System.Data.ConnectionState.Open Then
            Connection.Open()
        End If

        If Connection.State = System.Data.ConnectionState.Open Then
            Dim SQL As String = "select * from operatori order by login"
            Try
                Dim rs As IRecordSet
                If IdOperatoreAdminUser > 0 Then
                    SQL = "SELECT IDOPERATORE, NOME, COGNOME, STATO_OPERATORE FROM V_OPERATORI_PER_OPERATORE WHERE IDOPERATORE_PARENT = :pIDOPERATORE_PARENT ORDER BY COGNOME, NOME"
                    rs = Connection.ExecuteQuery(SQL, New clsParameters(":pIDOPERATORE_PARENT", IdOperatoreAdminUser))
                Else
                    ' DISTINCT is applied only here, where no parent filter is used.
                    SQL = "SELECT DISTINCT IDOPERATORE, NOME, COGNOME, STATO_OPERATORE FROM V_OPERATORI_PER_OPERATORE ORDER BY COGNOME, NOME"
                    rs = Connection.ExecuteQuery(SQL)
                End If
                Do While Not rs.EOF
                    ' The first cell holds a clsOperatore built from IDOPERATORE rather than a
                    ' text value, so later handlers can cast it back and read IdOperatore.
                    Dim objrow() As Object = {New clsOperatore(Connection, CType(rs.Fields("idoperatore").Value, Long)), rs.Fields("nome").Value.ToString, rs.Fields("cognome").Value.ToString, rs.Fields("stato_operatore").Value.ToString}
                    grid.Rows.Add(objrow)
                    If Not rs.Fields("stato_operatore").IsNull Then
                        If rs.Fields("stato_operatore").Value.ToString = "DISABILITATO" Then
                            ' Disabled operators are highlighted by coloring the row just added,
                            ' which is the grid's last row.
                            grid.Rows(grid.RowCount - 1).DefaultCellStyle.BackColor = Color.DarkOrange


                        End If
                    End If
                    rs.MoveNext()

                Loop
                rs.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End If
        Finally
        Me.UseWaitCursor = False

        wait.Close()
        wait.Dispose()
        End Try
        Application.DoEvents()

    End Sub

    Private Sub grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles grid.CellDoubleClick
        Try
            ' Any failure here, such as having no current row, is ignored and no event is raised.
            Dim Operatore As clsOperatore = CType(grid.CurrentRow.Cells("LOGIN").Value, clsOperatore)
            RaiseEvent OperatoreSelected(Operatore.IdOperatore)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub grid_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid.CellContentClick

    End Sub


    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click


        Try
            Dim Operatore As clsOperatore = CType(grid.CurrentRow.Cells("LOGIN").Value, clsOperatore)
            RaiseEvent OperatoreSelected(Operatore.IdOperatore)
        Catch ex As Exception

        End Try


    End Sub


    Private Sub grid_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid.RowEnter
        If grid.CurrentRow IsNot Nothing Then
            btnDEL.Enabled = True
            btnEdit.Enabled = True
        Else
            btnDEL.Enabled = False
            btnEdit.Enabled = False
        End If
    End Sub

    Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click

        ' Raises the event with id 0, as opposed to the selected row's id that Edit and
        ' double-click send.
        RaiseEvent OperatoreSelected(0)

    End Sub
End Class
