' Shows the operator groups in a list so that one can be picked, and exposes the chosen group's id
' through the public IdGruppo field. The constructor stores the connection and the admin id before
' LoadGruppi runs, because the query depends on both. A single click in the list both records the
' id and sets DialogResult to OK.
Imports ClasseOperatore
Imports Priradex.Data

Public Class frmScegliGruppo
    Public IdGruppo As Long = 0
    Private Connection As Priradex.Data.IConnection
    Private IdOperatoreAdminUser As Long = 0
    Public Sub New(ByVal oCon As Priradex.Data.IConnection, ByVal nIdOperatoreAdminUser As Long)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        Connection = oCon
        IdOperatoreAdminUser = nIdOperatoreAdminUser
        LoadGruppi()


        Me.Text = ml_string(Me.Text)

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    Private Sub frmScegliGruppo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.Cancel Then

            Me.IdGruppo = 0
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    Private Sub lstGruppi_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstGruppi.SelectedIndexChanged
        ' When the form is shown modally, setting DialogResult to OK closes it, so one selection
        ' both chooses and confirms.
        Me.IdGruppo = CType(lstGruppi.SelectedItem, clsGruppoOperatori).IdGruppo
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub LoadGruppi()
        Dim strSql As String = "select * from gruppi_operatori order by nome"
        Dim IR As Priradex.Data.IRecordSet
        Me.lstGruppi.Items.Clear()
        Try


            ' A positive admin id limits the list to the groups that this operator can see. Zero
            ' or a negative id lists every group.
            If IdOperatoreAdminUser > 0 Then


                ' Both queries alias the name column as NOME, so the read loop below reads the
                ' "nome" field in either branch.
                strSql = "select IDGRUPPO, NOME_GRUPPO AS NOME from V_GRUPPI_PER_OPERATORE WHERE IDOPERATORE = :pIDOPERATORE order by NOME_GRUPPO"
                Dim oParameters As New Priradex.Data.clsParameters(":pIDOPERATORE", IdOperatoreAdminUser)
                IR = Connection.ExecuteQuery(strSql, oParameters)

            Else

                ' DISTINCT keeps each group to a single row even if the view returns it for
                ' several operators.
                strSql = "select DISTINCT IDGRUPPO, NOME_GRUPPO AS NOME from V_GRUPPI_PER_OPERATORE order by NOME_GRUPPO"

                IR = Connection.ExecuteQuery(strSql)
            End If
            While Not IR.EOF
                Me.lstGruppi.Items.Add(New clsGruppoOperatori(CLng(IR.Fields("idgruppo").Value), IR.Fields("nome").Value.ToString()))
                IR.MoveNext()
            End While
            IR.Close()

        Catch ex As Exception
            ' A failed query leaves the list with whatever rows were added before the error.
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
