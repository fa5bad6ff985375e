' A Windows form for maintaining operator groups: it lists the groups, creates, renames and
' deletes them, and edits each group's operators and checked operations. Selecting a group builds
' a separate clsGruppoOperatori in oGruppo and loads its operators and operations into the two
' lists. The add, remove and check handlers change only oGruppo's Operatori and Operazioni
' collections, and the form calls Save only from btnSave. InitGruppi clears oGruppo,
' oOperatoreSelected and the buttons and reloads the list, and it runs after each save, delete or
' load error.
Imports Priradex.Data
Imports ClasseOperatore
Public Class frmGruppi
  Private Connection As IConnection
  Private oGruppo As clsGruppoOperatori
  Private oOperatoreSelected As clsOperatore
  ''' <summary>
  ''' Zero lists every group; any positive id limits the list to that operator's groups and is
  ''' passed on to loading, saving, delete checks and the operator picker.
  ''' </summary>
  Private IdOperatoreAdminUser As Long = 0
  Public Sub New(ByVal Connection As IConnection, ByVal nIdOperatoreAdminUser As Long)
    ' Chiamata richiesta da Progettazione Windows Form.
    InitializeComponent()

    ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent()
    Me.Connection = Connection
    Me.IdOperatoreAdminUser = nIdOperatoreAdminUser
    ' The group list is filled before the captions below are translated.
    InitGruppi()
    ' Each caption's designer text is used as the lookup key for ml_string.
    Me.btnADD.Text = clsMultiLanguageOperatori.ml_string(Me.btnADD.Text)
    Me.btnAddOperatore.Text = clsMultiLanguageOperatori.ml_string(Me.btnAddOperatore.Text)
    Me.btnDEL.Text = clsMultiLanguageOperatori.ml_string(Me.btnDEL.Text)
    Me.btnExit.Text = clsMultiLanguageOperatori.ml_string(Me.btnExit.Text)
    Me.btnRemoveOperatore.Text = clsMultiLanguageOperatori.ml_string(Me.btnRemoveOperatore.Text)
    Me.btnSave.Text = clsMultiLanguageOperatori.ml_string(Me.btnSave.Text)
    Me.GroupBoxGRUPPI.Text = clsMultiLanguageOperatori.ml_string(Me.GroupBoxGRUPPI.Text)
    Me.GroupBoxGruppo.Text = clsMultiLanguageOperatori.ml_string(Me.GroupBoxGruppo.Text)
    Me.GroupBoxOperatori.Text = clsMultiLanguageOperatori.ml_string(Me.GroupBoxOperatori.Text)
    Me.GroupBoxOperazioni.Text = clsMultiLanguageOperatori.ml_string(Me.GroupBoxOperazioni.Text)
    Me.Label1.Text = clsMultiLanguageOperatori.ml_string(Me.Label1.Text)
  End Sub
  Private Sub InitGruppi()
    Dim strcmd As String = ""
    Me.btnSave.Enabled = False
    Me.btnDEL.Enabled = False
    Me.txtNome.Text = ""
    Me.txtNome.Enabled = False
    Me.lstGruppi.Items.Clear()
    Me.oGruppo = Nothing
    Me.oOperatoreSelected = Nothing
    Me.btnRemoveOperatore.Enabled = False
    Try

      Dim oRs As IRecordSet
      ' Without an admin id, DISTINCT collapses the repeated group rows that the unfiltered view
      ' can return.
      If IdOperatoreAdminUser > 0 Then
        strcmd = "select IDGRUPPO, NOME_GRUPPO AS NOME from V_GRUPPI_PER_OPERATORE WHERE IDOPERATORE = :pIDOPERATORE order by NOME_GRUPPO"
        oRs = Me.Connection.ExecuteQuery(strcmd, New clsParameters(":pIDOPERATORE", IdOperatoreAdminUser))
      Else
        strcmd = "select DISTINCT IDGRUPPO, NOME_GRUPPO AS NOME from V_GRUPPI_PER_OPERATORE order by NOME_GRUPPO"
        oRs = Me.Connection.ExecuteQuery(strcmd)
      End If
      While Not oRs.EOF
        ' Each list entry is a clsGruppoOperatori holding only the id and name read here.
        Me.lstGruppi.Items.Add(New clsGruppoOperatori(Me.Connection, oRs.Fields("idgruppo").Value, oRs.Fields("nome").Value.ToString))
        oRs.MoveNext()
      End While
      oRs.Close()
    Catch ex As Exception
      ' The error is shown, and the list keeps whatever items were added before the failure.
      MsgBox(ex.Message)

    End Try
  End Sub
  Private Sub lstGruppi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGruppi.SelectedIndexChanged
    If Me.lstGruppi.SelectedItem IsNot Nothing Then
      Dim oFrmWait As Form = clsOperatore.GetFrmWait("Caricamento...")
      Try
        Me.btnDEL.Enabled = True
        ' A new object is built from the selected entry's id and name, so edits to oGruppo leave
        ' the list entry unchanged until InitGruppi reloads it.
        Me.oGruppo = New clsGruppoOperatori(Me.Connection, CType(Me.lstGruppi.SelectedItem, clsGruppoOperatori).IdGruppo, CType(Me.lstGruppi.SelectedItem, clsGruppoOperatori).Nome)
        Me.txtNome.Text = Me.oGruppo.Nome
        Me.txtNome.Enabled = True
        Me.lstOperatori.Items.Clear()
        Me.oOperatoreSelected = Nothing
        Me.btnRemoveOperatore.Enabled = False
        ' Operators are loaded with the admin id, so the same restriction applies to the group
        ' members.
        Me.oGruppo.LoadOperatori(Me.IdOperatoreAdminUser)
        For Each oOperatore As clsOperatore In Me.oGruppo.Operatori
          Me.lstOperatori.Items.Add(oOperatore)
        Next

        Me.oGruppo.LoadOperazioni()
        Me.ListViewOperazioni.Items.Clear()
        ' All operations are listed, and an item is checked when its IdOperazione string is a key
        ' in the group's Operazioni collection.
        Dim loperazioni As Collection = New clsOperazione(Me.Connection, CStr(0), False).GetListaOperazioni(True)
        For Each oOperazione As clsOperazione In loperazioni
          Dim oItem As New ListViewItemOperazione
          oItem.Operazione = oOperazione
          If Me.oGruppo.Operazioni.Contains(oOperazione.IdOperazione.ToString) Then
            oItem.Checked = True
          End If
          Me.ListViewOperazioni.Items.Add(oItem)
        Next
      Catch ex As Exception
        MsgBox(ex.Message)
        ' Any load failure resets the whole form to the bare group list.
        InitGruppi()

      End Try
      ' The Catch block does not rethrow, so the wait form is closed on both the success and the
      ' failure path.
      oFrmWait.Close()
      oFrmWait.Dispose()
    End If
  End Sub

  Private Sub btnADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnADD.Click
    Me.txtNome.Enabled = True
    Me.txtNome.Text = ""
    Me.txtNome.Focus()
    ' A Nothing oGruppo is what tells btnSave_Click to create a new group.
    Me.oGruppo = Nothing
    Me.btnSave.Enabled = True
  End Sub

  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
    Dim strNome As String = Me.txtNome.Text
    Dim isOK As Boolean = (strNome.Trim() <> "")
    Dim strcmd As String = ""

    If Not isOK Then
      MsgBox(clsMultiLanguageOperatori.ml_string("Indicare il nome del gruppo"))
    End If

    If isOK Then
      'verifico che non ci siano altri gruppi con questo nome
      If Me.oGruppo Is Nothing Then
        strcmd = "select * from gruppi_operatori where nome = :pNOME"
        ' The new group gets id 0 before the duplicate check. If that check fails and the user
        ' keeps editing, the next save takes the other branch with "idgruppo <> 0".
        Me.oGruppo = New clsGruppoOperatori(Me.Connection, 0, strNome)
      Else
        ' The group's own id is excluded, so saving group 7 under its current name finds no other
        ' row and passes.
        strcmd = "select * from gruppi_operatori where nome = :pNOME and idgruppo <> " & Me.oGruppo.IdGruppo.ToString()
      End If
      Dim oRs As IRecordSet = Me.Connection.ExecuteQuery(strcmd, New clsParameters(":pNOME", strNome))
      ' The name is accepted only when no other row has it.
      isOK = oRs.EOF
      oRs.Close()
      If Not isOK Then
        MsgBox(clsMultiLanguageOperatori.ml_string("Nome gruppo duplicato."))
      End If
    End If
    If isOK Then
      Me.oGruppo.Nome = strNome
      ' The form is reset only when Save returns True; otherwise the current edits stay on screen.
      If Me.oGruppo.Save(Me.IdOperatoreAdminUser) Then
        InitGruppi()
      End If
    Else
      ' DefaultButton2 makes No the default; Yes discards the edits through InitGruppi.
      If MsgBox(clsMultiLanguageOperatori.ml_string("Vuoi abbandonare ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
        InitGruppi()
      End If
    End If
  End Sub

  Private Sub btnDEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDEL.Click
    If Me.lstGruppi.SelectedItem IsNot Nothing Then
      ' This local variable shadows the field and refers to the list entry itself, not to the
      ' loaded oGruppo.
      Dim oGruppo As clsGruppoOperatori = CType(Me.lstGruppi.SelectedItem, clsGruppoOperatori)
      If oGruppo.CanDelete(Me.IdOperatoreAdminUser) Then
        oGruppo.Delete()
        InitGruppi()
      End If
    End If
  End Sub

  Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
    ' Exit closes the form with Abort as its result.
    Me.DialogResult = Windows.Forms.DialogResult.Abort
    Me.Close()
  End Sub

  Private Sub txtNome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged
    ' The button is enabled only while the form itself is enabled.
    If Me.Enabled Then
      Me.btnSave.Enabled = True
    End If
  End Sub

  Private Sub btnAddOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddOperatore.Click
    Dim nIdOperatore As Long = 0
    Dim frmScegliOperatore As New frmScegliOperatore(Me.Connection, Me.IdOperatoreAdminUser)
    Me.btnRemoveOperatore.Enabled = False
    If frmScegliOperatore.ShowDialog() = Windows.Forms.DialogResult.OK Then
      nIdOperatore = frmScegliOperatore.IdOperatore
    End If
    frmScegliOperatore.Dispose()
    ' The operator is added only if the picker returned OK with a positive id, a group is loaded
    ' or being created, and that id is not already a key.
    If nIdOperatore > 0 AndAlso Me.oGruppo IsNot Nothing AndAlso Not Me.oGruppo.Operatori.Contains(nIdOperatore.ToString) Then
      Dim oOperatore As New clsOperatore(Me.Connection, nIdOperatore)
      ' The key is the id as a string, so Contains and Remove elsewhere find operators by id.
      Me.oGruppo.Operatori.Add(oOperatore, oOperatore.IdOperatore.ToString)
      Me.lstOperatori.Items.Add(oOperatore)
    End If
  End Sub

  Private Sub lstOperatori_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstOperatori.SelectedIndexChanged
    If Me.lstOperatori.SelectedItem IsNot Nothing Then
      Me.oOperatoreSelected = CType(Me.lstOperatori.SelectedItem, clsOperatore)
      Me.btnRemoveOperatore.Enabled = True
    End If
  End Sub

  Private Sub btnRemoveOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveOperatore.Click
    If Me.oGruppo IsNot Nothing AndAlso Me.oOperatoreSelected IsNot Nothing Then
      If Me.oGruppo.Operatori.Contains(Me.oOperatoreSelected.IdOperatore.ToString) Then
        Me.oGruppo.Operatori.Remove(Me.oOperatoreSelected.IdOperatore.ToString)
        ' The list row is removed by its selected index after the matching key is removed from the
        ' collection.
        Me.lstOperatori.Items.RemoveAt(Me.lstOperatori.SelectedIndex)
      End If
    End If
  End Sub

  ''' <summary>
  ''' A ListViewItem that carries its clsOperazione, so check events can reach the operation behind
  ''' a row.
  ''' </summary>
  Private Class ListViewItemOperazione
    Inherits ListViewItem
    Private oOperazione As clsOperazione
    Public Sub New()

    End Sub
    Public Property Operazione() As clsOperazione
      Get
        Return oOperazione
      End Get
      Set(ByVal value As clsOperazione)
        oOperazione = value
        ' Assigning an operation also sets the row text to its Descrizione.
        Me.Text = Me.oOperazione.Descrizione
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Keeps oGruppo.Operazioni in step with the check boxes, keyed by IdOperazione, and does nothing
  ''' while no group is loaded.
  ''' </summary>
  Private Sub CaptureListViewOperazioniItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewOperazioni.ItemChecked
    If Me.oGruppo Is Nothing Then Exit Sub
    If e.Item.Checked Then
      If Not Me.oGruppo.Operazioni.Contains(CType(e.Item, ListViewItemOperazione).Operazione.IdOperazione) Then
        ' A new clsOperazione is built from the id with True, rather than reusing the row's own
        ' instance.
        Dim oOperazione As New clsOperazione(Me.Connection, CType(e.Item, ListViewItemOperazione).Operazione.IdOperazione, True)
        Me.oGruppo.Operazioni.Add(oOperazione, oOperazione.IdOperazione)
      End If
    Else
      If Me.oGruppo.Operazioni.Contains(CType(e.Item, ListViewItemOperazione).Operazione.IdOperazione) Then
        Me.oGruppo.Operazioni.Remove(CType(e.Item, ListViewItemOperazione).Operazione.IdOperazione)
      End If
    End If

  End Sub
End Class
