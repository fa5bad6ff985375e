' Lists operators for selection and exposes the chosen one's id through the public IdOperatore
' field. The constructor sets Connection and the admin id before LoadOperatori runs, because the
' query depends on both. Each list entry is a full clsOperatore built from its id, so the SQL only
' fetches ids and the ordering. Selecting an entry stores its IdOperatore and sets DialogResult to
' OK, which closes the form when it is shown modally.
Imports ClasseOperatore
Imports Priradex.Data

Public Class frmScegliOperatore

    Public IdOperatore As Long = 0
    Public Connection As Priradex.Data.IConnection
    Private IdOperatoreAdminUser As Long = 0

    Public Sub New(ByVal Connection As Priradex.Data.IConnection, ByVal nIdOperatoreAdminUser As Long)

        MyBase.New()
        ' Chiamata richiesta da Progettazione Windows Form.
        Me.InitializeComponent()
        Me.Connection = Connection
        Me.IdOperatoreAdminUser = nIdOperatoreAdminUser
        Me.LoadOperatori()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.Text = ml_string(Me.Text)

    End Sub
    Private Sub frmScegliGruppo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.Cancel Then
            Me.IdOperatore = 0
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub

    Private Sub lstoperatori_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOperatori.SelectedIndexChanged
        Me.IdOperatore = CType(lstOperatori.SelectedItem, clsOperatore).IdOperatore
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub LoadOperatori()

        Dim strSql As String
        Dim IR As Priradex.Data.IRecordSet
        ' This instance is used only to read ConcessionEnabled, which decides between the
        ' v_operatori_all view and the operatori table.
        Dim oNewCinemaDB As New clsOperatore(Connection, 0)
        strSql = ""

        Me.lstOperatori.Items.Clear()
        Try
            ' With a positive admin id, only operators placed under that parent in
            ' V_OPERATORI_PER_OPERATORE with status 'ABILITATO' are listed. Otherwise every
            ' operator is listed, whatever its status.
            If IdOperatoreAdminUser > 0 Then

                If oNewCinemaDB.ConcessionEnabled Then
                    strSql = "select IDOPERATORE from v_operatori_all where idoperatore in (select idoperatore from V_OPERATORI_PER_OPERATORE WHERE IDOPERATORE_PARENT = :pIDOPERATORE_PARENT AND STATO_OPERATORE = 'ABILITATO') ORDER BY COGNOME, NOME"
                Else
                    strSql = "select IDOPERATORE from operatori where idoperatore in (select idoperatore from V_OPERATORI_PER_OPERATORE WHERE IDOPERATORE_PARENT = :pIDOPERATORE_PARENT AND STATO_OPERATORE = 'ABILITATO') ORDER BY COGNOME, NOME"
                End If

                IR = Connection.ExecuteQuery(strSql, New Priradex.Data.clsParameters(":pIDOPERATORE_PARENT", IdOperatoreAdminUser))

            Else

                If oNewCinemaDB.ConcessionEnabled Then
                    strSql = "select IDOPERATORE from v_operatori_all ORDER BY COGNOME, NOME"
                Else
                    strSql = "select IDOPERATORE from operatori ORDER BY COGNOME, NOME"
                End If

                ' Both branches return ids sorted by COGNOME and then NOME, and the list keeps
                ' that order.
                IR = Connection.ExecuteQuery(strSql)
            End If

            While Not IR.EOF
                ' A separate clsOperatore is built for each row, using the same connection.
                Me.lstOperatori.Items.Add(New clsOperatore(Connection, CLng(IR.Fields("idoperatore").Value)))
                IR.MoveNext()
            End While
            IR.Close()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub
End Class
